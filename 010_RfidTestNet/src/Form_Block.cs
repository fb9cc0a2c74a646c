/*
 * Runs a memory-access screen for an RFID reader through the RFIDCommon object passed in by the
 * caller: select a tag, read or write blocks by start block and count, or log in with a key. Each
 * button handler builds its request from the text boxes and calls the reader. It then judges the
 * reply text with CheckResult, reports in the status label, and plays the sound and vibration
 * modes on success. The key, key type, sector and Mifare flag are fields handed to Form_Login and
 * taken back from it. Readers whose radio type is not ISO 14443 A are held to one block.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Text;

using RFIDNet;

namespace RfidTestNet
{
    public class Form_Block : System.Windows.Forms.Form
    {
        private RFIDCommon             m_Rfid;
        /// <summary>
        /// Public so the owner can change the feedback played after a successful select, read or
        /// write; m_VibrationMode has no initializer and keeps the enum's default value until set.
        /// </summary>
        public  SOUND_MODE             m_SoundMode = SOUND_MODE.MODE_SONG3;
        public  SOUND_MODE             m_VibrationMode;
        
        /// <summary>
        /// Key settings kept between logins; they seed Form_Login and are replaced only when that
        /// dialog returns with m_bOK set.
        /// </summary>
        public  string                 m_strKeyType = "AA";//0xAA
        public  string                 m_strKeySector = "00";
        public  string                 m_strKey = "FFFFFFFFFFFF";

        public  bool                   m_bMifareUse = false;
        private RFID_TYPE              m_RfidType = RFID_TYPE.RF_ISO_14443_A;

        public Form_Block( RFIDCommon rfid )
        {
            // Controls must exist before InitControl, which overwrites the designer's placeholder
            // texts such as "textBox1".
            InitializeComponent();



            m_Rfid = rfid;
            // The count box is still enabled here, so InitControl writes "02" into it; the
            // radio-type check below may then lock it to "01".
            InitControl();


            m_RfidType = m_Rfid.GetRadioType();

            // Other radio types get a fixed count of "01", so Read and Write always take the
            // single-block path.
            if( m_RfidType != RFID_TYPE.RF_ISO_14443_A )
            {
                textBox_BlockCount.Enabled = false;
                label_Memory_BlockCount.Enabled = false;
                this.textBox_BlockCount.Text = "01";
            }
            if( DeviceFunc.IsCEDevice() )
            {
                mainMenu1.Dispose();
            }
        }
        private void InitControl()
        {
            label_Memory_Serial.Text = "";
            label_MemoryForm_Status.Text = "";
            textBox_StartBlock.Text = "01";
            textBox_BlockCount.Text = textBox_BlockCount.Enabled ? "02" : "01";
            textBox_Memory_Result.Text = "";
        }
        private void button_Memory_Select_Click(object sender, System.EventArgs e)
        {
            StringBuilder szSerial = new StringBuilder(512);
            // SelectTag fills szSerial with the tag serial on success; on failure the serial label
            // is emptied.
            if( m_Rfid.SelectTag( szSerial ) == true )
            {
                m_Rfid.SoundPlay( m_SoundMode );
                m_Rfid.SoundPlay( m_VibrationMode );
                label_Memory_Serial.Text = szSerial.ToString();
                label_MemoryForm_Status.Text = "Result: Read Success";
            }
            else
            {
                label_Memory_Serial.Text = "";
                label_MemoryForm_Status.Text = "Result: No tag in the field";
            }
        }

        private void button_Memory_Read_Click(object sender, System.EventArgs e)
        {
            // Only the length is checked: both values must be exactly two characters, e.g. "01" or
            // "0A", and their content is passed on as typed.
            if( (textBox_StartBlock.Text.Length != 2) || 
                (textBox_BlockCount.Text.Length != 2) )
            {
                label_MemoryForm_Status.Text = "Status: please Input correct value.";
                return;
            }

            StringBuilder szBuffer = new StringBuilder(1024);
            StringBuilder szErr = new StringBuilder(1024);

            // Exactly "01" uses the single-block call; any other two-character count, such as
            // "02", goes to ReadMultiBlock.
            if( textBox_BlockCount.Text == "01" )
            {
                m_Rfid.ReadBlock( textBox_StartBlock.Text, szBuffer );
            }
            else
            {
                m_Rfid.ReadMultiBlock( textBox_StartBlock.Text, textBox_BlockCount.Text, szBuffer );
            }

            // The read call's own return value is not used; CheckResult decides success from the
            // reply text and writes the error description into szErr.
            if( m_Rfid.CheckResult(szBuffer.ToString(), szErr) == true )
            {
                m_Rfid.SoundPlay( m_SoundMode );
                m_Rfid.SoundPlay( m_VibrationMode );
                label_MemoryForm_Status.Text = "Result: Read Success";
                textBox_Memory_Result.Text = szBuffer.ToString();
            }
            else
            {
                label_MemoryForm_Status.Text = "Result: "+szErr.ToString();
            }
        }

        private void button_Memory_Write_Click(object sender, System.EventArgs e)
        {
            if( (textBox_StartBlock.Text.Length != 2) || 
                (textBox_BlockCount.Text.Length != 2) )
            {
                label_MemoryForm_Status.Text = "please Input correct value.";
                return;
            }

            StringBuilder szBuffer = new StringBuilder(1024);
            StringBuilder szErr = new StringBuilder(1024);

            // The data to write comes from the result box. The single-block path overwrites that
            // box with the reader's reply before the check, so a failed single write leaves the
            // reply there, while a failed multi-block write leaves the typed data.
            if( textBox_BlockCount.Text == "01" )
            {
                m_Rfid.WriteBlock( textBox_StartBlock.Text, textBox_Memory_Result.Text, szBuffer );
                textBox_Memory_Result.Text = szBuffer.ToString();
            }
            else        
            {
                m_Rfid.WriteMultiBlock( textBox_StartBlock.Text, textBox_BlockCount.Text, textBox_Memory_Result.Text, szBuffer );
            }

            if( m_Rfid.CheckResult(szBuffer.ToString(), szErr) == true )
            {
                m_Rfid.SoundPlay( m_SoundMode );
                m_Rfid.SoundPlay( m_VibrationMode );
                label_MemoryForm_Status.Text = "Result: Write Success";
                textBox_Memory_Result.Text = szBuffer.ToString();
            }
            else 
            {
                label_MemoryForm_Status.Text = "Result: "+szErr.ToString();
            }
        }

        private void button_Memory_Login_Click(object sender, System.EventArgs e)
        {
            // The dialog gets the current key settings; changes come back only if the user
            // confirms (m_bOK).
            Form_Login Form_login = new Form_Login();
            Form_login.m_strKey = m_strKey;
            Form_login.m_RfidType = m_RfidType;
            Form_login.m_bMifareUse = m_bMifareUse;
            Form_login.m_strKeySector = m_strKeySector;
            Form_login.m_strKeyType = m_strKeyType;

            Form_login.ShowDialog();
            if( Form_login.m_bOK )
            {
                m_strKey = Form_login.m_strKey;
                m_bMifareUse = Form_login.m_bMifareUse;
                m_strKeySector = Form_login.m_strKeySector;
                m_strKeyType = Form_login.m_strKeyType;


                string strReturn;
                // Mifare login on an ISO 14443 A reader joins sector, key type and key, e.g.
                // defaults "00" + "AA" + the 12-character key give 16 characters; otherwise only
                // the key is sent.
                if(m_bMifareUse && m_RfidType == RFID_TYPE.RF_ISO_14443_A)
                {
                    strReturn = m_strKeySector + m_strKeyType + m_strKey;
                }
                else
                {
                    strReturn = m_strKey;
                }

                //RFID API 호출하는 곳
                string strNetResult = "";
                strNetResult = m_Rfid.LoginTag( strReturn );


                // A reply starting with 'L' or 'l' counts as success; anything else goes to
                // CheckResult only to get the error text.
                if( (strNetResult[0] == 'L') || (strNetResult[0] == 'l') )
                {
                    label_MemoryForm_Status.Text = "Result: Login success!";
                }
                else
                {
                    StringBuilder szerr = new StringBuilder(512);
                    m_Rfid.CheckResult( strNetResult, szerr );
                    label_MemoryForm_Status.Text = "Result: "+szerr.ToString();
                }
            }
            // Disposed on both outcomes, including a cancelled dialog.
            Form_login.Dispose();
        }

        private void button_Result_Clear_Click(object sender, System.EventArgs e)
        {
            // Clear resets the start block and count to "01" and "02" (a locked count stays "01"),
            // and empties the serial, status and data fields.
            InitControl();
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MainMenu mainMenu1;
        private System.Windows.Forms.Button button_Memory_Select;
        private System.Windows.Forms.Label label_Memory_Serial;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox_StartBlock;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox textBox_BlockCount;
        private System.Windows.Forms.Label label_Memory_BlockCount;
        private System.Windows.Forms.Button button_Memory_Login;
        private System.Windows.Forms.Button button_Memory_Write;
        private System.Windows.Forms.Button button_Result_Clear;
        private System.Windows.Forms.Button button_Memory_Read;
        private System.Windows.Forms.TextBox textBox_Memory_Result;
        private System.Windows.Forms.Label label_MemoryForm_Status;
        private System.Windows.Forms.Label label_Memory_Title;

        protected override void Dispose( bool disposing )
        {
            if( disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
        {
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.button_Memory_Select = new System.Windows.Forms.Button();
            this.label_Memory_Serial = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox_StartBlock = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.button_Memory_Login = new System.Windows.Forms.Button();
            this.button_Memory_Write = new System.Windows.Forms.Button();
            this.button_Result_Clear = new System.Windows.Forms.Button();
            this.button_Memory_Read = new System.Windows.Forms.Button();
            this.textBox_BlockCount = new System.Windows.Forms.TextBox();
            this.label_Memory_BlockCount = new System.Windows.Forms.Label();
            this.textBox_Memory_Result = new System.Windows.Forms.TextBox();
            this.label_MemoryForm_Status = new System.Windows.Forms.Label();
            this.label_Memory_Title = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // button_Memory_Select
            // 
            this.button_Memory_Select.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Memory_Select.Location = new System.Drawing.Point(3, 12);
            this.button_Memory_Select.Name = "button_Memory_Select";
            this.button_Memory_Select.Size = new System.Drawing.Size(58, 23);
            this.button_Memory_Select.TabIndex = 0;
            this.button_Memory_Select.Text = "Tag Select";
            this.button_Memory_Select.Click += new System.EventHandler(this.button_Memory_Select_Click);
            // 
            // label_Memory_Serial
            // 
            this.label_Memory_Serial.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label_Memory_Serial.Location = new System.Drawing.Point(67, 13);
            this.label_Memory_Serial.Name = "label_Memory_Serial";
            this.label_Memory_Serial.Size = new System.Drawing.Size(164, 22);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label1.Location = new System.Drawing.Point(8, 50);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(58, 18);
            this.label1.Text = "Start Block";
            // 
            // textBox_StartBlock
            // 
            this.textBox_StartBlock.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_StartBlock.Location = new System.Drawing.Point(78, 50);
            this.textBox_StartBlock.Name = "textBox_StartBlock";
            this.textBox_StartBlock.Size = new System.Drawing.Size(36, 19);
            this.textBox_StartBlock.TabIndex = 3;
            this.textBox_StartBlock.Text = "textBox1";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Info;
            this.panel1.Controls.Add(this.button_Memory_Login);
            this.panel1.Controls.Add(this.button_Memory_Write);
            this.panel1.Controls.Add(this.button_Result_Clear);
            this.panel1.Controls.Add(this.button_Memory_Read);
            this.panel1.Controls.Add(this.textBox_BlockCount);
            this.panel1.Controls.Add(this.label_Memory_BlockCount);
            this.panel1.Controls.Add(this.textBox_StartBlock);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.label_Memory_Serial);
            this.panel1.Controls.Add(this.button_Memory_Select);
            this.panel1.Location = new System.Drawing.Point(3, 28);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(234, 114);
            // 
            // button_Memory_Login
            // 
            this.button_Memory_Login.Location = new System.Drawing.Point(176, 75);
            this.button_Memory_Login.Name = "button_Memory_Login";
            this.button_Memory_Login.Size = new System.Drawing.Size(50, 28);
            this.button_Memory_Login.TabIndex = 10;
            this.button_Memory_Login.Text = "Login";
            this.button_Memory_Login.Click += new System.EventHandler(this.button_Memory_Login_Click);
            // 
            // button_Memory_Write
            // 
            this.button_Memory_Write.Location = new System.Drawing.Point(59, 75);
            this.button_Memory_Write.Name = "button_Memory_Write";
            this.button_Memory_Write.Size = new System.Drawing.Size(50, 28);
            this.button_Memory_Write.TabIndex = 8;
            this.button_Memory_Write.Text = "Write";
            this.button_Memory_Write.Click += new System.EventHandler(this.button_Memory_Write_Click);
            // 
            // button_Result_Clear
            // 
            this.button_Result_Clear.Location = new System.Drawing.Point(115, 75);
            this.button_Result_Clear.Name = "button_Result_Clear";
            this.button_Result_Clear.Size = new System.Drawing.Size(55, 28);
            this.button_Result_Clear.TabIndex = 9;
            this.button_Result_Clear.Text = "Clear";
            this.button_Result_Clear.Click += new System.EventHandler(this.button_Result_Clear_Click);
            // 
            // button_Memory_Read
            // 
            this.button_Memory_Read.Location = new System.Drawing.Point(3, 75);
            this.button_Memory_Read.Name = "button_Memory_Read";
            this.button_Memory_Read.Size = new System.Drawing.Size(50, 28);
            this.button_Memory_Read.TabIndex = 7;
            this.button_Memory_Read.Text = "Read";
            this.button_Memory_Read.Click += new System.EventHandler(this.button_Memory_Read_Click);
            // 
            // textBox_BlockCount
            // 
            this.textBox_BlockCount.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_BlockCount.Location = new System.Drawing.Point(190, 50);
            this.textBox_BlockCount.Name = "textBox_BlockCount";
            this.textBox_BlockCount.Size = new System.Drawing.Size(36, 19);
            this.textBox_BlockCount.TabIndex = 5;
            this.textBox_BlockCount.Text = "textBox1";
            // 
            // label_Memory_BlockCount
            // 
            this.label_Memory_BlockCount.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label_Memory_BlockCount.Location = new System.Drawing.Point(120, 50);
            this.label_Memory_BlockCount.Name = "label_Memory_BlockCount";
            this.label_Memory_BlockCount.Size = new System.Drawing.Size(64, 18);
            this.label_Memory_BlockCount.Text = "Block Count";
            // 
            // textBox_Memory_Result
            // 
            this.textBox_Memory_Result.Location = new System.Drawing.Point(3, 148);
            this.textBox_Memory_Result.Multiline = true;
            this.textBox_Memory_Result.Name = "textBox_Memory_Result";
            this.textBox_Memory_Result.Size = new System.Drawing.Size(234, 77);
            this.textBox_Memory_Result.TabIndex = 5;
            this.textBox_Memory_Result.Text = "textBox1";
            // 
            // label_MemoryForm_Status
            // 
            this.label_MemoryForm_Status.Location = new System.Drawing.Point(3, 228);
            this.label_MemoryForm_Status.Name = "label_MemoryForm_Status";
            this.label_MemoryForm_Status.Size = new System.Drawing.Size(234, 23);
            this.label_MemoryForm_Status.Text = "label3";
            // 
            // label_Memory_Title
            // 
            this.label_Memory_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
            this.label_Memory_Title.Location = new System.Drawing.Point(0, 0);
            this.label_Memory_Title.Name = "label_Memory_Title";
            this.label_Memory_Title.Size = new System.Drawing.Size(240, 25);
            this.label_Memory_Title.Text = "Memory Access";
            this.label_Memory_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // Form_Block
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.label_Memory_Title);
            this.Controls.Add(this.label_MemoryForm_Status);
            this.Controls.Add(this.textBox_Memory_Result);
            this.Controls.Add(this.panel1);
            this.Menu = this.mainMenu1;
            this.Name = "Form_Block";
            this.Text = "Memory";
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
