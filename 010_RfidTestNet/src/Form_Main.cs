/*
 * Main menu window of the RFID demo. It creates one RFIDCommon, opens the reader on Load, and
 * hands that same object to each child dialog it shows. Sound and vibration modes are kept here
 * and copied into each dialog before ShowDialog. Only the Option dialog's values are taken back,
 * and only when its m_bOK is true. After each dialog closes, UpdateInformation rebuilds the
 * version and type text from the reader, and closing the window calls PowerSupply(false).
 */
namespace RfidTestNet {
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Text;

    public class Form_Main : System.Windows.Forms.Form {
        private System.Windows.Forms.MainMenu mainMenu;
        private System.Windows.Forms.MenuItem menuItem_Close;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label_Inform;
        private System.Windows.Forms.Label label_Info_Title;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button button_Continuous;
        private System.Windows.Forms.Button button_Memory;
        private System.Windows.Forms.Button button_PayPass;
        private System.Windows.Forms.Button button_TagIt;
        private System.Windows.Forms.Button button_Option;
        private System.Windows.Forms.Button button_Antenna;

        /// <summary>
        /// Passed to every dialog, and changed only by an accepted Option dialog.
        /// </summary>
        private RFIDNet.SOUND_MODE m_SoundMode = RFIDNet.SOUND_MODE.SOUND_SUCCESS;
        private RFIDNet.SOUND_MODE m_VibrationMode = RFIDNet.SOUND_MODE.SOUND_RFID_DETECT;

        private RFIDNet.RFIDCommon RfidCommon;
        /// <summary>
        /// Reader type returned by Open on Load. It is shown in the info text and passed to the
        /// Option dialog.
        /// </summary>
        private RFIDNet.RFID_TYPE m_Type;
        /// <summary>
        /// Starts false, matching the designer's "Antenna OFF" caption; button_Antenna_Click flips
        /// the flag and the caption together.
        /// </summary>
        private bool m_bAntenna;

