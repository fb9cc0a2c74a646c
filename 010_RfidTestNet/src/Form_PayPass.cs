/*
 * Runs a test screen that sets the reader's tag type to the one the status line names
 * ISO_14443_TYPE_B and then works with tags through the shared RFIDCommon object. It can select a
 * tag, or send a user-entered APDU wrapped in a short frame. Each handler first sends a command
 * and then collects the reply with GetData, so the send and the read must stay paired in that
 * order. One pair of radio buttons fills the APDU box with sample hex strings; another picks the
 * toggle value placed in the frame.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using RFIDNet;

namespace RfidTestNet
{
    public class Form_PayPass : Form
    {
        private RFIDCommon RfidCommon;
        public SOUND_MODE m_VibrationMode;

        public Form_PayPass( RFIDCommon rfid )
        {
            InitializeComponent();

            RfidCommon = rfid;
            RfidCommon.SetTagType(1);
            label_Status.Text = "Result: TagType - ISO_14443_TYPE_B";

            if( DeviceFunc.IsCEDevice() )
            {
                mainMenu_PayPass.Dispose();
            }
        }
        public SOUND_MODE m_SoundMode = SOUND_MODE.MODE_SONG3;
        
        #region Methods for PDA application

        /// <summary>
        /// Close this form.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void menuItem_Close_Click(object sender, EventArgs e)
        {
            this.Close();

        }

        /// <summary>
        /// Select tag
        /// if success, display tag serial
        /// else, display message
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_Select_Click(object sender, EventArgs e)
        {
            
            StringBuilder szSerial = new StringBuilder();
            // The "s" command is sent first and GetData then collects the reply into szSerial; on
            // failure label_Serial keeps the serial it showed before.
            RfidCommon.SendCommand("s", "");

            if (RfidCommon.GetData( szSerial ) == true)
            {
                label_Serial.Text = szSerial.ToString();
                label_Status.Text = "Result: Read Success.";
            }
            else
            {
                label_Status.Text = "Result: No Tag In The Field.";
            }

        }

        /// <summary>
        /// Send APDU to tag
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_Send_Click(object sender, EventArgs e)
        {
            /// 프로토콜 설정하여 명령어 보냄
            /// 000F ->Toggle02h   
            /// 000F ->Toggle03h
            /// 000F ->Toggle00h 
                     
            string strBuffer    = string.Empty;
            string strToggle    = string.Empty;

            // The designer checks 02h at start, so "02" is used until 03h is chosen.
            if( radioButton_Toggle02h.Checked )
            {
                strToggle = "02";
            }
            else if(radioButton_Toggle03h.Checked )
            {
                strToggle = "03";
            }
            else
            {
                strToggle = "00";
            }
            //프로틀 콜 길기
            int nBufferLength   = (strToggle + textBox_APDU.Text).Length/2;
            
            // The leading length counts the bytes of toggle plus APDU at two hex characters per
            // byte, rounded down for odd input: toggle "02" with APDU "AABB" gives 6 characters, 3
            // bytes, and the frame "030F02AABB".
            strBuffer = string.Format("{0:X2}0F{1}{2}",nBufferLength,strToggle,textBox_APDU.Text);

            RfidCommon.SendTransferCommand( strBuffer );
            
            StringBuilder    szBuffer = new StringBuilder(1024);
            StringBuilder    szErr = new StringBuilder(1024);
            
            // GetData's return value is not used; CheckResult on the reply decides, and on failure
            // the fixed no-tag message is shown while textBox_Result keeps its earlier content.
            RfidCommon.GetData( szBuffer );
            if(RfidCommon.CheckResult(szBuffer.ToString(), szErr) == true)
            {
                textBox_Result.Text = szBuffer.ToString();
                label_Status.Text = "Result: Send APDU Success.";
            }
            else
            {
                label_Status.Text = "Result: No Tag In The Field.";
            }
        }

        /// <summary>
        /// APDU sample select
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void radioButton_Apdu_CheckedChanged(object sender, EventArgs e)
        {
            // Both sample buttons share this handler, which also fires when a button is unchecked;
            // only the one now checked writes its sample, replacing anything typed. Neither is
            // checked at start, so the APDU box begins empty.
            if( radioButton_Apdu_Select.Checked )
            {
                textBox_APDU.Text = "00A4040007A000000004101000";
            }
            else if(radioButton_Apdu_Read.Checked )
            {
                textBox_APDU.Text = "00B2010C00";
            }
        }

        #endregion

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MainMenu mainMenu_PayPass;
        private System.Windows.Forms.MenuItem menuItem_Close;
        private System.Windows.Forms.Button button_Select;
        private System.Windows.Forms.Button button_Send;
        private System.Windows.Forms.TextBox textBox_APDU;
        private System.Windows.Forms.RadioButton radioButton_Toggle02h;
        private System.Windows.Forms.RadioButton radioButton_Toggle03h;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.RadioButton radioButton_Apdu_Read;
        private System.Windows.Forms.RadioButton radioButton_Apdu_Select;
        private System.Windows.Forms.TextBox textBox_Result;
        private System.Windows.Forms.Label label_Serial;
        private System.Windows.Forms.Label label_PayPass_Title;
        private System.Windows.Forms.Label label_Status;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.mainMenu_PayPass = new System.Windows.Forms.MainMenu();
            this.menuItem_Close = new System.Windows.Forms.MenuItem();
            this.button_Select = new System.Windows.Forms.Button();
            this.button_Send = new System.Windows.Forms.Button();
            this.textBox_APDU = new System.Windows.Forms.TextBox();
            this.radioButton_Toggle02h = new System.Windows.Forms.RadioButton();
            this.radioButton_Toggle03h = new System.Windows.Forms.RadioButton();
            this.panel1 = new System.Windows.Forms.Panel();
            this.radioButton_Apdu_Read = new System.Windows.Forms.RadioButton();
            this.radioButton_Apdu_Select = new System.Windows.Forms.RadioButton();
            this.textBox_Result = new System.Windows.Forms.TextBox();
            this.label_Serial = new System.Windows.Forms.Label();
            this.label_PayPass_Title = new System.Windows.Forms.Label();
            this.label_Status = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu_PayPass
            // 
            this.mainMenu_PayPass.MenuItems.Add(this.menuItem_Close);
            // 
            // menuItem_Close
            // 
            this.menuItem_Close.Text = "Close";
            this.menuItem_Close.Click += new System.EventHandler(this.menuItem_Close_Click);
            // 
            // button_Select
            // 
            this.button_Select.Location = new System.Drawing.Point(3, 28);
            this.button_Select.Name = "button_Select";
            this.button_Select.Size = new System.Drawing.Size(88, 21);
            this.button_Select.TabIndex = 0;
            this.button_Select.Text = "Select Tag";
            this.button_Select.Click += new System.EventHandler(this.button_Select_Click);
            // 
            // button_Send
            // 
            this.button_Send.Location = new System.Drawing.Point(3, 83);
            this.button_Send.Name = "button_Send";
            this.button_Send.Size = new System.Drawing.Size(88, 21);
            this.button_Send.TabIndex = 1;
            this.button_Send.Text = "Send";
            this.button_Send.Click += new System.EventHandler(this.button_Send_Click);
            // 
            // textBox_APDU
            // 
            this.textBox_APDU.Location = new System.Drawing.Point(3, 110);
            this.textBox_APDU.Name = "textBox_APDU";
            this.textBox_APDU.Size = new System.Drawing.Size(234, 21);
            this.textBox_APDU.TabIndex = 2;
            // 
            // radioButton_Toggle02h
            // 
            this.radioButton_Toggle02h.Checked = true;
            this.radioButton_Toggle02h.Location = new System.Drawing.Point(128, 83);
            this.radioButton_Toggle02h.Name = "radioButton_Toggle02h";
            this.radioButton_Toggle02h.Size = new System.Drawing.Size(54, 17);
            this.radioButton_Toggle02h.TabIndex = 1;
            this.radioButton_Toggle02h.Text = "02h";
            // 
            // radioButton_Toggle03h
            // 
            this.radioButton_Toggle03h.Location = new System.Drawing.Point(183, 83);
            this.radioButton_Toggle03h.Name = "radioButton_Toggle03h";
            this.radioButton_Toggle03h.Size = new System.Drawing.Size(54, 17);
            this.radioButton_Toggle03h.TabIndex = 2;
            this.radioButton_Toggle03h.TabStop = false;
            this.radioButton_Toggle03h.Text = "03h";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Info;
            this.panel1.Controls.Add(this.radioButton_Apdu_Read);
            this.panel1.Controls.Add(this.radioButton_Apdu_Select);
            this.panel1.Location = new System.Drawing.Point(3, 52);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(234, 28);
            // 
            // radioButton_Apdu_Read
            // 
            this.radioButton_Apdu_Read.Location = new System.Drawing.Point(119, 3);
            this.radioButton_Apdu_Read.Name = "radioButton_Apdu_Read";
            this.radioButton_Apdu_Read.Size = new System.Drawing.Size(96, 22);
            this.radioButton_Apdu_Read.TabIndex = 1;
            this.radioButton_Apdu_Read.TabStop = false;
            this.radioButton_Apdu_Read.Text = "Read Record";
            this.radioButton_Apdu_Read.CheckedChanged += new System.EventHandler(this.radioButton_Apdu_CheckedChanged);
            // 
            // radioButton_Apdu_Select
            // 
            this.radioButton_Apdu_Select.Location = new System.Drawing.Point(9, 3);
            this.radioButton_Apdu_Select.Name = "radioButton_Apdu_Select";
            this.radioButton_Apdu_Select.Size = new System.Drawing.Size(96, 22);
            this.radioButton_Apdu_Select.TabIndex = 0;
            this.radioButton_Apdu_Select.TabStop = false;
            this.radioButton_Apdu_Select.Text = "Select App";
            this.radioButton_Apdu_Select.CheckedChanged += new System.EventHandler(this.radioButton_Apdu_CheckedChanged);
            // 
            // textBox_Result
            // 
            this.textBox_Result.Location = new System.Drawing.Point(3, 137);
            this.textBox_Result.Multiline = true;
            this.textBox_Result.Name = "textBox_Result";
            this.textBox_Result.ReadOnly = true;
            this.textBox_Result.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox_Result.Size = new System.Drawing.Size(234, 94);
            this.textBox_Result.TabIndex = 7;
            // 
            // label_Serial
            // 
            this.label_Serial.Location = new System.Drawing.Point(97, 27);
            this.label_Serial.Name = "label_Serial";
            this.label_Serial.Size = new System.Drawing.Size(139, 21);
            // 
            // label_PayPass_Title
            // 
            this.label_PayPass_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
            this.label_PayPass_Title.Location = new System.Drawing.Point(0, 0);
            this.label_PayPass_Title.Name = "label_PayPass_Title";
            this.label_PayPass_Title.Size = new System.Drawing.Size(240, 25);
            this.label_PayPass_Title.Text = "PayPass Tag";
            this.label_PayPass_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_Status
            // 
            this.label_Status.Location = new System.Drawing.Point(3, 234);
            this.label_Status.Name = "label_Status";
            this.label_Status.Size = new System.Drawing.Size(233, 22);
            // 
            // Form_PayPass
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.label_Status);
            this.Controls.Add(this.label_PayPass_Title);
            this.Controls.Add(this.label_Serial);
            this.Controls.Add(this.textBox_Result);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.radioButton_Toggle03h);
            this.Controls.Add(this.radioButton_Toggle02h);
            this.Controls.Add(this.textBox_APDU);
            this.Controls.Add(this.button_Send);
            this.Controls.Add(this.button_Select);
            this.Menu = this.mainMenu_PayPass;
            this.MinimizeBox = false;
            this.Name = "Form_PayPass";
            this.Text = "PayPass";
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
