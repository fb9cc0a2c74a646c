/*
 * A dialog that shows the reader's power converted into a radiated figure, using a fixed antenna
 * gain, a fixed cable loss and the chosen polarity, and writes a converted-back value to the
 * reader. The caller sets m_bGlob_circ before showing the form, and Load turns it into the
 * radio-button state. CalculatePower1 queries the reader each time it runs and fills the Power
 * box. The SET menu or Enter in that box runs CalculatePower2 and then setPower. SET closes the
 * form and Enter does not; afterwards m_nPower and m_bGlob_circ hold the last values used.
 */
using System;
using System.Drawing;
using com.caen.RFIDLibrary;
using System.Windows.Forms;

namespace RFID_UHF_Net
{
	public class SetPower : System.Windows.Forms.Form
	{
		/// <summary>
		/// Fixed culture so the "1.5" and "8" defaults parse with a dot decimal separator whatever
		/// the device locale is.
		/// </summary>
		System.Globalization.CultureInfo m_UsCultureInfo = new System.Globalization.CultureInfo("en-US");

		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label labely;
		private System.Windows.Forms.RadioButton radioButton_Polarit_Circular;
		private System.Windows.Forms.RadioButton radioButton_Polarit_Linear;
		private System.Windows.Forms.TextBox Power;
		private System.Windows.Forms.TextBox CableLoss;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox AntennaGain;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label_Result;
		private System.Windows.Forms.MenuItem menuItem_Set;
		private System.Windows.Forms.MenuItem menuItem_Cancel;
		private System.Windows.Forms.Panel panel1;

		/// <summary>
		/// Public polarity flag, read on Load and rewritten by every power calculation from the
		/// Circular button.
		/// </summary>
		public bool m_bGlob_circ;
		/// <summary>
		/// Holds the reader's raw power after CalculatePower1 and the converted value after a set
		/// attempt.
		/// </summary>
		public int m_nPower;
		private CAENRFIDReader m_Reader;