        protected override void Dispose( bool disposing ) {
            if( disposing ) {
                if( components != null ) {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.mainMenu = new System.Windows.Forms.MainMenu();
            this.menuItem_Close = new System.Windows.Forms.MenuItem();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label_Inform = new System.Windows.Forms.Label();
            this.label_Info_Title = new System.Windows.Forms.Label();
            this.button_Continuous = new System.Windows.Forms.Button();
            this.button_Memory = new System.Windows.Forms.Button();
            this.button_PayPass = new System.Windows.Forms.Button();
            this.button_TagIt = new System.Windows.Forms.Button();
            this.button_Option = new System.Windows.Forms.Button();
            this.button_Antenna = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu
            // 
            this.mainMenu.MenuItems.Add(this.menuItem_Close);
            // 
            // menuItem_Close
            // 
            this.menuItem_Close.Text = "Close";
            this.menuItem_Close.Click += new System.EventHandler(this.menuItem_Close_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.label_Inform);
            this.panel1.Location = new System.Drawing.Point(15, 28);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(207, 127);
            // 
            // label_Inform
            // 
            this.label_Inform.Location = new System.Drawing.Point(3, 5);
            this.label_Inform.Name = "label_Inform";
            this.label_Inform.Size = new System.Drawing.Size(201, 122);
            // 
            // label_Info_Title
            // 
            this.label_Info_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
            this.label_Info_Title.Location = new System.Drawing.Point(0, 0);
            this.label_Info_Title.Name = "label_Info_Title";
            this.label_Info_Title.Size = new System.Drawing.Size(240, 25);
            this.label_Info_Title.Text = "RFID DEMO";
            this.label_Info_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // button_Continuous
            // 
            this.button_Continuous.Location = new System.Drawing.Point(15, 161);
            this.button_Continuous.Name = "button_Continuous";
            this.button_Continuous.Size = new System.Drawing.Size(104, 24);
            this.button_Continuous.TabIndex = 2;
            this.button_Continuous.Text = "Continuous";
            this.button_Continuous.Click += new System.EventHandler(this.button_Continuous_Click);
            // 
            // button_Memory
            // 
            this.button_Memory.Location = new System.Drawing.Point(119, 161);
            this.button_Memory.Name = "button_Memory";
            this.button_Memory.Size = new System.Drawing.Size(103, 24);
            this.button_Memory.TabIndex = 3;
            this.button_Memory.Text = "Memory";
            this.button_Memory.Click += new System.EventHandler(this.button_Memory_Click);
            // 
            // button_PayPass
            // 
            this.button_PayPass.Location = new System.Drawing.Point(119, 185);
            this.button_PayPass.Name = "button_PayPass";
            this.button_PayPass.Size = new System.Drawing.Size(103, 24);
            this.button_PayPass.TabIndex = 5;
            this.button_PayPass.Text = "PayPass";
            this.button_PayPass.Click += new System.EventHandler(this.button_PayPass_Click);
            // 
            // button_TagIt
            // 
            this.button_TagIt.Location = new System.Drawing.Point(15, 185);
            this.button_TagIt.Name = "button_TagIt";
            this.button_TagIt.Size = new System.Drawing.Size(104, 24);
            this.button_TagIt.TabIndex = 4;
            this.button_TagIt.Text = "TagIt";
            this.button_TagIt.Click += new System.EventHandler(this.button_TagIt_Click);
            // 
            // button_Option
            // 
            this.button_Option.Location = new System.Drawing.Point(15, 209);
            this.button_Option.Name = "button_Option";
            this.button_Option.Size = new System.Drawing.Size(104, 24);
            this.button_Option.TabIndex = 6;
            this.button_Option.Text = "Option";
            this.button_Option.Click += new System.EventHandler(this.button_Option_Click);
            // 
            // button_Antenna
            // 
            this.button_Antenna.Location = new System.Drawing.Point(119, 209);
            this.button_Antenna.Name = "button_Antenna";
            this.button_Antenna.Size = new System.Drawing.Size(104, 24);
            this.button_Antenna.TabIndex = 9;
            this.button_Antenna.Text = "Antenna OFF";
            this.button_Antenna.Visible = false;
            this.button_Antenna.Click += new System.EventHandler(this.button_Antenna_Click);
            // 
            // Form_Main
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.button_Antenna);
            this.Controls.Add(this.button_Option);
            this.Controls.Add(this.button_PayPass);
            this.Controls.Add(this.button_TagIt);
            this.Controls.Add(this.button_Memory);
            this.Controls.Add(this.button_Continuous);
            this.Controls.Add(this.label_Info_Title);
            this.Controls.Add(this.panel1);
            this.KeyPreview = true;
            this.Menu = this.mainMenu;
            this.MinimizeBox = false;
            this.Name = "Form_Main";
            this.Text = "RFID";
            this.Load += new System.EventHandler(this.Form_Main_Load);
            this.Closed += new System.EventHandler(this.Form_Main_Closed);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        public Form_Main() {
            InitializeComponent();
            // The reader object is created here but opened only in Form_Main_Load.
            RfidCommon = new RFIDNet.RFIDCommon();
        }

        private void Form_Main_Load(object sender, System.EventArgs e) {
            m_Type = RfidCommon.Open();
            UpdateInformation();

            if (DeviceFunc.IsCEDevice()) {
                // remove default menu if platform is CE
                this.mainMenu.Dispose();
            }
        }

        private void UpdateInformation()
        {
            // Each builder is an output buffer of capacity 260 that the RfidCommon calls below
            // fill in.
            StringBuilder Fw = new StringBuilder(260);
            StringBuilder dll = new StringBuilder(260);
            StringBuilder rfidDll = new StringBuilder(260);
            StringBuilder rfidNetDll = new StringBuilder(260);
            StringBuilder Type = new StringBuilder(260);

            RfidCommon.GetVersion2(Fw, dll, rfidDll, rfidNetDll);
            RfidCommon.GetTagTypeToString(Type);

            string RfidInform = "RFID FW: " + Fw.ToString() +
                "\nRFID Reader Dll: " + dll.ToString() +
                "\nRFID Dll: " + rfidDll.ToString() +
                "\nRFIDNet Dll: " + rfidNetDll.ToString() +
                "\nRFID Type: " + m_Type.ToString() +
                "\nTag Type: " + Type.ToString();

            this.label_Inform.Text = RfidInform;
        }

        private void Form_Main_Closed(object sender, System.EventArgs e) {
            // Switches reader power off when the main window has closed.
            RfidCommon.PowerSupply(false);
        }

        private void menuItem_Close_Click(object sender, System.EventArgs e) {
            this.Close();
        }

        private void button_Continuous_Click(object sender, System.EventArgs e) {
            Form_Continuous form1 = new Form_Continuous(RfidCommon);
            form1.m_SoundMode = this.m_SoundMode;
            form1.m_VibrationMode = this.m_VibrationMode;
            form1.ShowDialog();

            // Runs after the modal dialog returns, so the info text is read again from the shared
            // RfidCommon.
            UpdateInformation();
        }

        private void button_Memory_Click(object sender, System.EventArgs e) {
            Form_Block form1 = new Form_Block(RfidCommon);
            form1.m_SoundMode = this.m_SoundMode;
            form1.m_VibrationMode = this.m_VibrationMode;
            form1.ShowDialog();

            UpdateInformation();
        }

        private void button_TagIt_Click(object sender, System.EventArgs e) {
            Form_TagIt form1 = new Form_TagIt(RfidCommon);
            form1.m_SoundMode = this.m_SoundMode;
            form1.m_VibrationMode = this.m_VibrationMode;
            form1.ShowDialog();

            UpdateInformation();
        }

        private void button_PayPass_Click(object sender, System.EventArgs e) {
            Form_PayPass form1 = new Form_PayPass(RfidCommon);
            form1.m_SoundMode = this.m_SoundMode;
            form1.m_VibrationMode = this.m_VibrationMode;
            form1.ShowDialog();

            UpdateInformation();
        }

        private void button_Option_Click(object sender, System.EventArgs e) {
            Form_Option form1 = new Form_Option(RfidCommon);
            form1.m_SoundMode = this.m_SoundMode;
            form1.m_VibrationMode = this.m_VibrationMode;
            form1.m_RfidType = this.m_Type;
            form1.ShowDialog();

            // If the Option dialog closes with m_bOK false, the modes stay unchanged.
            if (form1.m_bOK) {
                this.m_SoundMode = form1.m_SoundMode;
                this.m_VibrationMode = form1.m_VibrationMode;
            }

            UpdateInformation();
        }

        private void button_Antenna_Click(object sender, System.EventArgs e) {
            if (m_bAntenna == true)  // Antenna On state
            {
                this.m_bAntenna = false;
                RfidCommon.SetAntenna(false);
                this.button_Antenna.Text = "Antenna OFF";
            } else {
                this.m_bAntenna = true;
                RfidCommon.SetAntenna(true);
                this.button_Antenna.Text = "Antenna ON";
            }
        }
    }
}
