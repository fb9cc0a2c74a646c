namespace SystemTestNet
{
    partial class FGYROSENSOR
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Label LB_GYROSENSOR;
        private System.Windows.Forms.Label LB_BACKLIGHT;
        private System.Windows.Forms.Label LB_POWER;
        private System.Windows.Forms.Label LB_DISPLAY;
        private System.Windows.Forms.CheckBox CB_MotionSleepOnPrevent;
        private System.Windows.Forms.CheckBox CB_MotionSleepOn;
        private System.Windows.Forms.CheckBox CB_DisplayRotate;
        private System.Windows.Forms.RadioButton RD_GSENSOROFF;
        private System.Windows.Forms.RadioButton RD_GSENSORON;
        private System.Windows.Forms.CheckBox CB_MotionDisplayOff;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Button CANCEL;
        private System.Windows.Forms.CheckBox CB_MotionDisplayWakeup;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;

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
            this.CB_MotionDisplayWakeup = new System.Windows.Forms.CheckBox();
            this.LB_GYROSENSOR = new System.Windows.Forms.Label();
            this.LB_BACKLIGHT = new System.Windows.Forms.Label();
            this.LB_POWER = new System.Windows.Forms.Label();
            this.LB_DISPLAY = new System.Windows.Forms.Label();
            this.CB_MotionSleepOnPrevent = new System.Windows.Forms.CheckBox();
            this.CB_MotionSleepOn = new System.Windows.Forms.CheckBox();
            this.CB_DisplayRotate = new System.Windows.Forms.CheckBox();
            this.RD_GSENSOROFF = new System.Windows.Forms.RadioButton();
            this.RD_GSENSORON = new System.Windows.Forms.RadioButton();
            this.CB_MotionDisplayOff = new System.Windows.Forms.CheckBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.OK = new System.Windows.Forms.Button();
            this.CANCEL = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // CB_MotionDisplayWakeup
            // 
            this.CB_MotionDisplayWakeup.Location = new System.Drawing.Point(26, 94);
            this.CB_MotionDisplayWakeup.Name = "CB_MotionDisplayWakeup";
            this.CB_MotionDisplayWakeup.Size = new System.Drawing.Size(187, 20);
            this.CB_MotionDisplayWakeup.TabIndex = 11;
            this.CB_MotionDisplayWakeup.Text = "Turn on backlight";
            // 
            // LB_GYROSENSOR
            // 
            this.LB_GYROSENSOR.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_GYROSENSOR.Location = new System.Drawing.Point(16, 1);
            this.LB_GYROSENSOR.Name = "LB_GYROSENSOR";
            this.LB_GYROSENSOR.Size = new System.Drawing.Size(100, 17);
            this.LB_GYROSENSOR.Text = "Gyro Sensor";
            // 
            // LB_BACKLIGHT
            // 
            this.LB_BACKLIGHT.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_BACKLIGHT.Location = new System.Drawing.Point(16, 48);
            this.LB_BACKLIGHT.Name = "LB_BACKLIGHT";
            this.LB_BACKLIGHT.Size = new System.Drawing.Size(100, 17);
            this.LB_BACKLIGHT.Text = "Backlight";
            // 
            // LB_POWER
            // 
            this.LB_POWER.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_POWER.Location = new System.Drawing.Point(16, 121);
            this.LB_POWER.Name = "LB_POWER";
            this.LB_POWER.Size = new System.Drawing.Size(59, 13);
            this.LB_POWER.Text = "Power";
            // 
            // LB_DISPLAY
            // 
            this.LB_DISPLAY.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.LB_DISPLAY.Location = new System.Drawing.Point(16, 196);
            this.LB_DISPLAY.Name = "LB_DISPLAY";
            this.LB_DISPLAY.Size = new System.Drawing.Size(68, 13);
            this.LB_DISPLAY.Text = "Display";
            // 
            // CB_MotionSleepOnPrevent
            // 
            this.CB_MotionSleepOnPrevent.Location = new System.Drawing.Point(26, 169);
            this.CB_MotionSleepOnPrevent.Name = "CB_MotionSleepOnPrevent";
            this.CB_MotionSleepOnPrevent.Size = new System.Drawing.Size(190, 22);
            this.CB_MotionSleepOnPrevent.TabIndex = 1;
            this.CB_MotionSleepOnPrevent.Text = "Keep Screen ";
            this.CB_MotionSleepOnPrevent.CheckedChanged += new System.EventHandler(this.CB_MotionSleepOnPrevent_CheckStateChanged);
            // 
            // CB_MotionSleepOn
            // 
            this.CB_MotionSleepOn.Location = new System.Drawing.Point(26, 137);
            this.CB_MotionSleepOn.Name = "CB_MotionSleepOn";
            this.CB_MotionSleepOn.Size = new System.Drawing.Size(187, 20);
            this.CB_MotionSleepOn.TabIndex = 0;
            this.CB_MotionSleepOn.Text = "Turn off screen ";
            this.CB_MotionSleepOn.CheckedChanged += new System.EventHandler(this.CB_MotionSleepOn_CheckStateChanged);
            // 
            // CB_DisplayRotate
            // 
            this.CB_DisplayRotate.Location = new System.Drawing.Point(26, 211);
            this.CB_DisplayRotate.Name = "CB_DisplayRotate";
            this.CB_DisplayRotate.Size = new System.Drawing.Size(127, 20);
            this.CB_DisplayRotate.TabIndex = 11;
            this.CB_DisplayRotate.Text = "Display rotation.";
            // 
            // RD_GSENSOROFF
            // 
            this.RD_GSENSOROFF.Location = new System.Drawing.Point(28, 4);
            this.RD_GSENSOROFF.Name = "RD_GSENSOROFF";
            this.RD_GSENSOROFF.Size = new System.Drawing.Size(73, 20);
            this.RD_GSENSOROFF.TabIndex = 0;
            this.RD_GSENSOROFF.Text = "OFF";
            this.RD_GSENSOROFF.CheckedChanged += new System.EventHandler(this.RD_GSENSOROFF_CheckedChanged);
            // 
            // RD_GSENSORON
            // 
            this.RD_GSENSORON.Location = new System.Drawing.Point(105, 3);
            this.RD_GSENSORON.Name = "RD_GSENSORON";
            this.RD_GSENSORON.Size = new System.Drawing.Size(72, 20);
            this.RD_GSENSORON.TabIndex = 1;
            this.RD_GSENSORON.Text = "ON";
            this.RD_GSENSORON.CheckedChanged += new System.EventHandler(this.RD_GSENSORON_CheckedChanged);
            // 
            // CB_MotionDisplayOff
            // 
            this.CB_MotionDisplayOff.BackColor = System.Drawing.Color.White;
            this.CB_MotionDisplayOff.ForeColor = System.Drawing.Color.Black;
            this.CB_MotionDisplayOff.Location = new System.Drawing.Point(27, 62);
            this.CB_MotionDisplayOff.Name = "CB_MotionDisplayOff";
            this.CB_MotionDisplayOff.Size = new System.Drawing.Size(204, 22);
            this.CB_MotionDisplayOff.TabIndex = 10;
            this.CB_MotionDisplayOff.Text = "Turn off backlight";
            this.CB_MotionDisplayOff.CheckedChanged += new System.EventHandler(this.CB_MotionDisplayOff_CheckStateChanged);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.panel1.Controls.Add(this.RD_GSENSORON);
            this.panel1.Controls.Add(this.RD_GSENSOROFF);
            this.panel1.Location = new System.Drawing.Point(27, 17);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(186, 26);
            // 
            // OK
            // 
            this.OK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.OK.Location = new System.Drawing.Point(38, 232);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(72, 20);
            this.OK.TabIndex = 16;
            this.OK.Text = "Ok";
            this.OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // CANCEL
            // 
            this.CANCEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.CANCEL.Location = new System.Drawing.Point(128, 232);
            this.CANCEL.Name = "CANCEL";
            this.CANCEL.Size = new System.Drawing.Size(72, 20);
            this.CANCEL.TabIndex = 17;
            this.CANCEL.Text = "Cancel";
            this.CANCEL.Click += new System.EventHandler(this.CANCEL_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(59, 81);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(178, 18);
            this.label1.Text = "if device is putted face down.";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(59, 112);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(160, 20);
            this.label2.Text = "if device is putted face up.";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(59, 155);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(178, 20);
            this.label3.Text = "if device is putted face down.";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(61, 188);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(158, 20);
            this.label4.Text = "while device is in motion.";
            // 
            // FGYROSENSOR
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.CANCEL);
            this.Controls.Add(this.OK);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.CB_MotionSleepOnPrevent);
            this.Controls.Add(this.CB_MotionDisplayWakeup);
            this.Controls.Add(this.CB_MotionSleepOn);
            this.Controls.Add(this.CB_MotionDisplayOff);
            this.Controls.Add(this.CB_DisplayRotate);
            this.Controls.Add(this.LB_BACKLIGHT);
            this.Controls.Add(this.LB_GYROSENSOR);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.LB_DISPLAY);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.LB_POWER);
            this.Controls.Add(this.label1);
            this.MinimizeBox = false;
            this.Name = "FGYROSENSOR";
            this.Text = "GYROSENSOR";
            this.Load += new System.EventHandler(this.FGYROSENSOR_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
