/*
 * Provides one screen for a UHF RFID reader that is handed in by the caller, where the user can
 * read, write, lock or kill a tag through the shared RFIDUHF object. Each button handler parses
 * the form's text boxes and combo boxes, fills one command structure, passes it by ref to the
 * reader and shows a message box if the status is not RFID_OK. The read handler uses nothing from
 * Read itself. Text appears in the Read box only when the reader raises AccessFunc and
 * OnReceivedData fetches it with GetData. That subscription lasts from construction until the form
 * closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using System.Timers;
using RFID_UHF_Net;

namespace UHF_Gun_Net_Test
{
    /// <summary> 
    /// Summary description for Access.
    /// </summary>
    public class Form_Access : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.MainMenu mainMenu1;

        /// <summary>
        /// The controls are grouped into three panels stacked top to bottom: read/write (bank,
        /// offset, word count, password, data), lock (one permission per area plus a password) and
        /// kill.
        /// </summary>
        private System.Windows.Forms.Button button_Write;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox comboBox_Bank;
        private System.Windows.Forms.TextBox textBox_OffSet;
        private System.Windows.Forms.TextBox textBox_WCnt;
        private System.Windows.Forms.TextBox textBox_RWPwd;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox textBox_Read_Data;
        private System.Windows.Forms.TextBox textBox_Write_Data;
        private System.Windows.Forms.Panel panel_RW;
        private System.Windows.Forms.Button button_Read_Clear;
        private System.Windows.Forms.Button button_Read;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox comboBox_Lock_Kill;
        private System.Windows.Forms.ComboBox comboBox_Lock_Acc;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.ComboBox comboBox_Lock_EPC;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.ComboBox comboBox_Lock_TID;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox textBox_Lock_Pwd;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Panel panel_Lock;
        private System.Windows.Forms.ComboBox comboBox_Lock_User;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Button button_Lock;
         private System.Windows.Forms.TextBox textBox_Kill_Pwd;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Button button_Kill;
        private System.Windows.Forms.Panel panel_Kill;

        /// <summary>
        /// The reader object is supplied by the constructor and not created here, so this form uses
        /// it but does not dispose it.
        /// </summary>
        private RFIDUHF _UHFNet;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.button_Write = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.comboBox_Bank = new System.Windows.Forms.ComboBox();
            this.textBox_OffSet = new System.Windows.Forms.TextBox();
            this.textBox_WCnt = new System.Windows.Forms.TextBox();
            this.textBox_RWPwd = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.textBox_Read_Data = new System.Windows.Forms.TextBox();
            this.textBox_Write_Data = new System.Windows.Forms.TextBox();
            this.panel_RW = new System.Windows.Forms.Panel();
            this.button_Read_Clear = new System.Windows.Forms.Button();
            this.button_Read = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.comboBox_Lock_Kill = new System.Windows.Forms.ComboBox();
            this.comboBox_Lock_Acc = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.comboBox_Lock_EPC = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.comboBox_Lock_TID = new System.Windows.Forms.ComboBox();
            this.label7 = new System.Windows.Forms.Label();
            this.textBox_Lock_Pwd = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.panel_Lock = new System.Windows.Forms.Panel();
            this.comboBox_Lock_User = new System.Windows.Forms.ComboBox();
            this.label9 = new System.Windows.Forms.Label();
            this.button_Lock = new System.Windows.Forms.Button();
            this.textBox_Kill_Pwd = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.button_Kill = new System.Windows.Forms.Button();
            this.panel_Kill = new System.Windows.Forms.Panel();
            this.panel_RW.SuspendLayout();
            this.panel_Lock.SuspendLayout();
            this.panel_Kill.SuspendLayout();
            this.SuspendLayout();
            // 
            // button_Write
            // 
            this.button_Write.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Write.Location = new System.Drawing.Point(174, 68);
            this.button_Write.Name = "button_Write";
            this.button_Write.Size = new System.Drawing.Size(57, 20);
            this.button_Write.TabIndex = 0;
            this.button_Write.Text = "Write";
            this.button_Write.Click += new System.EventHandler(this.button_Write_Click);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label1.Location = new System.Drawing.Point(3, 5);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(33, 15);
            this.label1.Text = "Bank";
            // 
            // comboBox_Bank
            // 
            this.comboBox_Bank.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Bank.Location = new System.Drawing.Point(36, 4);
            this.comboBox_Bank.Name = "comboBox_Bank";
            this.comboBox_Bank.Size = new System.Drawing.Size(42, 20);
            this.comboBox_Bank.TabIndex = 5;
            // 
            // textBox_OffSet
            // 
            this.textBox_OffSet.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_OffSet.Location = new System.Drawing.Point(84, 5);
            this.textBox_OffSet.Name = "textBox_OffSet";
            this.textBox_OffSet.Size = new System.Drawing.Size(30, 19);
            this.textBox_OffSet.TabIndex = 6;
            // 
            // textBox_WCnt
            // 
            this.textBox_WCnt.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_WCnt.Location = new System.Drawing.Point(120, 5);
            this.textBox_WCnt.Name = "textBox_WCnt";
            this.textBox_WCnt.Size = new System.Drawing.Size(30, 19);
            this.textBox_WCnt.TabIndex = 7;
            // 
            // textBox_RWPwd
            // 
            this.textBox_RWPwd.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_RWPwd.Location = new System.Drawing.Point(174, 5);
            this.textBox_RWPwd.Name = "textBox_RWPwd";
            this.textBox_RWPwd.Size = new System.Drawing.Size(57, 19);
            this.textBox_RWPwd.TabIndex = 8;
            this.textBox_RWPwd.EnabledChanged += new System.EventHandler(this.textBox_RWPwd_EnabledChanged);
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label2.Location = new System.Drawing.Point(3, 26);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(33, 15);
            this.label2.Text = "Read";
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label3.Location = new System.Drawing.Point(3, 47);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(33, 15);
            this.label3.Text = "Write";
            // 
            // textBox_Read_Data
            // 
            this.textBox_Read_Data.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Read_Data.Location = new System.Drawing.Point(36, 26);
            this.textBox_Read_Data.Name = "textBox_Read_Data";
            this.textBox_Read_Data.Size = new System.Drawing.Size(195, 19);
            this.textBox_Read_Data.TabIndex = 13;
            // 
            // textBox_Write_Data
            // 
            this.textBox_Write_Data.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Write_Data.Location = new System.Drawing.Point(36, 47);
            this.textBox_Write_Data.Name = "textBox_Write_Data";
            this.textBox_Write_Data.Size = new System.Drawing.Size(195, 19);
            this.textBox_Write_Data.TabIndex = 14;
            // 
            // panel_RW
            // 
            this.panel_RW.BackColor = System.Drawing.Color.PaleGoldenrod;
            this.panel_RW.Controls.Add(this.button_Read_Clear);
            this.panel_RW.Controls.Add(this.button_Read);
            this.panel_RW.Controls.Add(this.textBox_Write_Data);
            this.panel_RW.Controls.Add(this.textBox_Read_Data);
            this.panel_RW.Controls.Add(this.label3);
            this.panel_RW.Controls.Add(this.label2);
            this.panel_RW.Controls.Add(this.button_Write);
            this.panel_RW.Controls.Add(this.textBox_RWPwd);
            this.panel_RW.Controls.Add(this.textBox_WCnt);
            this.panel_RW.Controls.Add(this.textBox_OffSet);
            this.panel_RW.Controls.Add(this.comboBox_Bank);
            this.panel_RW.Controls.Add(this.label1);
            this.panel_RW.Location = new System.Drawing.Point(2, 3);
            this.panel_RW.Name = "panel_RW";
            this.panel_RW.Size = new System.Drawing.Size(236, 96);
            // 
            // button_Read_Clear
            // 
            this.button_Read_Clear.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Read_Clear.Location = new System.Drawing.Point(48, 68);
            this.button_Read_Clear.Name = "button_Read_Clear";
            this.button_Read_Clear.Size = new System.Drawing.Size(57, 20);
            this.button_Read_Clear.TabIndex = 16;
            this.button_Read_Clear.Text = "Clear";
            this.button_Read_Clear.Click += new System.EventHandler(this.button_Read_Clear_Click);
            // 
            // button_Read
            // 
            this.button_Read.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Read.Location = new System.Drawing.Point(111, 68);
            this.button_Read.Name = "button_Read";
            this.button_Read.Size = new System.Drawing.Size(57, 20);
            this.button_Read.TabIndex = 15;
            this.button_Read.Text = "Read";
            this.button_Read.Click += new System.EventHandler(this.button_Read_Click);
            // 
            // label4
            // 
            this.label4.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label4.Location = new System.Drawing.Point(3, 3);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(45, 14);
            this.label4.Text = "Kill Pwd";
            // 
            // comboBox_Lock_Kill
            // 
            this.comboBox_Lock_Kill.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Lock_Kill.Location = new System.Drawing.Point(54, 3);
            this.comboBox_Lock_Kill.Name = "comboBox_Lock_Kill";
            this.comboBox_Lock_Kill.Size = new System.Drawing.Size(114, 20);
            this.comboBox_Lock_Kill.TabIndex = 17;
            // 
            // comboBox_Lock_Acc
            // 
            this.comboBox_Lock_Acc.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Lock_Acc.Location = new System.Drawing.Point(54, 25);
            this.comboBox_Lock_Acc.Name = "comboBox_Lock_Acc";
            this.comboBox_Lock_Acc.Size = new System.Drawing.Size(114, 20);
            this.comboBox_Lock_Acc.TabIndex = 19;
            // 
            // label5
            // 
            this.label5.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label5.Location = new System.Drawing.Point(3, 25);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(45, 14);
            this.label5.Text = "Acc Pwd";
            // 
            // comboBox_Lock_EPC
            // 
            this.comboBox_Lock_EPC.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Lock_EPC.Location = new System.Drawing.Point(54, 47);
            this.comboBox_Lock_EPC.Name = "comboBox_Lock_EPC";
            this.comboBox_Lock_EPC.Size = new System.Drawing.Size(114, 20);
            this.comboBox_Lock_EPC.TabIndex = 22;
            // 
            // label6
            // 
            this.label6.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label6.Location = new System.Drawing.Point(3, 47);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 14);
            this.label6.Text = "EPC";
            // 
            // comboBox_Lock_TID
            // 
            this.comboBox_Lock_TID.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Lock_TID.Location = new System.Drawing.Point(54, 69);
            this.comboBox_Lock_TID.Name = "comboBox_Lock_TID";
            this.comboBox_Lock_TID.Size = new System.Drawing.Size(114, 20);
            this.comboBox_Lock_TID.TabIndex = 25;
            // 
            // label7
            // 
            this.label7.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label7.Location = new System.Drawing.Point(3, 69);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(45, 14);
            this.label7.Text = "TID";
            // 
            // textBox_Lock_Pwd
            // 
            this.textBox_Lock_Pwd.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Lock_Pwd.Location = new System.Drawing.Point(174, 26);
            this.textBox_Lock_Pwd.Name = "textBox_Lock_Pwd";
            this.textBox_Lock_Pwd.Size = new System.Drawing.Size(57, 19);
            this.textBox_Lock_Pwd.TabIndex = 17;
            this.textBox_Lock_Pwd.EnabledChanged += new System.EventHandler(this.textBox_Lock_Pwd_EnabledChanged);
            // 
            // label8
            // 
            this.label8.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label8.Location = new System.Drawing.Point(174, 9);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(57, 14);
            this.label8.Text = "Password";
            // 
            // panel_Lock
            // 
            this.panel_Lock.BackColor = System.Drawing.Color.PaleGoldenrod;
            this.panel_Lock.Controls.Add(this.comboBox_Lock_User);
            this.panel_Lock.Controls.Add(this.label9);
            this.panel_Lock.Controls.Add(this.button_Lock);
            this.panel_Lock.Controls.Add(this.label8);
            this.panel_Lock.Controls.Add(this.textBox_Lock_Pwd);
            this.panel_Lock.Controls.Add(this.comboBox_Lock_TID);
            this.panel_Lock.Controls.Add(this.label7);
            this.panel_Lock.Controls.Add(this.comboBox_Lock_EPC);
            this.panel_Lock.Controls.Add(this.label6);
            this.panel_Lock.Controls.Add(this.comboBox_Lock_Acc);
            this.panel_Lock.Controls.Add(this.label5);
            this.panel_Lock.Controls.Add(this.comboBox_Lock_Kill);
            this.panel_Lock.Controls.Add(this.label4);
            this.panel_Lock.Location = new System.Drawing.Point(2, 105);
            this.panel_Lock.Name = "panel_Lock";
            this.panel_Lock.Size = new System.Drawing.Size(236, 113);
            // 
            // comboBox_Lock_User
            // 
            this.comboBox_Lock_User.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.comboBox_Lock_User.Location = new System.Drawing.Point(54, 91);
            this.comboBox_Lock_User.Name = "comboBox_Lock_User";
            this.comboBox_Lock_User.Size = new System.Drawing.Size(114, 20);
            this.comboBox_Lock_User.TabIndex = 31;
            // 
            // label9
            // 
            this.label9.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label9.Location = new System.Drawing.Point(3, 91);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(45, 14);
            this.label9.Text = "User";
            // 
            // button_Lock
            // 
            this.button_Lock.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Lock.Location = new System.Drawing.Point(174, 91);
            this.button_Lock.Name = "button_Lock";
            this.button_Lock.Size = new System.Drawing.Size(57, 20);
            this.button_Lock.TabIndex = 30;
            this.button_Lock.Text = "Lock";
            this.button_Lock.Click += new System.EventHandler(this.button_Lock_Click);
            // 
            // textBox_Kill_Pwd
            // 
            this.textBox_Kill_Pwd.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Kill_Pwd.Location = new System.Drawing.Point(54, 4);
            this.textBox_Kill_Pwd.Name = "textBox_Kill_Pwd";
            this.textBox_Kill_Pwd.Size = new System.Drawing.Size(57, 19);
            this.textBox_Kill_Pwd.TabIndex = 34;
            // 
            // label10
            // 
            this.label10.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label10.Location = new System.Drawing.Point(3, 4);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(45, 14);
            this.label10.Text = "Kill Pwd";
            // 
            // button_Kill
            // 
            this.button_Kill.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Kill.Location = new System.Drawing.Point(174, 4);
            this.button_Kill.Name = "button_Kill";
            this.button_Kill.Size = new System.Drawing.Size(57, 20);
            this.button_Kill.TabIndex = 38;
            this.button_Kill.Text = "Kill";
            this.button_Kill.Click += new System.EventHandler(this.button_Kill_Click);
            // 
            // panel_Kill
            // 
            this.panel_Kill.BackColor = System.Drawing.Color.PaleGoldenrod;
            this.panel_Kill.Controls.Add(this.button_Kill);
            this.panel_Kill.Controls.Add(this.textBox_Kill_Pwd);
            this.panel_Kill.Controls.Add(this.label10);
            this.panel_Kill.Location = new System.Drawing.Point(2, 225);
            this.panel_Kill.Name = "panel_Kill";
            this.panel_Kill.Size = new System.Drawing.Size(236, 27);
            // 
            // Form_Access
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.panel_Kill);
            this.Controls.Add(this.panel_Lock);
            this.Controls.Add(this.panel_RW);
            this.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.Menu = this.mainMenu1;
            this.MinimizeBox = false;
            this.Name = "Form_Access";
            this.Text = "Access";
            this.panel_RW.ResumeLayout(false);
            this.panel_Lock.ResumeLayout(false);
            this.panel_Kill.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        /// <summary>
        /// The handlers below read _UHFNet without a null check, so the caller must pass a live
        /// reader.
        /// </summary>
        public Form_Access(RFIDUHF uhf)
        {
            InitializeComponent();
            _UHFNet = uhf;
            // Read results arrive through this event rather than as a return value, so the
            // subscription must exist before the Read button can show anything.
            _UHFNet.MessageClass.AccessFunc += new ReceivedMemoryData(OnReceivedData);
            // Removing a newly built delegate works because delegates compare equal by target and
            // method. This stops the reader from calling OnReceivedData on a form that has been
            // closed.
            this.Closed += delegate { _UHFNet.MessageClass.AccessFunc -= new ReceivedMemoryData(OnReceivedData); };

            // The read and write handlers cast SelectedIndex straight to RFIDTagBank, so the order
            // of these four items is the bank number sent. For example, the default index 1 is
            // sent as bank 1.
            comboBox_Bank.Items.Add("RESERVED");
            comboBox_Bank.Items.Add("EPC");
            comboBox_Bank.Items.Add("TID");
            comboBox_Bank.Items.Add("USER");
            comboBox_Bank.SelectedIndex = 1;

            comboBox_Lock_Kill.Items.Add("ACCESSIBLE");
            comboBox_Lock_Kill.Items.Add("ALWAYS_ACCESSIBLE");
            comboBox_Lock_Kill.Items.Add("SECURED_ACCESSIBLE");
            comboBox_Lock_Kill.Items.Add("ALWAYS_NOT_ACCESSIBLE");
            comboBox_Lock_Kill.Items.Add("NO CHANGE");
            // Index 4 is the last item added to each of these lists. Each lock combo is cast
            // straight to RFIDLockPermission, so the default sends the value 4 for that area.
            comboBox_Lock_Kill.SelectedIndex = 4;

            comboBox_Lock_Acc.Items.Add("ACCESSIBLE");
            comboBox_Lock_Acc.Items.Add("ALWAYS_ACCESSIBLE");
            comboBox_Lock_Acc.Items.Add("SECURED_ACCESSIBLE");
            comboBox_Lock_Acc.Items.Add("ALWAYS_NOT_ACCESSIBLE");
            comboBox_Lock_Acc.Items.Add("NO CHANGE");
            comboBox_Lock_Acc.SelectedIndex = 4;

            comboBox_Lock_EPC.Items.Add("ACCESSIBLE");
            comboBox_Lock_EPC.Items.Add("ALWAYS_ACCESSIBLE");
            comboBox_Lock_EPC.Items.Add("SECURED_ACCESSIBLE");
            comboBox_Lock_EPC.Items.Add("ALWAYS_NOT_ACCESSIBLE");
            comboBox_Lock_EPC.Items.Add("NO CHANGE");
            comboBox_Lock_EPC.SelectedIndex = 4;

            comboBox_Lock_TID.Items.Add("ACCESSIBLE");
            comboBox_Lock_TID.Items.Add("ALWAYS_ACCESSIBLE");
            comboBox_Lock_TID.Items.Add("SECURED_ACCESSIBLE");
            comboBox_Lock_TID.Items.Add("ALWAYS_NOT_ACCESSIBLE");
            comboBox_Lock_TID.Items.Add("NO CHANGE");
            comboBox_Lock_TID.SelectedIndex = 4;

            comboBox_Lock_User.Items.Add("ACCESSIBLE");
            comboBox_Lock_User.Items.Add("ALWAYS_ACCESSIBLE");
            comboBox_Lock_User.Items.Add("SECURED_ACCESSIBLE");
            comboBox_Lock_User.Items.Add("ALWAYS_NOT_ACCESSIBLE");
            comboBox_Lock_User.Items.Add("NO CHANGE");
            comboBox_Lock_User.SelectedIndex = 4;

            // Offset and word count are parsed as decimal, while the password boxes are parsed as
            // hexadecimal.
            textBox_OffSet.Text = "2";
            textBox_WCnt.Text = "6";
            textBox_RWPwd.Text = "00000000";

            textBox_Read_Data.Text = string.Empty;
            textBox_Write_Data.Text = string.Empty;
            textBox_Lock_Pwd.Text = "00000000";
            textBox_Kill_Pwd.Text = "00000000";
            // On a CE device the empty main menu is disposed, so this form has no menu bar there.
            if (_UHFNet.IsCEDevice()) mainMenu1.Dispose();
        }

        /******************************************************************************
        * FUNCTION NAME: button_Read_Clear_Click
        * DESCRIPTION  : UHF API TEST - Clear Buffer.
        *******************************************************************************/
        private void button_Read_Clear_Click(object sender, System.EventArgs e)
        {
            // Clearing the boxes touches only the screen and does not talk to the reader.
            textBox_Read_Data.Text = string.Empty;
            textBox_Write_Data.Text = string.Empty;
        }

        /******************************************************************************
        * FUNCTION NAME: button_Read_Click
        * DESCRIPTION  : UHF API TEST - Read from Particular Bank & Display
        *******************************************************************************/
        private void button_Read_Click(object sender, System.EventArgs e)
        {
            RFIDUHF.RFID_STATUS retvalue = 0;
            RFIDUHF.RFIDReadCmd ReadCmd;
            ReadCmd = new RFIDUHF.RFIDReadCmd();
            
            // A bank with no item selected gives index -1, which is cast without any check.
            ReadCmd.bank = (RFIDUHF.RFIDTagBank)comboBox_Bank.SelectedIndex;
            // The text is parsed as a 16-bit number and then cut to a byte, so values above 255
            // keep only the low byte: "300" becomes 44. Text that is not a number throws, and this
            // handler does not catch it.
            ReadCmd.wlength = (byte)Convert.ToUInt16(textBox_WCnt.Text);
            ReadCmd.offset = (byte)Convert.ToUInt16(textBox_OffSet.Text);
            // The password is read as hexadecimal, so "0000ABCD" becomes 43981.
            ReadCmd.accpwd = Convert.ToUInt32(textBox_RWPwd.Text, 16);

            // A return of RFID_OK only means the command was accepted. The data itself is shown
            // later by OnReceivedData.
            retvalue = _UHFNet.Read(ref ReadCmd);

            if (retvalue != RFIDUHF.RFID_STATUS.RFID_OK)
            {
                MessageBox.Show("RFID Read Fail!");
            }
            return;
        }
        /******************************************************************************
        * FUNCTION NAME: button_Write_Click
        * DESCRIPTION  : UHF API TEST - Write to Paticular Memory Bank.
        *******************************************************************************/
        private void button_Write_Click(object sender, System.EventArgs e)
        {
            RFIDUHF.RFID_STATUS retvalue = 0;
            RFIDUHF.RFIDWriteCmd WriteCmd;
            WriteCmd = new RFIDUHF.RFIDWriteCmd();
            string tmp_data = textBox_Write_Data.Text;
            // The buffer holds 32 words no matter what count is typed. Entries beyond the count
            // stay zero.
            ushort[] tmp_array = new ushort[32];
            
            // Each word takes four hex characters from the Write box. With a count of 6 the box
            // needs 24 characters, and a shorter string makes Substring throw.
            for (int i = 0; i < Convert.ToUInt32(textBox_WCnt.Text); i++)
            {
                // For example, "1234ABCD" gives tmp_array[0] = 0x1234 and tmp_array[1] = 0xABCD.
                tmp_array[i] = Convert.ToUInt16(tmp_data.Substring(i * 4, 4), 16);
            }

            WriteCmd.accpwd = Convert.ToUInt32(textBox_RWPwd.Text, 16);
            // The same count text is parsed again here, this time as a 32-bit value cut to a byte,
            // so it follows the same low-byte rule as the read command.
            WriteCmd.wlength = (byte)Convert.ToUInt32(textBox_WCnt.Text);
            WriteCmd.offset = (byte)Convert.ToUInt32(textBox_OffSet.Text);
            WriteCmd.bank = (RFIDUHF.RFIDTagBank)comboBox_Bank.SelectedIndex;
            WriteCmd.wdata = tmp_array;
            retvalue = _UHFNet.Write(ref WriteCmd);

            if (retvalue != RFIDUHF.RFID_STATUS.RFID_OK)
            {
                MessageBox.Show("RFID WRITE FAIL!");
            }
            return;
        }
        /******************************************************************************
        * FUNCTION NAME: button_Lock_Click
        * DESCRIPTION  : UHF API TEST - Lock Particular Bank.
        *******************************************************************************/
        private void button_Lock_Click(object sender, System.EventArgs e)
        {
            RFIDUHF.RFID_STATUS retvalue = 0;
            RFIDUHF.RFIDLockCmd LockCmd;
            LockCmd = new RFIDUHF.RFIDLockCmd();
            // Each area's permission is the list position cast to RFIDLockPermission, with all
            // five areas sent in one command.
            LockCmd.lockkillpwd = (RFIDUHF.RFIDLockPermission)comboBox_Lock_Kill.SelectedIndex;
            LockCmd.lockaccesspwd = (RFIDUHF.RFIDLockPermission)comboBox_Lock_Acc.SelectedIndex;
            LockCmd.lockepc = (RFIDUHF.RFIDLockPermission)comboBox_Lock_EPC.SelectedIndex;
            LockCmd.locktid = (RFIDUHF.RFIDLockPermission)comboBox_Lock_TID.SelectedIndex;
            LockCmd.lockuser = (RFIDUHF.RFIDLockPermission)comboBox_Lock_User.SelectedIndex;
            // Lock uses its own password box, parsed as hexadecimal like the read/write one.
            LockCmd.accpwd = Convert.ToUInt32(textBox_Lock_Pwd.Text, 16);
            retvalue = _UHFNet.Lock(ref LockCmd);

            if (retvalue != RFIDUHF.RFID_STATUS.RFID_OK)
            {
                MessageBox.Show("RFID LOCK FAIL!");
            }
            return;
        }
        /******************************************************************************
        * FUNCTION NAME: button_Kill_Click
        * DESCRIPTION  : UHF API TEST - KIll.
        *******************************************************************************/
        private void button_Kill_Click(object sender, System.EventArgs e)
        {
            RFIDUHF.RFID_STATUS retvalue = 0;
            RFIDUHF.RFIDKillCmd KillCmd;
            KillCmd = new RFIDUHF.RFIDKillCmd();
            // The kill password is parsed as hexadecimal. Empty or non-hex text throws before any
            // command is sent.
            KillCmd.killpwd = Convert.ToUInt32(textBox_Kill_Pwd.Text, 16);

            retvalue = _UHFNet.Kill(ref KillCmd);

            if (retvalue != RFIDUHF.RFID_STATUS.RFID_OK)
            {
                MessageBox.Show("RFID KILL FAIL!");
            }
            return;
        }
        /******************************************************************************
        * FUNCTION NAME: OnReceivedData
        * DESCRIPTION  : response callback function (tag data from 'read string of char')
        *******************************************************************************/
        private void OnReceivedData()
        {
            int CharCount = 0;
            // The buffer starts with a capacity of 260 characters, which GetData fills.
            StringBuilder rdBuffer = new StringBuilder(260);

            // GetData returns how many characters it placed in rdBuffer.
            CharCount = _UHFNet.GetData(rdBuffer);

            // A count of zero is treated as a failure: the reader's last error code is fetched and
            // shown. Any other count puts the buffer's text into the Read box, replacing what was
            // there.
            if (CharCount == 0)
            {
                RFIDUHF.RFIDErrorcode reCode = _UHFNet.GetError();
                MessageBox.Show("OnReceivedData: " + reCode);
            }
            else
            {
                //Display the tag data from the returned string of arrar
                textBox_Read_Data.Text = String.Format("{0:X2}", rdBuffer);
            }
        }

        private void textBox_RWPwd_EnabledChanged(object sender, EventArgs e)
        {
            // When the read/write password box's Enabled state changes, its text is copied into
            // the lock password box.
            textBox_Lock_Pwd.Text = textBox_RWPwd.Text;
        }

        private void textBox_Lock_Pwd_EnabledChanged(object sender, EventArgs e)
        {
            // This is the mirror of the handler above. When the lock password box's Enabled state
            // changes, its text is copied back into the read/write password box.
            textBox_RWPwd.Text = textBox_Lock_Pwd.Text;
        }
    }
}
