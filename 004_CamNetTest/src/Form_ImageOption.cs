/*
 * Load copies the caller's m_ values into five drop-down lists and three check boxes, and the OK
 * menu item copies the selections back into the same fields before closing. Every list gets its
 * items in value order, so each value is used directly as a SelectedIndex and each SelectedIndex
 * is read back as the value. Cancel closes without touching the fields.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using CamNet;

namespace CamNetTest
{
	/// <summary>
	/// Image options of Form_Cam: AF mode, white balance, brightness, contrast, sharpness (0 to 5),
	/// histogram equalization, date-time stamp and EXIF. The caller sets the public m_ fields before
	/// ShowDialog and reads them back when m_bOK is true.
	/// </summary>
	public class Form_ImageOption : System.Windows.Forms.Form
	{
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuItem_Cancel;
		private System.Windows.Forms.MenuItem menuItem_OK;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label label_AFMode;
		private System.Windows.Forms.ComboBox comboBox_AFMode;
		private System.Windows.Forms.Label label_WB;
		private System.Windows.Forms.ComboBox comboBox_WB;
		private System.Windows.Forms.Label label_Brightness;
		private System.Windows.Forms.ComboBox comboBox_Brightness;
		private System.Windows.Forms.Label label_Contrast;
		private System.Windows.Forms.ComboBox comboBox_Contrast;
		private System.Windows.Forms.Label label_Sharpness;
		private System.Windows.Forms.ComboBox comboBox_Sharpness;
		private System.Windows.Forms.CheckBox checkBox_HistoEqual;
		private System.Windows.Forms.CheckBox checkBox_DateTime;
		private System.Windows.Forms.CheckBox checkBox_UseEXIF;

		public AF_MODE m_AFMode;
		public bool m_bHistoEqual;
		public bool m_bDateTime;
		public bool m_bUseEXIF;
		public bool m_bOK;
		public int m_nWBValue;
		public int m_nBrightnessValue;
		public int m_nContrastValue;
		public int m_nSharpnessValue;

		public CamNet.Cam m_Cam;

		/// <summary>
		/// EXIF starts as the camera holds it, since Form_Cam does not set m_bUseEXIF.
		/// </summary>
		public Form_ImageOption( CamNet.Cam cam )
		{
			InitializeComponent();
			m_Cam = cam;
			m_bUseEXIF = m_Cam.GetRegExifEnable();
		}

		private void InitializeComponent()
		{
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
			this.menuItem_OK = new System.Windows.Forms.MenuItem();
			this.panel1 = new System.Windows.Forms.Panel();
			this.label_AFMode = new System.Windows.Forms.Label();
			this.comboBox_AFMode = new System.Windows.Forms.ComboBox();
			this.label_WB = new System.Windows.Forms.Label();
			this.comboBox_WB = new System.Windows.Forms.ComboBox();
			this.label_Brightness = new System.Windows.Forms.Label();
			this.comboBox_Brightness = new System.Windows.Forms.ComboBox();
			this.label_Contrast = new System.Windows.Forms.Label();
			this.comboBox_Contrast = new System.Windows.Forms.ComboBox();
			this.label_Sharpness = new System.Windows.Forms.Label();
			this.comboBox_Sharpness = new System.Windows.Forms.ComboBox();
			this.checkBox_HistoEqual = new System.Windows.Forms.CheckBox();
			this.checkBox_DateTime = new System.Windows.Forms.CheckBox();
			this.checkBox_UseEXIF = new System.Windows.Forms.CheckBox();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.Add(this.menuItem_Cancel);
			this.mainMenu1.MenuItems.Add(this.menuItem_OK);
			// 
			// menuItem_Cancel
			// 
			this.menuItem_Cancel.Text = "Cancel";
			this.menuItem_Cancel.Click += new System.EventHandler(this.menuItem_Cancel_Click);
			// 
			// menuItem_OK
			// 
			this.menuItem_OK.Text = "OK";
			this.menuItem_OK.Click += new System.EventHandler(this.menuItem_OK_Click);
			// 
			// label_AFMode
			// 
			this.label_AFMode.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_AFMode.Location = new System.Drawing.Point(4, 5);
			this.label_AFMode.Name = "label_AFMode";
			this.label_AFMode.Size = new System.Drawing.Size(100, 20);
			this.label_AFMode.Text = "AF Mode";
			// 
			// comboBox_AFMode
			// 
			this.comboBox_AFMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_AFMode.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_AFMode.Location = new System.Drawing.Point(109, 5);
			this.comboBox_AFMode.Name = "comboBox_AFMode";
			this.comboBox_AFMode.Size = new System.Drawing.Size(120, 20);
			this.comboBox_AFMode.TabIndex = 1;
			// 
			// label_WB
			// 
			this.label_WB.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_WB.Location = new System.Drawing.Point(4, 29);
			this.label_WB.Name = "label_WB";
			this.label_WB.Size = new System.Drawing.Size(100, 20);
			this.label_WB.Text = "White Balance";
			// 
			// comboBox_WB
			// 
			this.comboBox_WB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_WB.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_WB.Location = new System.Drawing.Point(109, 29);
			this.comboBox_WB.Name = "comboBox_WB";
			this.comboBox_WB.Size = new System.Drawing.Size(120, 20);
			this.comboBox_WB.TabIndex = 2;
			// 
			// label_Brightness
			// 
			this.label_Brightness.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_Brightness.Location = new System.Drawing.Point(4, 53);
			this.label_Brightness.Name = "label_Brightness";
			this.label_Brightness.Size = new System.Drawing.Size(100, 20);
			this.label_Brightness.Text = "Brightness";
			// 
			// comboBox_Brightness
			// 
			this.comboBox_Brightness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_Brightness.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_Brightness.Location = new System.Drawing.Point(109, 53);
			this.comboBox_Brightness.Name = "comboBox_Brightness";
			this.comboBox_Brightness.Size = new System.Drawing.Size(120, 20);
			this.comboBox_Brightness.TabIndex = 3;
			// 
			// label_Contrast
			// 
			this.label_Contrast.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_Contrast.Location = new System.Drawing.Point(4, 77);
			this.label_Contrast.Name = "label_Contrast";
			this.label_Contrast.Size = new System.Drawing.Size(100, 20);
			this.label_Contrast.Text = "Contrast";
			// 
			// comboBox_Contrast
			// 
			this.comboBox_Contrast.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_Contrast.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_Contrast.Location = new System.Drawing.Point(109, 77);
			this.comboBox_Contrast.Name = "comboBox_Contrast";
			this.comboBox_Contrast.Size = new System.Drawing.Size(120, 20);
			this.comboBox_Contrast.TabIndex = 4;
			// 
			// label_Sharpness
			// 
			this.label_Sharpness.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_Sharpness.Location = new System.Drawing.Point(4, 101);
			this.label_Sharpness.Name = "label_Sharpness";
			this.label_Sharpness.Size = new System.Drawing.Size(100, 20);
			this.label_Sharpness.Text = "Sharpness";
			// 
			// comboBox_Sharpness
			// 
			this.comboBox_Sharpness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_Sharpness.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_Sharpness.Location = new System.Drawing.Point(109, 101);
			this.comboBox_Sharpness.Name = "comboBox_Sharpness";
			this.comboBox_Sharpness.Size = new System.Drawing.Size(120, 20);
			this.comboBox_Sharpness.TabIndex = 5;
			// 
			// checkBox_HistoEqual
			// 
			this.checkBox_HistoEqual.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.checkBox_HistoEqual.Location = new System.Drawing.Point(4, 130);
			this.checkBox_HistoEqual.Name = "checkBox_HistoEqual";
			this.checkBox_HistoEqual.Size = new System.Drawing.Size(225, 18);
			this.checkBox_HistoEqual.TabIndex = 6;
			this.checkBox_HistoEqual.Text = "Histogram Equalization";
			// 
			// checkBox_DateTime
			// 
			this.checkBox_DateTime.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.checkBox_DateTime.Location = new System.Drawing.Point(4, 152);
			this.checkBox_DateTime.Name = "checkBox_DateTime";
			this.checkBox_DateTime.Size = new System.Drawing.Size(225, 18);
			this.checkBox_DateTime.TabIndex = 7;
			this.checkBox_DateTime.Text = "Insert DateTime";
			// 
			// checkBox_UseEXIF
			// 
			this.checkBox_UseEXIF.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.checkBox_UseEXIF.Location = new System.Drawing.Point(4, 174);
			this.checkBox_UseEXIF.Name = "checkBox_UseEXIF";
			this.checkBox_UseEXIF.Size = new System.Drawing.Size(225, 18);
			this.checkBox_UseEXIF.TabIndex = 8;
			this.checkBox_UseEXIF.Text = "Enable EXIF";
			// 
			// panel1
			// 
			this.panel1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(192)), ((System.Byte)(255)), ((System.Byte)(255)));
			this.panel1.Controls.Add(this.comboBox_AFMode);
			this.panel1.Controls.Add(this.label_AFMode);
			this.panel1.Controls.Add(this.comboBox_WB);
			this.panel1.Controls.Add(this.label_WB);
			this.panel1.Controls.Add(this.comboBox_Brightness);
			this.panel1.Controls.Add(this.label_Brightness);
			this.panel1.Controls.Add(this.comboBox_Contrast);
			this.panel1.Controls.Add(this.label_Contrast);
			this.panel1.Controls.Add(this.comboBox_Sharpness);
			this.panel1.Controls.Add(this.label_Sharpness);
			this.panel1.Controls.Add(this.checkBox_HistoEqual);
			this.panel1.Controls.Add(this.checkBox_DateTime);
			this.panel1.Controls.Add(this.checkBox_UseEXIF);
			this.panel1.Location = new System.Drawing.Point(2, 3);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(234, 203);
			// 
			// Form_ImageOption
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.panel1);
			this.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.Menu = this.mainMenu1;
			this.MinimizeBox = false;
			this.Name = "Form_ImageOption";
			this.Text = "Image Option";
			this.Load += new System.EventHandler(this.Form_ImageOption_Load);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#region Source Code
		/// <summary>
		/// Items are added here rather than in InitializeComponent, so the selections below must
		/// come after the Add calls; an index that is out of range for a list throws.
		/// </summary>
		private void Form_ImageOption_Load(object sender, System.EventArgs e)
		{
			comboBox_AFMode.Items.Add("Auto");
			comboBox_AFMode.Items.Add("Macro");
			comboBox_WB.Items.Add("Auto");
			comboBox_WB.Items.Add("Daylight");
			comboBox_WB.Items.Add("Cloudy");
			comboBox_WB.Items.Add("Fluorescent");
			comboBox_WB.Items.Add("Incandescent");
			// Six items, 0 to 5, are added to each of the three level lists, so a value of 3
			// selects the item "3".
			for( int i=0; i<=5; i++ )
			{
				comboBox_Brightness.Items.Add(i.ToString());
				comboBox_Contrast.Items.Add(i.ToString());
				comboBox_Sharpness.Items.Add(i.ToString());
			}

			// Item order mirrors the values: AF_MODE, WHITE_BALANCE, and levels 0 to 5.
			comboBox_AFMode.SelectedIndex = (int)m_AFMode;
			comboBox_WB.SelectedIndex = m_nWBValue;
			comboBox_Brightness.SelectedIndex = m_nBrightnessValue;
			comboBox_Contrast.SelectedIndex = m_nContrastValue;
			comboBox_Sharpness.SelectedIndex = m_nSharpnessValue;

			checkBox_HistoEqual.Checked = m_bHistoEqual;
			checkBox_DateTime.Checked = m_bDateTime;
			checkBox_UseEXIF.Checked = m_bUseEXIF;
		}

		private void menuItem_OK_Click(object sender, System.EventArgs e)
		{
			// Index 0 is "Auto" and 1 is "Macro", matching the order of the AF_MODE values.
			m_AFMode = (AF_MODE)comboBox_AFMode.SelectedIndex;
			m_nWBValue = comboBox_WB.SelectedIndex;
			m_nBrightnessValue = comboBox_Brightness.SelectedIndex;
			m_nContrastValue = comboBox_Contrast.SelectedIndex;
			m_nSharpnessValue = comboBox_Sharpness.SelectedIndex;

			m_bHistoEqual = checkBox_HistoEqual.Checked;
			m_bDateTime = checkBox_DateTime.Checked;
			m_bUseEXIF = checkBox_UseEXIF.Checked;

			// m_bOK is the only thing that tells the caller whether to read the fields back.
			m_bOK = true;
			Close();
		}

		private void menuItem_Cancel_Click(object sender, System.EventArgs e)
		{
			// The m_ fields keep the values the caller set, so nothing chosen in the dialog leaks
			// out.
			m_bOK = false;
			Close();
		}
		#endregion
	}
}
