namespace SystemTestNet
{
    partial class FPOWERCPU
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Label LB_CPUCLOCK;
        private System.Windows.Forms.ComboBox CB_CPUCLOCK;
        private System.Windows.Forms.Label LB_WLAN;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.RadioButton RD_WLANOFF;
        private System.Windows.Forms.RadioButton RD_WLANON;
        private System.Windows.Forms.Label LB_BLUETOOTH;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.RadioButton RD_BTOFF;
        private System.Windows.Forms.RadioButton RD_BTON;
        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Button CANCEL;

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
            this.LB_CPUCLOCK = new System.Windows.Forms.Label();
            this.CB_CPUCLOCK = new System.Windows.Forms.ComboBox();
            this.LB_WLAN = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.RD_WLANOFF = new System.Windows.Forms.RadioButton();
            this.RD_WLANON = new System.Windows.Forms.RadioButton();
            this.LB_BLUETOOTH = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.RD_BTOFF = new System.Windows.Forms.RadioButton();
            this.RD_BTON = new System.Windows.Forms.RadioButton();
            this.OK = new System.Windows.Forms.Button();
            this.CANCEL = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // LB_CPUCLOCK
            // 
            this.LB_CPUCLOCK.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_CPUCLOCK.Location = new System.Drawing.Point(16, 8);
            this.LB_CPUCLOCK.Name = "LB_CPUCLOCK";
            this.LB_CPUCLOCK.Size = new System.Drawing.Size(100, 17);
            this.LB_CPUCLOCK.Text = "CPU Clock";
            // 
            // CB_CPUCLOCK
            // 
            this.CB_CPUCLOCK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CB_CPUCLOCK.Location = new System.Drawing.Point(27, 28);
            this.CB_CPUCLOCK.Name = "CB_CPUCLOCK";
            this.CB_CPUCLOCK.Size = new System.Drawing.Size(186, 22);
            this.CB_CPUCLOCK.TabIndex = 0;
            // 
            // LB_WLAN
            // 
            this.LB_WLAN.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_WLAN.Location = new System.Drawing.Point(16, 66);
            this.LB_WLAN.Name = "LB_WLAN";
            this.LB_WLAN.Size = new System.Drawing.Size(100, 17);
            this.LB_WLAN.Text = "WLAN";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.panel1.Controls.Add(this.RD_WLANON);
            this.panel1.Controls.Add(this.RD_WLANOFF);
            this.panel1.Location = new System.Drawing.Point(27, 85);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(186, 26);
            // 
            // RD_WLANOFF
            // 
            this.RD_WLANOFF.Location = new System.Drawing.Point(28, 4);
            this.RD_WLANOFF.Name = "RD_WLANOFF";
            this.RD_WLANOFF.Size = new System.Drawing.Size(73, 20);
            this.RD_WLANOFF.TabIndex = 0;
            this.RD_WLANOFF.Text = "OFF";
            // 
            // RD_WLANON
            // 
            this.RD_WLANON.Location = new System.Drawing.Point(105, 3);
            this.RD_WLANON.Name = "RD_WLANON";
            this.RD_WLANON.Size = new System.Drawing.Size(72, 20);
            this.RD_WLANON.TabIndex = 1;
            this.RD_WLANON.Text = "ON";
            // 
            // LB_BLUETOOTH
            // 
            this.LB_BLUETOOTH.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_BLUETOOTH.Location = new System.Drawing.Point(16, 126);
            this.LB_BLUETOOTH.Name = "LB_BLUETOOTH";
            this.LB_BLUETOOTH.Size = new System.Drawing.Size(100, 17);
            this.LB_BLUETOOTH.Text = "Bluetooth";
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.panel2.Controls.Add(this.RD_BTON);
            this.panel2.Controls.Add(this.RD_BTOFF);
            this.panel2.Location = new System.Drawing.Point(27, 145);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(186, 26);
            // 
            // RD_BTOFF
            // 
            this.RD_BTOFF.Location = new System.Drawing.Point(28, 4);
            this.RD_BTOFF.Name = "RD_BTOFF";
            this.RD_BTOFF.Size = new System.Drawing.Size(73, 20);
            this.RD_BTOFF.TabIndex = 0;
            this.RD_BTOFF.Text = "OFF";
            // 
            // RD_BTON
            // 
            this.RD_BTON.Location = new System.Drawing.Point(105, 3);
            this.RD_BTON.Name = "RD_BTON";
            this.RD_BTON.Size = new System.Drawing.Size(72, 20);
            this.RD_BTON.TabIndex = 1;
            this.RD_BTON.Text = "ON";
            // 
            // OK
            // 
            this.OK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.OK.Location = new System.Drawing.Point(38, 228);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(72, 24);
            this.OK.TabIndex = 16;
            this.OK.Text = "Ok";
            this.OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // CANCEL
            // 
            this.CANCEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.CANCEL.Location = new System.Drawing.Point(128, 228);
            this.CANCEL.Name = "CANCEL";
            this.CANCEL.Size = new System.Drawing.Size(72, 24);
            this.CANCEL.TabIndex = 17;
            this.CANCEL.Text = "Cancel";
            this.CANCEL.Click += new System.EventHandler(this.CANCEL_Click);
            // 
            // FPOWERCPU
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.CANCEL);
            this.Controls.Add(this.OK);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.LB_BLUETOOTH);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.LB_WLAN);
            this.Controls.Add(this.CB_CPUCLOCK);
            this.Controls.Add(this.LB_CPUCLOCK);
            this.MinimizeBox = false;
            this.Name = "FPOWERCPU";
            this.Text = "POWERCPU";
            this.Load += new System.EventHandler(this.FPOWERCPU_Load);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
