using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SystemTestNet
{
    partial class FVOLUME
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
            this.panel2 = new System.Windows.Forms.Panel();
            this.BN_VIBRATEOFF = new System.Windows.Forms.Button();
            this.BN_VIBRATEON = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.BN_VOLUMEMUTE = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.TB_MAINVOLUME = new System.Windows.Forms.TrackBar();
            this.TB_PHONEVOLUME = new System.Windows.Forms.TrackBar();
            this.BTN_CLOSE = new System.Windows.Forms.Button();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            //
            // panel2
            //
            this.panel2.BackColor = Color.FromArgb(224, 224, 224);
            this.panel2.Controls.Add(this.BN_VIBRATEOFF);
            this.panel2.Controls.Add(this.BN_VIBRATEON);
            this.panel2.Location = new System.Drawing.Point(10, 171);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(77, 85);
            // 
            // BN_VIBRATEOFF
            // 
            this.BN_VIBRATEOFF.BackColor = SystemColors.Window;
            this.BN_VIBRATEOFF.Location = new System.Drawing.Point(17, 48);
            this.BN_VIBRATEOFF.Name = "BN_VIBRATEOFF";
            this.BN_VIBRATEOFF.Size = new System.Drawing.Size(45, 24);
            this.BN_VIBRATEOFF.TabIndex = 19;
            this.BN_VIBRATEOFF.Text = "Off";
            this.BN_VIBRATEOFF.Click += new System.EventHandler(this.BN_VIBRATEOFF_Click);
            // 
            // BN_VIBRATEON
            // 
            this.BN_VIBRATEON.BackColor = Color.FromArgb(255, 255, 255);
            this.BN_VIBRATEON.Location = new System.Drawing.Point(17, 18);
            this.BN_VIBRATEON.Name = "BN_VIBRATEON";
            this.BN_VIBRATEON.Size = new System.Drawing.Size(45, 24);
            this.BN_VIBRATEON.TabIndex = 18;
            this.BN_VIBRATEON.Text = "On";
            this.BN_VIBRATEON.Click += new System.EventHandler(this.BN_VIBRATEON_Click);
            //
            // label8
            //
            this.label8.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label8.Location = new System.Drawing.Point(109, 63);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(100, 20);
            this.label8.Text = "Main";
            // 
            // label7
            //
            this.label7.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label7.Location = new System.Drawing.Point(9, 152);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(86, 20);
            this.label7.Text = "Vibration";
            // 
            // label1
            //
            this.label1.Font = new System.Drawing.Font("Tahoma", 10F, FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(15, 36);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(211, 20);
            this.label1.Text = "Volume / Vibration";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.FromArgb(224, 224, 224);
            this.panel1.Controls.Add(this.BN_VOLUMEMUTE);
            this.panel1.Location = new System.Drawing.Point(9, 83);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(77, 54);
            // 
            // BN_VOLUMEMUTE
            // 
            this.BN_VOLUMEMUTE.BackColor = SystemColors.Window;
            this.BN_VOLUMEMUTE.Location = new System.Drawing.Point(17, 15);
            this.BN_VOLUMEMUTE.Name = "BN_VOLUMEMUTE";
            this.BN_VOLUMEMUTE.Size = new System.Drawing.Size(45, 24);
            this.BN_VOLUMEMUTE.TabIndex = 18;
            this.BN_VOLUMEMUTE.Text = "Mute";
            this.BN_VOLUMEMUTE.Click += new System.EventHandler(this.BN_VOLUMEMUTE_Click);
            //
            // label2
            //
            this.label2.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(9, 63);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(86, 20);
            this.label2.Text = "Volume";
            this.label3.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(170, 63);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(65, 20);
            this.label3.Text = "Phone";
            //
            // TB_MAINVOLUME 
            //
            this.TB_MAINVOLUME.LargeChange = 1;
            this.TB_MAINVOLUME.Location = new System.Drawing.Point(109, 86);
            this.TB_MAINVOLUME.Maximum = 5;
            this.TB_MAINVOLUME.Name = "TB_MAINVOLUME";
            this.TB_MAINVOLUME.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.TB_MAINVOLUME.Size = new System.Drawing.Size(45, 170);
            this.TB_MAINVOLUME.TabIndex = 20;
            this.TB_MAINVOLUME.ValueChanged += new System.EventHandler(this.TB_MAINVOLUME_ValueChanged);
            // 
            // TB_PHONEVOLUME
            // 
            this.TB_PHONEVOLUME.LargeChange = 1;
            this.TB_PHONEVOLUME.Location = new System.Drawing.Point(170, 86);
            this.TB_PHONEVOLUME.Maximum = 5;
            this.TB_PHONEVOLUME.Name = "TB_PHONEVOLUME";
            this.TB_PHONEVOLUME.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.TB_PHONEVOLUME.Size = new System.Drawing.Size(45, 170);
            this.TB_PHONEVOLUME.TabIndex = 21;
            this.TB_PHONEVOLUME.ValueChanged += new System.EventHandler(this.TB_PHONEVOLUME_ValueChanged);
            // 
            // BTN_CLOSE
            //
            this.BTN_CLOSE.Location = new System.Drawing.Point(8, 274);
            this.BTN_CLOSE.Name = "BTN_CLOSE";
            this.BTN_CLOSE.Size = new System.Drawing.Size(218, 20);
            this.BTN_CLOSE.TabIndex = 29;
            this.BTN_CLOSE.Text = "Close";
            this.BTN_CLOSE.Click += new System.EventHandler(this.BTN_CLOSE_Click);
            //
            // FVOLUME
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.BTN_CLOSE);
            this.Controls.Add(this.TB_PHONEVOLUME);
            this.Controls.Add(this.TB_MAINVOLUME);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label1);
            this.MinimizeBox = false;
            this.Name = "FVOLUME";
            this.Text = "VOLUME";
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private Panel panel2;
        private Button BN_VIBRATEON;
        private Label label8;
        private Label label7;
        private Label label1;
        private Button BN_VIBRATEOFF;
        private Panel panel1;
        private Button BN_VOLUMEMUTE;
        private Label label2;
        private Label label3;
        private TrackBar TB_MAINVOLUME;
        private TrackBar TB_PHONEVOLUME;
        private Button BTN_CLOSE;
    }
}
