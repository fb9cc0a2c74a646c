/*
 * Dialog that collects a login key and, for a 13.56 MHz reader type, an optional Mifare sector and
 * key type, then copies them into public fields. The opener sets m_RfidType, m_bMifareUse and the
 * m_str fields before showing it, and Load copies them into the controls. UseMifare enables or
 * disables the Mifare controls from the reader type and the checkbox. OK runs LoginOK, which
 * checks the sector length and writes the controls back into the fields before closing. Cancel
 * marks m_bOK false and closes.
 */
namespace RfidTestNet {
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    public class Form_Login : System.Windows.Forms.Form {
        private System.Windows.Forms.MainMenu mainMenu1;
        private System.Windows.Forms.MenuItem menuItem_OK;
        private System.Windows.Forms.MenuItem menuItem_Cancel;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.TextBox textBox_LoginKey;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label_Mifare_Title;
        private System.Windows.Forms.ComboBox comboBox_Mifare_Type;
        private System.Windows.Forms.Label label_Mifare_Type;
        private System.Windows.Forms.TextBox textBox_Mifare_Sector;
        private System.Windows.Forms.Label label_Mifare_Sector;
        private System.Windows.Forms.CheckBox checkBox_Use_Mifare;
        private System.Windows.Forms.Label label_Result;
        private System.Windows.Forms.Label label_Info_Title;

        /// <summary>
        /// Whether the sector and key type are taken from the form. Load reads it to set the
        /// checkbox, and it is updated whenever the checkbox changes.
        /// </summary>
        public bool m_bMifareUse;
        private System.Windows.Forms.Button button_Login;

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Decides which Mifare controls UseMifare enables. With RFID_125KHZ all of them are
        /// disabled, the checkbox included.
        /// </summary>
        public RFIDNet.RFID_TYPE m_RfidType = RFIDNet.RFID_TYPE.RFID_13_56MHZ;
        public string m_strKeyType = "AA";
        public string m_strKeySector = "00";
        public string m_strKey = "FFFFFFFFFFFF";
        /// <summary>
        /// Starts true and is set true again by a successful LoginOK; only Cancel sets it false.
        /// </summary>
        public bool m_bOK = true;

        public Form_Login() {
            //
            // Required for Windows Form Designer support
            //
            this.InitializeComponent();
        }

        private void Form_Login_Load(object sender, System.EventArgs e) {
            // Setting Checked raises CheckStateChanged only when the state really changes.
            // UseMifare is therefore also called directly, so the control states are applied when
            // the value equals the unchecked default.
            this.checkBox_Use_Mifare.Checked = m_bMifareUse;
            this.UseMifare(m_bMifareUse);

            // The items are added here and not in the designer, so the loop below can match only
            // "AA" or "BB".
            this.comboBox_Mifare_Type.Items.Insert(0, "AA");
            this.comboBox_Mifare_Type.Items.Insert(1, "BB");
            this.comboBox_Mifare_Type.SelectedIndex = 0;

            this.textBox_LoginKey.Text = this.m_strKey;
            this.textBox_Mifare_Sector.Text = this.m_strKeySector;

            // Selects the item equal to m_strKeyType. For "BB" index 1 is chosen; any other value
            // keeps "AA" at index 0.
            for (int i = 0; i < 2; i++)
            {
                if (this.m_strKeyType == this.comboBox_Mifare_Type.Items[i].ToString())
                {
                    this.comboBox_Mifare_Type.SelectedIndex = i;
                }
            }

            if (DeviceFunc.IsCEDevice()) {
                // remove default menu if platform is CE
                this.mainMenu1.Dispose();
                // With the menu gone, this button is the only way to submit. It stores the fields
                // through LoginOK but does not close the form.
                this.button_Login.Visible = true;
            }
        }

        private void checkBox_Use_Mifare_CheckStateChanged(object sender, System.EventArgs e)
        {
            m_bMifareUse = checkBox_Use_Mifare.Checked;
            UseMifare(m_bMifareUse);
        }

        private bool LoginOK()
        {
            // The sector is checked even when Mifare is off. On failure this returns false before
            // any field or m_bOK changes.
            if (textBox_Mifare_Sector.Text.Length != 2) {
                label_Result.Text = "Input correct sector number";
                return false;
            }

            this.m_bOK = true;
     
            // Sector and key type are stored only when Mifare is used; otherwise the previous
            // m_strKeySector and m_strKeyType stay. The key below is taken in both cases.
            if (m_bMifareUse)
            {
                this.m_strKeySector = textBox_Mifare_Sector.Text;
                m_strKeyType = comboBox_Mifare_Type.SelectedItem.ToString();
            }

            this.m_strKey = this.textBox_LoginKey.Text;
            return true;
        }

        private void button_Login_Click(object sender, System.EventArgs e)
        {
            LoginOK();
        }

        private void menuItem_OK_Click(object sender, System.EventArgs e) {
            // On a wrong sector the form stays open and shows the error.
            if (LoginOK()) {
                this.Close();
            }
        }

        private void menuItem_Cancel_Click(object sender, System.EventArgs e) {
            // Only m_bOK changes on Cancel; the m_str fields keep their values.
            this.m_bOK = false;

            this.Close();
        }

        /// <summary>
        /// Enables the Mifare controls by reader type. For 125 kHz it disables all of them and
        /// returns. For 13.56 MHz it enables the checkbox and title and switches sector and type
        /// with bUse. Any other type leaves every state unchanged.
        /// </summary>
        private void UseMifare(bool bUse)
        {
            if (m_RfidType == RFIDNet.RFID_TYPE.RFID_125KHZ)
            {
                label_Mifare_Sector.Enabled = false;
                label_Mifare_Title.Enabled = false;
                label_Mifare_Type.Enabled = false;
                comboBox_Mifare_Type.Enabled = false;
                checkBox_Use_Mifare.Enabled = false;
                textBox_Mifare_Sector.Enabled = false;
                return;
            }
            else if (m_RfidType == RFIDNet.RFID_TYPE.RFID_13_56MHZ)
            {
                checkBox_Use_Mifare.Enabled = true;
                label_Mifare_Title.Enabled = true;

                if(bUse)
                {
                    label_Mifare_Sector.Enabled = true;
                    label_Mifare_Type.Enabled = true;
                    comboBox_Mifare_Type.Enabled = true;
                    textBox_Mifare_Sector.Enabled = true;
                }
                else
                {
                    label_Mifare_Sector.Enabled = false;
                    label_Mifare_Type.Enabled = false;
                    comboBox_Mifare_Type.Enabled = false;
                    textBox_Mifare_Sector.Enabled = false;
                }
            }
        }

        protected override void Dispose( bool disposing ) {
            if( disposing ) {
                if (components != null) {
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
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.menuItem_OK = new System.Windows.Forms.MenuItem();
            this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
            this.panel1 = new System.Windows.Forms.Panel();
            this.textBox_LoginKey = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.comboBox_Mifare_Type = new System.Windows.Forms.ComboBox();
            this.label_Mifare_Type = new System.Windows.Forms.Label();
            this.textBox_Mifare_Sector = new System.Windows.Forms.TextBox();
            this.label_Mifare_Sector = new System.Windows.Forms.Label();
            this.checkBox_Use_Mifare = new System.Windows.Forms.CheckBox();
            this.label_Mifare_Title = new System.Windows.Forms.Label();
            this.label_Result = new System.Windows.Forms.Label();
            this.label_Info_Title = new System.Windows.Forms.Label();
            this.button_Login = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu1
            // 
            this.mainMenu1.MenuItems.Add(this.menuItem_OK);
            this.mainMenu1.MenuItems.Add(this.menuItem_Cancel);
            // 
            // menuItem_OK
            // 
            this.menuItem_OK.Text = "OK";
            this.menuItem_OK.Click += new System.EventHandler(this.menuItem_OK_Click);
            // 
            // menuItem_Cancel
            // 
            this.menuItem_Cancel.Text = "Cancel";
            this.menuItem_Cancel.Click += new System.EventHandler(this.menuItem_Cancel_Click);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Info;
            this.panel1.Controls.Add(this.textBox_LoginKey);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(3, 30);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(232, 55);
            // 
            // textBox_LoginKey
            // 
            this.textBox_LoginKey.Location = new System.Drawing.Point(3, 25);
            this.textBox_LoginKey.Name = "textBox_LoginKey";
            this.textBox_LoginKey.Size = new System.Drawing.Size(226, 21);
            this.textBox_LoginKey.TabIndex = 1;
            this.textBox_LoginKey.Text = "textBox1";
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(3, 5);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(100, 17);
            this.label1.Text = "Login Key";
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.SystemColors.Info;
            this.panel2.Controls.Add(this.comboBox_Mifare_Type);
            this.panel2.Controls.Add(this.label_Mifare_Type);
            this.panel2.Controls.Add(this.textBox_Mifare_Sector);
            this.panel2.Controls.Add(this.label_Mifare_Sector);
            this.panel2.Controls.Add(this.checkBox_Use_Mifare);
            this.panel2.Controls.Add(this.label_Mifare_Title);
            this.panel2.Location = new System.Drawing.Point(3, 99);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(232, 80);
            // 
            // comboBox_Mifare_Type
            // 
            this.comboBox_Mifare_Type.Location = new System.Drawing.Point(170, 47);
            this.comboBox_Mifare_Type.Name = "comboBox_Mifare_Type";
            this.comboBox_Mifare_Type.Size = new System.Drawing.Size(53, 22);
            this.comboBox_Mifare_Type.TabIndex = 10;
            // 
            // label_Mifare_Type
            // 
            this.label_Mifare_Type.Location = new System.Drawing.Point(127, 47);
            this.label_Mifare_Type.Name = "label_Mifare_Type";
            this.label_Mifare_Type.Size = new System.Drawing.Size(37, 17);
            this.label_Mifare_Type.Text = "Type";
            // 
            // textBox_Mifare_Sector
            // 
            this.textBox_Mifare_Sector.Location = new System.Drawing.Point(51, 47);
            this.textBox_Mifare_Sector.Name = "textBox_Mifare_Sector";
            this.textBox_Mifare_Sector.Size = new System.Drawing.Size(41, 21);
            this.textBox_Mifare_Sector.TabIndex = 7;
            this.textBox_Mifare_Sector.Text = "textBox2";
            // 
            // label_Mifare_Sector
            // 
            this.label_Mifare_Sector.Location = new System.Drawing.Point(3, 47);
            this.label_Mifare_Sector.Name = "label_Mifare_Sector";
            this.label_Mifare_Sector.Size = new System.Drawing.Size(42, 17);
            this.label_Mifare_Sector.Text = "Sector";
            // 
            // checkBox_Use_Mifare
            // 
            this.checkBox_Use_Mifare.Location = new System.Drawing.Point(3, 24);
            this.checkBox_Use_Mifare.Name = "checkBox_Use_Mifare";
            this.checkBox_Use_Mifare.Size = new System.Drawing.Size(148, 20);
            this.checkBox_Use_Mifare.TabIndex = 4;
            this.checkBox_Use_Mifare.Text = "Use Mifare";
            this.checkBox_Use_Mifare.CheckStateChanged += new System.EventHandler(this.checkBox_Use_Mifare_CheckStateChanged);
            // 
            // label_Mifare_Title
            // 
            this.label_Mifare_Title.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label_Mifare_Title.Location = new System.Drawing.Point(3, 4);
            this.label_Mifare_Title.Name = "label_Mifare_Title";
            this.label_Mifare_Title.Size = new System.Drawing.Size(100, 17);
            this.label_Mifare_Title.Text = "Mifare Login";
            // 
            // label_Result
            // 
            this.label_Result.Location = new System.Drawing.Point(6, 186);
            this.label_Result.Name = "label_Result";
            this.label_Result.Size = new System.Drawing.Size(220, 20);
            // 
            // label_Info_Title
            // 
            this.label_Info_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
            this.label_Info_Title.Location = new System.Drawing.Point(0, 2);
            this.label_Info_Title.Name = "label_Info_Title";
            this.label_Info_Title.Size = new System.Drawing.Size(240, 25);
            this.label_Info_Title.Text = "Memory Login";
            this.label_Info_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // button_Login
            // 
            this.button_Login.Location = new System.Drawing.Point(160, 185);
            this.button_Login.Name = "button_Login";
            this.button_Login.Size = new System.Drawing.Size(72, 20);
            this.button_Login.TabIndex = 4;
            this.button_Login.Text = "Login";
            this.button_Login.Visible = false;
            this.button_Login.Click += new System.EventHandler(this.button_Login_Click);
            // 
            // Form_Login
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.button_Login);
            this.Controls.Add(this.label_Info_Title);
            this.Controls.Add(this.label_Result);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Menu = this.mainMenu1;
            this.Name = "Form_Login";
            this.Text = "Login";
            this.Load += new System.EventHandler(this.Form_Login_Load);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
