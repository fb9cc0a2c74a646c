/*
 * Dialog for TagIt tags. Select runs an inventory and shows the returned text, and Read and Write
 * transfer one block chosen by a two-character number. Tag access goes through the form's own
 * RFIDTagIt instance. The RFIDCommon passed in by the caller is used only to play the sound and
 * vibration modes after each success. Results and input errors go to label_Result, and a failure
 * plays nothing.
 */
namespace RfidTestNet {
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Text;

    public class Form_TagIt : System.Windows.Forms.Form {
        private System.Windows.Forms.MainMenu mainMenu1;

        private System.Windows.Forms.Button button_Inventory;
        private System.Windows.Forms.Label label_Inventory;
        private System.Windows.Forms.Button button_Read;
        private System.Windows.Forms.Button button_Write;
        private System.Windows.Forms.Button button_Clear;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox textBox_Block;
        private System.Windows.Forms.TextBox textBox_BlockData;
        private System.Windows.Forms.Label label_Result;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label_TagIt_Title;

        private System.ComponentModel.IContainer components;

        private RFIDNet.RFIDCommon m_Common;
        /// <summary>
        /// Created with the form, unlike m_Common, which the constructor takes from the caller.
        /// </summary>
        private RFIDNet.RFIDTagIt m_TagIt = new RFIDNet.RFIDTagIt();

        public RFIDNet.SOUND_MODE m_SoundMode = RFIDNet.SOUND_MODE.SOUND_SUCCESS;
        /// <summary>
        /// Set by the caller before ShowDialog. Both modes are played one after the other on each
        /// successful operation.
        /// </summary>
        public RFIDNet.SOUND_MODE m_VibrationMode;

        public Form_TagIt(RFIDNet.RFIDCommon rfid) {
            this.InitializeComponent();

            this.m_Common = rfid;
        }

        private void Form_TagIt_Load(object sender, System.EventArgs e) {
            this.label_Inventory.Text = "";
            this.label_Result.Text = "";
            // Load replaces the designer's placeholder texts, and block 1 is the starting choice.
            this.textBox_Block.Text = "01";
            this.textBox_BlockData.Text = "";

            if (DeviceFunc.IsCEDevice()) {
                // remove default menu if platform is CE
                this.mainMenu1.Dispose();
            }
        }

        private void button_Inventory_Click(object sender, System.EventArgs e) {
            // Output buffer of capacity 512 filled by Inventory; its text is shown only when the
            // call succeeds.
            StringBuilder dsfid = new StringBuilder(512);

            if (this.m_TagIt.Inventory(dsfid)) {
                this.m_Common.SoundPlay(m_SoundMode);
                this.m_Common.SoundPlay(m_VibrationMode);
                this.label_Inventory.Text = dsfid.ToString();
                this.label_Result.Text = "Result: Read Success";
            } else {
                this.label_Inventory.Text = "";
                this.label_Result.Text = "Result: No tag in the field";
            }
        }

        private void button_Read_Click(object sender, System.EventArgs e) {
            StringBuilder Data = new StringBuilder(512);

            // The text must be two characters that read as a decimal number, so "01" is block 1
            // and "12" is block 12.
            int nBlock;
            if(textBox_Block.Text.Length != 2 || !Int32.TryParse(this.textBox_Block.Text, out nBlock))
            {
                label_Result.Text = "Input correct data";
                return;
            }
            if (this.m_TagIt.ReadBlock(
                nBlock, Data)) {
                this.m_Common.SoundPlay(m_SoundMode);
                this.m_Common.SoundPlay(m_VibrationMode);
                // The block text box receives the data read, so a Write that follows sends the
                // same data back unless it is edited.
                this.textBox_BlockData.Text = Data.ToString();
                this.label_Result.Text = "Result: Read Success";
            } else {
                this.label_Result.Text = "Result: Read Fail";
            }
        }

        private void button_Write_Click(object sender, System.EventArgs e) {
            StringBuilder Data = new StringBuilder(512);

            // Same check as Read. Int32.TryParse also accepts a sign or a leading space, so "-1"
            // or " 5" pass and give -1 or 5.
            int nBlock;
            if (textBox_Block.Text.Length != 2 || !Int32.TryParse(this.textBox_Block.Text, out nBlock)) {
                label_Result.Text = "Input correct data";
                return;
            }

            // Sends the text box content as typed. On success the box is replaced with what
            // WriteBlock returns in Data.
            if (this.m_TagIt.WriteBlock(
                nBlock, this.textBox_BlockData.Text, Data)) {
                this.m_Common.SoundPlay(m_SoundMode);
                this.m_Common.SoundPlay(m_VibrationMode);
                this.textBox_BlockData.Text = Data.ToString();
                this.label_Result.Text = "Result: Write Success";
            } else {
                this.label_Result.Text = "Result: Write Fail";
            }
        }

