/*
 * Main menu form of the system test program. The constructor creates a SystemNet instance and
 * shows its version text with the SDK version line appended. It shows the Gyro Sensor button only
 * on MC3190Z and MC32N0, and attaches a main menu when the platform reports PocketPC or
 * SmartPhone. Each remaining button opens one test screen modally.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;


namespace SystemTestNet
{
    public class SystemTestNet : Form
    {
        /// <summary>
        /// Action code passed to SystemParametersInfo to read the platform type text into a buffer.
        /// </summary>
        private const int SPI_GETPLATFORMTYPE = 257;
        /// <summary>
        /// Begins with a carriage return and line feed, so it shows as a separate line in the
        /// multiline information box.
        /// </summary>
        private const string NETSDK_VERSION = "\r\nNetSDK Ver : 1.1.6 (20150205)";
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button BN_BACKLIGHT;
        private System.Windows.Forms.Button BN_VOLUME;
        private System.Windows.Forms.Button BN_POWERCPU;
        private System.Windows.Forms.Button BN_CURRENTSTATUS;
        private System.Windows.Forms.Button BN_GyroSensor;
        private System.Windows.Forms.TextBox TB_INFOMATION;
        /// <summary>
        /// This form's own SystemNet, used only in the constructor; FVOLUME creates a separate one.
        /// </summary>
        private SystemNet.SystemNet m_System;

        public string m_strVersion;
        private SystemNet.MODEL_TYPE m_DeviceInfo;

        [DllImport("coredll.dll")]
        public static extern bool SystemParametersInfo(uint uiAction, uint uiParam, StringBuilder pvParam, bool fWinIni);

        public SystemTestNet()
        {
            InitializeComponent();

            this.m_System = new SystemNet.SystemNet();

            this.m_strVersion = this.m_System.GetVersionInfo();
            this.m_strVersion = m_strVersion + NETSDK_VERSION;

            this.m_DeviceInfo = this.m_System.GetDeviceInfo();

            if ( this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190Z_AIRIFLEX ||
                 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC32N0_AIRIFLEX)
                BN_GyroSensor.Visible = true;
            else
                BN_GyroSensor.Visible = false;

            this.TB_INFOMATION.Text = m_strVersion;

            StringBuilder szPlatformType = new StringBuilder(255);
            // The return value is not checked; the menu below is attached only when the returned
            // text, trimmed of whitespace, is exactly one of the two names.
            SystemParametersInfo(SPI_GETPLATFORMTYPE, 255, szPlatformType, false);
			 if (szPlatformType.ToString().Trim() == "PocketPC" || szPlatformType.ToString().Trim() == "SmartPhone")
			 {
			    MainMenu mainMenu1 = new MainMenu();
			    Menu = mainMenu1;
			 }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region InitializeComponent
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.BN_BACKLIGHT = new System.Windows.Forms.Button();
            this.BN_VOLUME = new System.Windows.Forms.Button();
            this.BN_POWERCPU = new System.Windows.Forms.Button();
            this.BN_CURRENTSTATUS = new System.Windows.Forms.Button();
            this.BN_GyroSensor = new System.Windows.Forms.Button();
            this.TB_INFOMATION = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            //
            label1.Font = new System.Drawing.Font("Tahoma", 11F, FontStyle.Bold);
            label1.Location = new System.Drawing.Point(58, 13);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(122, 18);
            label1.Text = "SystemSDK";
            label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            //
            // BN_BACKLIGHT
            //
            this.BN_BACKLIGHT.Location = new System.Drawing.Point(12, 43);
            this.BN_BACKLIGHT.Name = "BN_BACKLIGHT";
            this.BN_BACKLIGHT.Size = new System.Drawing.Size(216, 27);
            this.BN_BACKLIGHT.TabIndex = 1;
            this.BN_BACKLIGHT.Text = "Backlight / Power";
            this.BN_BACKLIGHT.Click += new System.EventHandler(this.BN_BACKLIGHT_Click);
            // 
            // BN_VOLUME
            // 
            this.BN_VOLUME.Location = new System.Drawing.Point(12, 73);
            this.BN_VOLUME.Name = "BN_VOLUME";
            this.BN_VOLUME.Size = new System.Drawing.Size(216, 27);
            this.BN_VOLUME.TabIndex = 2;
            this.BN_VOLUME.Text = "Volume / Vibration";
            this.BN_VOLUME.Click += new System.EventHandler(this.BN_VOLUME_Click);
            // 
            // BN_POWERCPU
            // 
            this.BN_POWERCPU.Location = new System.Drawing.Point(12, 103);
            this.BN_POWERCPU.Name = "BN_POWERCPU";
            this.BN_POWERCPU.Size = new System.Drawing.Size(216, 27);
            this.BN_POWERCPU.TabIndex = 3;
            this.BN_POWERCPU.Text = "Power / CPU / Radio";
            this.BN_POWERCPU.Click += new System.EventHandler(this.BN_POWERCPU_Click);
            // 
            // BN_CURRENTSTATUS
            // 
            this.BN_CURRENTSTATUS.Location = new System.Drawing.Point(12, 133);
            this.BN_CURRENTSTATUS.Name = "BN_CURRENTSTATUS";
            this.BN_CURRENTSTATUS.Size = new System.Drawing.Size(216, 27);
            this.BN_CURRENTSTATUS.TabIndex = 4;
            this.BN_CURRENTSTATUS.Text = "Current Status";
            this.BN_CURRENTSTATUS.Click += new System.EventHandler(this.BN_CURRENTSTATUS_Click);
            // 
            // BN_GyroSensor
            // 
            this.BN_GyroSensor.Location = new System.Drawing.Point(12, 163);
            this.BN_GyroSensor.Name = "BN_GyroSensor";
            this.BN_GyroSensor.Size = new System.Drawing.Size(216, 27);
            this.BN_GyroSensor.TabIndex = 5;
            this.BN_GyroSensor.Text = "Gyro Sensor";
            this.BN_GyroSensor.Click += new System.EventHandler(this.BN_GYROSENSOR_Click);
            // 
            // TB_INFOMATION
            // 
            this.TB_INFOMATION.BackColor = System.Drawing.Color.WhiteSmoke;
            this.TB_INFOMATION.Location = new System.Drawing.Point(12, 194);
            this.TB_INFOMATION.Multiline = true;
            this.TB_INFOMATION.Name = "TB_INFOMATION";
            this.TB_INFOMATION.ReadOnly = true;
            this.TB_INFOMATION.Size = new System.Drawing.Size(216, 65);
            this.TB_INFOMATION.TabIndex = 7;
            this.TB_INFOMATION.TextAlign = HorizontalAlignment.Right;
            // 
            // SystemTestNet
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.TB_INFOMATION);
            this.Controls.Add(this.BN_GyroSensor);
            this.Controls.Add(this.BN_CURRENTSTATUS);
            this.Controls.Add(this.BN_POWERCPU);
            this.Controls.Add(this.BN_VOLUME);
            this.Controls.Add(this.BN_BACKLIGHT);
            this.Controls.Add(this.label1);
            this.MinimizeBox = false;
            this.Name = "SystemTestNet";
            this.Text = "SystemTestNet";
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Each test button opens its screen with ShowDialog, which blocks this form until that
        /// screen closes, and disposes the screen then.
        /// </summary>
        private void BN_BACKLIGHT_Click(object sender, EventArgs e)
        {
            using (FBACKLIGHT form = new FBACKLIGHT())
            {
                form.ShowDialog();
            }
        }

        private void BN_VOLUME_Click(object sender, EventArgs e)
        {
            using (FVOLUME form = new FVOLUME())
            {
                form.ShowDialog();
            }
        }

        private void BN_POWERCPU_Click(object sender, EventArgs e)
        {
            using (FPOWERCPU form = new FPOWERCPU())
            {
                form.ShowDialog();
            }
        }

        private void BN_CURRENTSTATUS_Click(object sender, EventArgs e)
        {
            using (FSTATUS form = new FSTATUS())
            {
                form.ShowDialog();
            }
        }

        private void BN_GYROSENSOR_Click(object sender, EventArgs e)
        {
            using (FGYROSENSOR form = new FGYROSENSOR())
            {
                form.ShowDialog();
            }
        }
    }
}
