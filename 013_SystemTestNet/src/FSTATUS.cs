/*
 * A status form that shows the device's serial number, GUID or UUID, OS version, WLAN and
 * Bluetooth state, CPU clock, power source and battery percentage. The constructor reads every
 * value once from a SystemNet instance, after InitializeComponent has created the labels it writes
 * into. The model returned by GetDeviceInfo decides four things: the GUID/UUID prefix, whether
 * Bluetooth is queried, which CPU-clock method runs, and whether the battery percentage is read.
 * Each CPU-clock method calls GetCpuClock and maps the returned index to a fixed MHz text.
 */
namespace SystemTestNet
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Text;
    using System.Windows.Forms;
    using SystemNet;

    public class FSTATUS : Form
    {
        // Methods
        [System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint = "SystemParametersInfo")]
        public static extern bool SystemParametersInfo(uint uiAction, uint uiParam, System.Text.StringBuilder pvParam, bool fWinIni);

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Attached to KeyDown in InitializeComponent. Because KeyPreview is set, the form sees key
        /// presses before its child controls, and this handler leaves them unhandled.
        /// </summary>
        private void FSTATUS_KeyDown_1(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Builds the layout. The labels in panel2 are stacked top to bottom as serial, GUID, OS
        /// version, WLAN, BT, CPU clock, power, battery life and progress bar. The texts and the
        /// bar's value of 10 set here are overwritten by the constructor, except the CPU text on
        /// models with no clock method.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new Label();
            this.panel2 = new Panel();
            this.LB_OSVERSION = new Label();
            this.LB_GUID = new Label();
            this.PB_BATTERYLIFE = new ProgressBar();
            this.LB_BATTERYLIFE = new Label();
            this.LB_BATTERYSTATUS = new Label();
            this.LB_CPUCLOCK = new Label();
            this.LB_BT = new Label();
            this.LB_WLAN = new Label();
            this.LB_SERIAL = new Label();
            this.label2 = new Label();
            this.panel2.SuspendLayout();
            base.SuspendLayout();
            this.label1.Font = new Font("Tahoma", 10f, FontStyle.Bold);
            this.label1.Location = new Point(0x22, 10);
            this.label1.Name = "label1";
            this.label1.Size = new Size(0xad, 0x11);
            this.label1.Text = "Current Status";
            this.label1.TextAlign = ContentAlignment.TopCenter;
            this.panel2.BackColor = Color.FromArgb(0xe0, 0xe0, 0xe0);
            this.panel2.Controls.Add(this.LB_OSVERSION);
            this.panel2.Controls.Add(this.LB_GUID);
            this.panel2.Controls.Add(this.PB_BATTERYLIFE);
            this.panel2.Controls.Add(this.LB_BATTERYLIFE);
            this.panel2.Controls.Add(this.LB_BATTERYSTATUS);
            this.panel2.Controls.Add(this.LB_CPUCLOCK);
            this.panel2.Controls.Add(this.LB_BT);
            this.panel2.Controls.Add(this.LB_WLAN);
            this.panel2.Controls.Add(this.LB_SERIAL);
            this.panel2.Location = new Point(3, 0x2f);
            this.panel2.Name = "panel2";
            this.panel2.Size = new Size(0xea, 0xda);
            this.LB_OSVERSION.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_OSVERSION.Location = new Point(14, 0x51);
            this.LB_OSVERSION.Name = "LB_OSVERSION";
            this.LB_OSVERSION.Size = new Size(0xdf, 0x10);
            this.LB_OSVERSION.Text = "OS Version :";
            this.LB_GUID.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_GUID.Location = new Point(14, 0x25);
            this.LB_GUID.Name = "LB_GUID";
            this.LB_GUID.Size = new Size(0xcf, 0x20);
            this.LB_GUID.Text = "GUID : ";
            this.PB_BATTERYLIFE.Location = new Point(13, 0xc0);
            this.PB_BATTERYLIFE.Name = "PB_BATTERYLIFE";
            this.PB_BATTERYLIFE.Size = new Size(0xcf, 20);
            this.PB_BATTERYLIFE.Value = 10;
            this.LB_BATTERYLIFE.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_BATTERYLIFE.Location = new Point(13, 0xad);
            this.LB_BATTERYLIFE.Name = "LB_BATTERYLIFE";
            this.LB_BATTERYLIFE.Size = new Size(0xcf, 0x10);
            this.LB_BATTERYLIFE.Text = "Battery Life : ";
            this.LB_BATTERYSTATUS.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_BATTERYSTATUS.Location = new Point(13, 0x9a);
            this.LB_BATTERYSTATUS.Name = "LB_BATTERYSTATUS";
            this.LB_BATTERYSTATUS.Size = new Size(0xcf, 0x10);
            this.LB_BATTERYSTATUS.Text = "Battery Status : ";
            this.LB_CPUCLOCK.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_CPUCLOCK.Location = new Point(13, 0x87);
            this.LB_CPUCLOCK.Name = "LB_CPUCLOCK";
            this.LB_CPUCLOCK.Size = new Size(0xcf, 0x10);
            this.LB_CPUCLOCK.Text = "CPU Clock : N/A";
            this.LB_BT.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_BT.Location = new Point(13, 0x75);
            this.LB_BT.Name = "LB_BT";
            this.LB_BT.Size = new Size(0xcf, 0x10);
            this.LB_BT.Text = "BT :";
            this.LB_WLAN.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_WLAN.Location = new Point(13, 0x63);
            this.LB_WLAN.Name = "LB_WLAN";
            this.LB_WLAN.Size = new Size(0xcf, 0x10);
            this.LB_WLAN.Text = "WLAN : ";
            this.LB_SERIAL.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.LB_SERIAL.Location = new Point(13, 4);
            this.LB_SERIAL.Name = "LB_SERIAL";
            this.LB_SERIAL.Size = new Size(0xcf, 0x21);
            this.LB_SERIAL.Text = "Serial Number : ";
            this.label2.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.label2.Location = new Point(3, 0x1c);
            this.label2.Name = "label2";
            this.label2.Size = new Size(0x7e, 0x10);
            this.label2.Text = "Status Information";
            base.AutoScaleDimensions = new SizeF(96f, 96f);
            base.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(240, 0x126);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.panel2);
            base.Controls.Add(this.label1);
            base.KeyPreview = true;
            this.MinimizeBox = false;
            base.Name = "FSTATUS";
            this.Text = "STATUS";
            base.KeyDown += new KeyEventHandler(this.FSTATUS_KeyDown_1);
            this.panel2.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        public FSTATUS()
        {
            // Must run first, because every following step writes into a label that only exists
            // after this call.
            this.InitializeComponent();
            this.m_System = new SystemNet();
            this.m_DeviceInfo = this.m_System.GetDeviceInfo();
            this.strSerial = this.m_System.GetSerialNumber();
            this.LB_SERIAL.Text = "Serial Number : " + this.strSerial;
            this.strGuid = this.m_System.GetGuid();
            // These seven models get the "GUID : " prefix. Every other model shows the same
            // GetGuid value as "UUID : ".
            if ((((this.m_DeviceInfo == MODEL_TYPE.MODEL_H20) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_H30)) || ((this.m_DeviceInfo == MODEL_TYPE.MODEL_H27) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_POS6102_MOBILE))) || (((this.m_DeviceInfo == MODEL_TYPE.MODEL_H12) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_H11F10)) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_POS6102C)))
            {
                this.LB_GUID.Text = "GUID : " + this.strGuid;
            }
            else
            {
                this.LB_GUID.Text = "UUID : " + this.strGuid;
            }
            this.strOSVersion = this.m_System.GetOSVersionInfo();
            this.LB_OSVERSION.Text = "OS Version : " + this.strOSVersion;
            if (this.m_System.GetWlan())
            {
                this.LB_WLAN.Text = "WLAN : ON";
            }
            else
            {
                this.LB_WLAN.Text = "WLAN : OFF";
            }
            // These five models show "BT : N/A" without calling GetBluetooth at all.
            if ((((this.m_DeviceInfo == MODEL_TYPE.MODEL_POS6102_MOBILE) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_H70)) || ((this.m_DeviceInfo == MODEL_TYPE.MODEL_POS6102C) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_H12))) || (this.m_DeviceInfo == MODEL_TYPE.MODEL_H40))
            {
                this.LB_BT.Text = "BT : N/A";
            }
            else if (this.m_System.GetBluetooth())
            {
                this.LB_BT.Text = "BT : ON";
            }
            else
            {
                this.LB_BT.Text = "BT : OFF";
            }
            // Models without a case here, such as H40, H70 or H11F10, keep the "CPU Clock : N/A"
            // text from InitializeComponent.
            switch (this.m_DeviceInfo)
            {
                case MODEL_TYPE.MODEL_H20:
                case MODEL_TYPE.MODEL_H27:
                    this.M3Sky_GetCpu();
                    break;

                case MODEL_TYPE.MODEL_H30:
                    this.M3Orange_GetCpu();
                    break;

                case MODEL_TYPE.MODEL_H12:
                    this.M3T_GetCpu();
                    break;

                case MODEL_TYPE.MODEL_POS6102C:
                    this.Pos_GetCpu();
                    break;

                case MODEL_TYPE.MODEL_H50:
                case MODEL_TYPE.MODEL_POS6302:
                    this.M3BLACK_GetCpu();
                    break;
            }
            // A true result is shown as AC power and false as battery power.
            if (this.m_System.GetBatteryState())
            {
                this.LB_BATTERYSTATUS.Text = "Power : AC Power";
            }
            else
            {
                this.LB_BATTERYSTATUS.Text = "Power : Battery Power";
            }
            // For H40 stBatteryLife is never assigned, so it keeps its default of 0 and the
            // progress bar below is set to 0.
            if (this.m_DeviceInfo == MODEL_TYPE.MODEL_H40)
            {
                this.strBattery = "Battery Life : NA";
            }
            else
            {
                this.stBatteryLife = this.m_System.GetBatteryLifePercent();
                this.strBattery = "Battery Life : " + this.stBatteryLife.ToString() + "%";
            }
            this.LB_BATTERYLIFE.Text = this.strBattery;
            // ProgressBar accepts only values between its Minimum and Maximum, 0 and 100 by
            // default. The percentage is passed as read, so a value outside that range makes the
            // control throw.
            this.PB_BATTERYLIFE.Value = this.stBatteryLife;
            // The buffer holds 255 characters, and that size is passed as uiParam (0xff). The
            // call's return value is ignored, so if it fails the buffer stays empty and no menu is
            // attached.
            StringBuilder pvParam = new StringBuilder(255);
            SystemParametersInfo(SPI_GETPLATFORMTYPE, 0xff, pvParam, false);
            // The text is trimmed before comparing, so padding in the returned string does not
            // matter. Only the "PocketPC" and "SmartPhone" platforms receive an empty MainMenu.
            if ((pvParam.ToString().Trim() == "PocketPC") || (pvParam.ToString().Trim() == "SmartPhone"))
            {
                MainMenu menu1 = new MainMenu();
                this.Menu = menu1;
            }
        }

        /// <summary>
        /// Maps the clock index 0 to 3 to 300, 600, 800 and 1000 MHz; for example, 2 gives
        /// "800MHz". Any other index falls through to 300MHz. The out value in nCpuClock is stored
        /// but not read here.
        /// </summary>
        public void M3BLACK_GetCpu()
        {
            this.nCurClock = this.m_System.GetCpuClock(out this.nCpuClock);
            switch (this.nCurClock)
            {
                case 0:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 300MHz";
                    return;

                case 1:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 600MHz";
                    return;

                case 2:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 800MHz";
                    return;

                case 3:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 1000MHz";
                    return;
            }
            this.LB_CPUCLOCK.Text = "CPU Clock : 300MHz";
        }

        /// <summary>
        /// Maps index 0 to 3 to 208, 416, 624 and 806 MHz. Any other index is shown as 208MHz.
        /// </summary>
        public void M3Orange_GetCpu()
        {
            this.nCurClock = this.m_System.GetCpuClock(out this.nCpuClock);
            switch (this.nCurClock)
            {
                case 0:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
                    return;

                case 1:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 416MHz";
                    return;

                case 2:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 624MHz";
                    return;

                case 3:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 806MHz";
                    return;
            }
            this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
        }

        /// <summary>
        /// The order runs the other way: index 0 is the fastest at 624MHz and 4 the slowest at
        /// 208MHz, so 1 gives 520MHz. Any index outside 0 to 4 is also shown as 208MHz.
        /// </summary>
        public void M3Sky_GetCpu()
        {
            this.nCurClock = this.m_System.GetCpuClock(out this.nCpuClock);
            switch (this.nCurClock)
            {
                case 4:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
                    return;

                case 3:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 312MHz";
                    return;

                case 2:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 416MHz";
                    return;

                case 1:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 520MHz";
                    return;

                case 0:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 624MHz";
                    return;
            }
            this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
        }

        /// <summary>
        /// Uses the same index-to-MHz table as M3Orange_GetCpu, with 0 to 3 giving 208 to 806 MHz
        /// and 208MHz for anything else.
        /// </summary>
        public void M3T_GetCpu()
        {
            this.nCurClock = this.m_System.GetCpuClock(out this.nCpuClock);
            switch (this.nCurClock)
            {
                case 0:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
                    return;

                case 1:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 416MHz";
                    return;

                case 2:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 624MHz";
                    return;

                case 3:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 806MHz";
                    return;
            }
            this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
        }

        /// <summary>
        /// Uses the same table as M3T_GetCpu; an unknown index is shown as 208MHz.
        /// </summary>
        public void Pos_GetCpu()
        {
            this.nCurClock = this.m_System.GetCpuClock(out this.nCpuClock);
            switch (this.nCurClock)
            {
                case 0:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
                    return;

                case 1:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 416MHz";
                    return;

                case 2:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 624MHz";
                    return;

                case 3:
                    this.LB_CPUCLOCK.Text = "CPU Clock : 806MHz";
                    return;
            }
            this.LB_CPUCLOCK.Text = "CPU Clock : 208MHz";
        }

        // Fields
        private const int SPI_GETPLATFORMTYPE = 0x101;
        private IContainer components;
        private Label label1;
        private Panel panel2;
        private Label LB_SERIAL;
        private Label label2;
        private SystemNet m_System;
        /// <summary>
        /// Public and set once in the constructor. Every model-dependent branch in this form reads
        /// it.
        /// </summary>
        public MODEL_TYPE m_DeviceInfo;
        private ProgressBar PB_BATTERYLIFE;
        private Label LB_BATTERYLIFE;
        private Label LB_BATTERYSTATUS;
        private Label LB_CPUCLOCK;
        private Label LB_BT;
        private Label LB_WLAN;
        private Label LB_GUID;
        /// <summary>
        /// Receives the out argument of GetCpuClock. No code in this file reads it.
        /// </summary>
        private IntPtr nCpuClock;
        private int nCurClock;
        private string strSerial;
        private string strOSVersion;
        private string strGuid;
        /// <summary>
        /// Stays 0 unless GetBatteryLifePercent is called, and it feeds both the battery text and
        /// the progress bar.
        /// </summary>
        private int stBatteryLife;
        private string strBattery;
        private Label LB_OSVERSION;
    }
}