        /// <summary>
        /// Leaves the block number in place, so the next Read or Write uses the same block.
        /// </summary>
        private void button_Clear_Click(object sender, System.EventArgs e) {
            this.label_Inventory.Text = "";
            this.label_Result.Text = "";
            this.textBox_BlockData.Text = "";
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
            this.button_Inventory = new System.Windows.Forms.Button();
            this.label_Inventory = new System.Windows.Forms.Label();
            this.button_Read = new System.Windows.Forms.Button();
            this.button_Write = new System.Windows.Forms.Button();
            this.button_Clear = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.textBox_Block = new System.Windows.Forms.TextBox();
            this.textBox_BlockData = new System.Windows.Forms.TextBox();
            this.label_Result = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label_TagIt_Title = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // button_Inventory
            // 
            this.button_Inventory.Location = new System.Drawing.Point(7, 13);
            this.button_Inventory.Name = "button_Inventory";
            this.button_Inventory.Size = new System.Drawing.Size(70, 23);
            this.button_Inventory.TabIndex = 0;
            this.button_Inventory.Text = "Select";
            this.button_Inventory.Click += new System.EventHandler(this.button_Inventory_Click);
            // 
            // label_Inventory
            // 
            this.label_Inventory.Location = new System.Drawing.Point(86, 13);
            this.label_Inventory.Name = "label_Inventory";
            this.label_Inventory.Size = new System.Drawing.Size(140, 23);
            // 
            // button_Read
            // 
            this.button_Read.Location = new System.Drawing.Point(7, 42);
            this.button_Read.Name = "button_Read";
            this.button_Read.Size = new System.Drawing.Size(70, 23);
            this.button_Read.TabIndex = 2;
            this.button_Read.Text = "Read";
            this.button_Read.Click += new System.EventHandler(this.button_Read_Click);
            // 
            // button_Write
            // 
            this.button_Write.Location = new System.Drawing.Point(83, 42);
            this.button_Write.Name = "button_Write";
            this.button_Write.Size = new System.Drawing.Size(70, 23);
            this.button_Write.TabIndex = 3;
            this.button_Write.Text = "Write";
            this.button_Write.Click += new System.EventHandler(this.button_Write_Click);
            // 
            // button_Clear
            // 
            this.button_Clear.Location = new System.Drawing.Point(159, 42);
            this.button_Clear.Name = "button_Clear";
            this.button_Clear.Size = new System.Drawing.Size(70, 23);
            this.button_Clear.TabIndex = 4;
            this.button_Clear.Text = "Clear";
            this.button_Clear.Click += new System.EventHandler(this.button_Clear_Click);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(7, 74);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(49, 18);
            this.label2.Text = "Block";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(62, 74);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(75, 18);
            this.label3.Text = "Block Data";
            // 
            // textBox_Block
            // 
            this.textBox_Block.Location = new System.Drawing.Point(7, 95);
            this.textBox_Block.Name = "textBox_Block";
            this.textBox_Block.Size = new System.Drawing.Size(49, 21);
            this.textBox_Block.TabIndex = 8;
            this.textBox_Block.Text = "textBox1";
            // 
            // textBox_BlockData
            // 
            this.textBox_BlockData.Location = new System.Drawing.Point(62, 95);
            this.textBox_BlockData.Name = "textBox_BlockData";
            this.textBox_BlockData.Size = new System.Drawing.Size(167, 21);
            this.textBox_BlockData.TabIndex = 9;
            this.textBox_BlockData.Text = "textBox2";
            // 
            // label_Result
            // 
            this.label_Result.Location = new System.Drawing.Point(4, 156);
            this.label_Result.Name = "label_Result";
            this.label_Result.Size = new System.Drawing.Size(234, 20);
            this.label_Result.Text = "Result";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Info;
            this.panel1.Controls.Add(this.textBox_BlockData);
            this.panel1.Controls.Add(this.textBox_Block);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.button_Clear);
            this.panel1.Controls.Add(this.button_Write);
            this.panel1.Controls.Add(this.button_Read);
            this.panel1.Controls.Add(this.label_Inventory);
            this.panel1.Controls.Add(this.button_Inventory);
            this.panel1.Location = new System.Drawing.Point(3, 27);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(235, 126);
            // 
            // label_TagIt_Title
            // 
            this.label_TagIt_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
            this.label_TagIt_Title.Location = new System.Drawing.Point(0, -1);
            this.label_TagIt_Title.Name = "label_TagIt_Title";
            this.label_TagIt_Title.Size = new System.Drawing.Size(240, 25);
            this.label_TagIt_Title.Text = "TagIt Tag";
            this.label_TagIt_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // Form_TagIt
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.label_Result);
            this.Controls.Add(this.label_TagIt_Title);
            this.Controls.Add(this.panel1);
            this.Menu = this.mainMenu1;
            this.Name = "Form_TagIt";
            this.Text = "Tag-It";
            this.Load += new System.EventHandler(this.Form_TagIt_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