		public SetPower(CAENRFIDReader a_Reader)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// InitializeComponent checks Circular before it attaches CheckedChanged, so no reader
			// call happens before the reader is stored here.
			m_Reader = a_Reader;
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.menuItem_Set = new System.Windows.Forms.MenuItem();
            this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
            this.label3 = new System.Windows.Forms.Label();
            this.labely = new System.Windows.Forms.Label();
            this.radioButton_Polarit_Circular = new System.Windows.Forms.RadioButton();
            this.radioButton_Polarit_Linear = new System.Windows.Forms.RadioButton();
            this.Power = new System.Windows.Forms.TextBox();
            this.CableLoss = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.AntennaGain = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label_Result = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu1
            // 
            this.mainMenu1.MenuItems.Add(this.menuItem_Set);
            this.mainMenu1.MenuItems.Add(this.menuItem_Cancel);
            // 
            // menuItem_Set
            // 
            this.menuItem_Set.Text = "SET";
            this.menuItem_Set.Click += new System.EventHandler(this.menuItem_Set_Click);
            // 
            // menuItem_Cancel
            // 
            this.menuItem_Cancel.Text = "CANCEL";
            this.menuItem_Cancel.Click += new System.EventHandler(this.menuItem_Cancel_Click);
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(12, 106);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(47, 12);
            this.label3.Text = "Power";
            // 
            // labely
            // 
            this.labely.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.labely.Location = new System.Drawing.Point(12, 46);
            this.labely.Name = "labely";
            this.labely.Size = new System.Drawing.Size(52, 12);
            this.labely.Text = "Polarity";
            // 
            // radioButton_Polarit_Circular
            // 
            this.radioButton_Polarit_Circular.BackColor = System.Drawing.Color.Transparent;
            this.radioButton_Polarit_Circular.Checked = true;
            this.radioButton_Polarit_Circular.Location = new System.Drawing.Point(129, 44);
            this.radioButton_Polarit_Circular.Name = "radioButton_Polarit_Circular";
            this.radioButton_Polarit_Circular.Size = new System.Drawing.Size(67, 16);
            this.radioButton_Polarit_Circular.TabIndex = 22;
            this.radioButton_Polarit_Circular.Text = "Circular";
            this.radioButton_Polarit_Circular.CheckedChanged += new System.EventHandler(this.radioButton_Polarit_CheckedChanged);
            // 
            // radioButton_Polarit_Linear
            // 
            this.radioButton_Polarit_Linear.Location = new System.Drawing.Point(70, 44);
            this.radioButton_Polarit_Linear.Name = "radioButton_Polarit_Linear";
            this.radioButton_Polarit_Linear.Size = new System.Drawing.Size(58, 16);
            this.radioButton_Polarit_Linear.TabIndex = 21;
            this.radioButton_Polarit_Linear.TabStop = false;
            this.radioButton_Polarit_Linear.Text = "Linear";
            this.radioButton_Polarit_Linear.CheckedChanged += new System.EventHandler(this.radioButton_Polarit_CheckedChanged);
            // 
            // Power
            // 
            this.Power.Location = new System.Drawing.Point(116, 106);
            this.Power.Name = "Power";
            this.Power.Size = new System.Drawing.Size(82, 21);
            this.Power.TabIndex = 19;
            this.Power.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Power_KeyPress);
            // 
            // CableLoss
            // 
            this.CableLoss.Location = new System.Drawing.Point(116, 73);
            this.CableLoss.Name = "CableLoss";
            this.CableLoss.ReadOnly = true;
            this.CableLoss.Size = new System.Drawing.Size(82, 21);
            this.CableLoss.TabIndex = 18;
            this.CableLoss.Text = "1.5";
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(12, 76);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(73, 12);
            this.label2.Text = "Cable dB";
            // 
            // AntennaGain
            // 
            this.AntennaGain.Location = new System.Drawing.Point(116, 13);
            this.AntennaGain.Name = "AntennaGain";
            this.AntennaGain.ReadOnly = true;
            this.AntennaGain.Size = new System.Drawing.Size(82, 21);
            this.AntennaGain.TabIndex = 17;
            this.AntennaGain.Text = "8";
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(98, 12);
            this.label1.Text = "Antenna dBi";
            // 
            // label_Result
            // 
            this.label_Result.Location = new System.Drawing.Point(25, 169);
            this.label_Result.Name = "label_Result";
            this.label_Result.Size = new System.Drawing.Size(188, 34);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.MistyRose;
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.labely);
            this.panel1.Controls.Add(this.radioButton_Polarit_Circular);
            this.panel1.Controls.Add(this.radioButton_Polarit_Linear);
            this.panel1.Controls.Add(this.Power);
            this.panel1.Controls.Add(this.CableLoss);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.AntennaGain);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(13, 20);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(211, 140);
            // 
            // SetPower
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label_Result);
            this.Menu = this.mainMenu1;
            this.Name = "SetPower";
            this.Text = "SetPower";
            this.Load += new System.EventHandler(this.SetPower_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        private void SetPower_Load(object sender, System.EventArgs e)
        {
            // When m_bGlob_circ is true, Circular is already checked, no CheckedChanged fires, and
            // the line below is the only fill of Power.
            radioButton_Polarit_Circular.Checked = m_bGlob_circ;
            radioButton_Polarit_Linear.Checked = !m_bGlob_circ;
            this.Power.Text = CalculatePower1().ToString();
        }

        private int CalculatePower1()
        {
            // A failed read gives -1, which still goes through the scaling, so Power shows a small
            // negative number.
            m_nPower = this.getPower();
            int nRetVal;
            double dGain = 0.0;
            double dLoss = 0.0;

            dGain = System.Double.Parse(AntennaGain.Text, m_UsCultureInfo);
            if (radioButton_Polarit_Circular.Checked == true)
            {
                m_bGlob_circ = true;
            }
            else
            {
                m_bGlob_circ = false;
            }
            if (m_bGlob_circ == true)
            {
                // Circular polarity takes 3 dB off the antenna gain, so 8 dBi becomes 5.
                dGain = dGain - 3.0;
            }
            dLoss = System.Double.Parse(this.CableLoss.Text, m_UsCultureInfo);

            nRetVal = m_nPower;

            // Conducted to radiated: power scales by 10^((gain - loss - 2.114) / 10), the dB sum
            // turned into a linear factor. With the default 8 dBi, circular (-3) and 1.5 dB loss
            // the exponent is 0.1386, factor about 1.376, so 1000 reads as 1376. The value is
            // rounded to the nearest integer.
            nRetVal = (int)System.Math.Round((double)nRetVal * System.Math.Pow(10.0, ((dGain - dLoss - 2.114) / 10.0)));

            return nRetVal;
        }

        private int CalculatePower2()
        {
            double dGain = 0.0;
            double dLoss = 0.0;

            int nPower = 0;

            if (radioButton_Polarit_Circular.Checked == true)
            {
                m_bGlob_circ = true;
            }
            else
            {
                m_bGlob_circ = false;
            }

            // Parse throws on text that isn't a number; both boxes are read-only and keep their
            // designer defaults.
            dGain = System.Double.Parse(AntennaGain.Text, m_UsCultureInfo);
            if (radioButton_Polarit_Circular.Checked == true)
            {
                dGain = dGain - 3.0;
            }
            dLoss = System.Double.Parse(this.CableLoss.Text, m_UsCultureInfo);

            // Empty or non-integer text gives -1, which the reader refuses, so the caller reports
            // the failure.
            if (!int.TryParse(this.Power.Text, System.Globalization.NumberStyles.Integer, m_UsCultureInfo, out nPower))
                return -1;

            // Exact inverse of CalculatePower1: divides by the same factor, so both methods must
            // keep the same gain, loss and 2.114 terms or the value shown and the value set drift
            // apart. Both round, so setting the value shown keeps the power it came from.
            nPower = (int)System.Math.Round((double)nPower / System.Math.Pow(10.0, ((dGain - dLoss - 2.114) / 10.0)));

            return nPower;
        }

        private int getPower()
        {
            try
            {
                // Any exception from the reader, of any type, becomes -1 here.
                return m_Reader.GetPower();
            }
            catch
            {
                return -1;
            }
        }
        /// <summary>
        /// Only CAENRFIDException is turned into false; other exceptions reach the menu or key
        /// handler.
        /// </summary>
        private bool setPower(int pw)
        {
            try
            {
                m_Reader.SetPower(pw);
                return true;
            }
            catch (CAENRFIDException)
            {
                return false;
            }
        }

        private void menuItem_Set_Click(object sender, System.EventArgs e)
        {
            m_nPower = CalculatePower2();

            if (!this.setPower(m_nPower))
            {
                MessageBox.Show("Set Power Fail!");
            }
            // The form closes whether or not the write worked, and m_nPower keeps the value that
            // was tried.
            this.Close();
        }

        private void menuItem_Cancel_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        private void radioButton_Polarit_CheckedChanged(object sender, System.EventArgs e)
        {
            // Rebuilds Power from the reader's current setting, so any number typed but not yet
            // applied is lost.
            this.Power.Text = CalculatePower1().ToString();
        }

        private void Power_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // Enter applies the value without closing the form, so the user can try several values
            // in turn.
            if (e.KeyChar == Convert.ToChar(Keys.Return))
            {
                m_nPower = this.CalculatePower2();

                if (!this.setPower(m_nPower))
                {
                    MessageBox.Show("Set Power Fail!");
                }
            }
        }
    }
}
