using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SystemTestNet
{
    partial class FBACKLIGHT
    {
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.BN_BACKLIGHTON = new System.Windows.Forms.Button();
            this.BN_BACKLIGHTOFF = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.TB_BACKLIGHTLEVEL = new System.Windows.Forms.TrackBar();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.CB_BLBATTERY = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.CB_BLEXTERNAL = new System.Windows.Forms.ComboBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.CB_PWBATTERY = new System.Windows.Forms.ComboBox();
            this.label9 = new System.Windows.Forms.Label();
            this.CB_PWEXTERNAL = new System.Windows.Forms.ComboBox();
            this.BTN_CLOSE = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            //
            this.label1.Font = new System.Drawing.Font("Tahoma", 10F, FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(15, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(211, 20);
            this.label1.Text = "Backlight / Power";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            //
            // label2
            //
            this.label2.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(9, 30);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(86, 20);
            this.label2.Text = "Backlight";
            //
            // panel1
            //
            this.panel1.BackColor = Color.FromArgb(224, 224, 224);
            this.panel1.Controls.Add(this.BN_BACKLIGHTOFF);
            this.panel1.Controls.Add(this.BN_BACKLIGHTON);
            this.panel1.Location = new System.Drawing.Point(9, 50);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(106, 34);
            // 
            // BN_BACKLIGHTON
            // 
            this.BN_BACKLIGHTON.BackColor = SystemColors.Window;
            this.BN_BACKLIGHTON.Location = new System.Drawing.Point(6, 5);
            this.BN_BACKLIGHTON.Name = "BN_BACKLIGHTON";
            this.BN_BACKLIGHTON.Size = new System.Drawing.Size(45, 24);
            this.BN_BACKLIGHTON.TabIndex = 1;
            this.BN_BACKLIGHTON.Text = "On";
            this.BN_BACKLIGHTON.Click += new System.EventHandler(this.BN_BACKLIGHTON_Click);
            // 
            // BN_BACKLIGHTOFF
            // 
            this.BN_BACKLIGHTOFF.BackColor = SystemColors.Window;
            this.BN_BACKLIGHTOFF.Location = new System.Drawing.Point(55, 5);
            this.BN_BACKLIGHTOFF.Name = "BN_BACKLIGHTOFF";
            this.BN_BACKLIGHTOFF.Size = new System.Drawing.Size(45, 24);
            this.BN_BACKLIGHTOFF.TabIndex = 2;
            this.BN_BACKLIGHTOFF.Text = "Off";
            this.BN_BACKLIGHTOFF.Click += new System.EventHandler(this.BN_BACKLIGHTOFF_Click);
            //
            // label3
            //
            this.label3.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(125, 30);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(100, 20);
            this.label3.Text = "Level";
            //
            // TB_BACKLIGHTLEVEL
            //
            this.TB_BACKLIGHTLEVEL.LargeChange = 1;
            this.TB_BACKLIGHTLEVEL.Location = new System.Drawing.Point(120, 48);
            this.TB_BACKLIGHTLEVEL.Maximum = 8;
            this.TB_BACKLIGHTLEVEL.Name = "TB_BACKLIGHTLEVEL";
            this.TB_BACKLIGHTLEVEL.Size = new System.Drawing.Size(110, 45);
            this.TB_BACKLIGHTLEVEL.TabIndex = 3;
            this.TB_BACKLIGHTLEVEL.ValueChanged += new System.EventHandler(this.TB_BACKLIGHTLEVEL_ValueChanged);
            //
            // label4
            //
            this.label4.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label4.Location = new System.Drawing.Point(9, 98);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(200, 20);
            this.label4.Text = "Backlight time-out";
            //
            // label5
            //
            this.label5.Location = new System.Drawing.Point(20, 122);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(80, 20);
            this.label5.Text = "Battery";
            //
            // CB_BLBATTERY
            //
            this.CB_BLBATTERY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CB_BLBATTERY.Location = new System.Drawing.Point(105, 119);
            this.CB_BLBATTERY.Name = "CB_BLBATTERY";
            this.CB_BLBATTERY.Size = new System.Drawing.Size(120, 22);
            this.CB_BLBATTERY.TabIndex = 4;
            this.CB_BLBATTERY.SelectedIndexChanged += new System.EventHandler(this.CB_BLBATTERY_SelectedIndexChanged);
            //
            // label6
            //
            this.label6.Location = new System.Drawing.Point(20, 148);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(80, 20);
            this.label6.Text = "External";
            //
            // CB_BLEXTERNAL
            //
            this.CB_BLEXTERNAL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CB_BLEXTERNAL.Location = new System.Drawing.Point(105, 145);
            this.CB_BLEXTERNAL.Name = "CB_BLEXTERNAL";
            this.CB_BLEXTERNAL.Size = new System.Drawing.Size(120, 22);
            this.CB_BLEXTERNAL.TabIndex = 5;
            this.CB_BLEXTERNAL.SelectedIndexChanged += new System.EventHandler(this.CB_BLEXTERNAL_SelectedIndexChanged);
            //
            // label7
            //
            this.label7.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label7.Location = new System.Drawing.Point(9, 178);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(200, 20);
            this.label7.Text = "Power time-out";
            //
            // label8
            //
            this.label8.Location = new System.Drawing.Point(20, 202);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(80, 20);
            this.label8.Text = "Battery";
            //
            // CB_PWBATTERY
            //
            this.CB_PWBATTERY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CB_PWBATTERY.Location = new System.Drawing.Point(105, 199);
            this.CB_PWBATTERY.Name = "CB_PWBATTERY";
            this.CB_PWBATTERY.Size = new System.Drawing.Size(120, 22);
            this.CB_PWBATTERY.TabIndex = 6;
            this.CB_PWBATTERY.SelectedIndexChanged += new System.EventHandler(this.CB_PWBATTERY_SelectedIndexChanged);
            //
            // label9
            //
            this.label9.Location = new System.Drawing.Point(20, 228);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(80, 20);
            this.label9.Text = "External";
            //
            // CB_PWEXTERNAL
            //
            this.CB_PWEXTERNAL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CB_PWEXTERNAL.Location = new System.Drawing.Point(105, 225);
            this.CB_PWEXTERNAL.Name = "CB_PWEXTERNAL";
            this.CB_PWEXTERNAL.Size = new System.Drawing.Size(120, 22);
            this.CB_PWEXTERNAL.TabIndex = 7;
            this.CB_PWEXTERNAL.SelectedIndexChanged += new System.EventHandler(this.CB_PWEXTERNAL_SelectedIndexChanged);
            // 
            // BTN_CLOSE
            //
            this.BTN_CLOSE.Location = new System.Drawing.Point(8, 262);
            this.BTN_CLOSE.Name = "BTN_CLOSE";
            this.BTN_CLOSE.Size = new System.Drawing.Size(218, 24);
            this.BTN_CLOSE.TabIndex = 8;
            this.BTN_CLOSE.Text = "Close";
            this.BTN_CLOSE.Click += new System.EventHandler(this.BTN_CLOSE_Click);
            //
            // FBACKLIGHT
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.BTN_CLOSE);
            this.Controls.Add(this.CB_PWEXTERNAL);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.CB_PWBATTERY);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.CB_BLEXTERNAL);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.CB_BLBATTERY);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.TB_BACKLIGHTLEVEL);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.MinimizeBox = false;
            this.Name = "FBACKLIGHT";
            this.Text = "BACKLIGHT";
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private Label label1;
        private Label label2;
        private Panel panel1;
        private Button BN_BACKLIGHTON;
        private Button BN_BACKLIGHTOFF;
        private Label label3;
        private TrackBar TB_BACKLIGHTLEVEL;
        private Label label4;
        private Label label5;
        private ComboBox CB_BLBATTERY;
        private Label label6;
        private ComboBox CB_BLEXTERNAL;
        private Label label7;
        private Label label8;
        private ComboBox CB_PWBATTERY;
        private Label label9;
        private ComboBox CB_PWEXTERNAL;
        private Button BTN_CLOSE;
    }
}
