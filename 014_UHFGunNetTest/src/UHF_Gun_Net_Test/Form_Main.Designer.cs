namespace UHF_Gun_Net_Test
{
    partial class Form_Main
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MainMenu mainMenu_Main;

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
            this.mainMenu_Main = new System.Windows.Forms.MainMenu();
            this.menuItem_Main = new System.Windows.Forms.MenuItem();
            this.menuItem_Access = new System.Windows.Forms.MenuItem();
            this.menuItem_Config = new System.Windows.Forms.MenuItem();
            this.label_Title = new System.Windows.Forms.Label();
            this.listView_Result = new System.Windows.Forms.ListView();
            this.label_Tag_Count = new System.Windows.Forms.Label();
            this.button_Start = new System.Windows.Forms.Button();
            this.button_Clear = new System.Windows.Forms.Button();
            this.checkBox_CRC = new System.Windows.Forms.CheckBox();
            this.progressBar_Batt = new System.Windows.Forms.ProgressBar();
            this.panel1 = new System.Windows.Forms.Panel();
            this.checkBox_Once = new System.Windows.Forms.CheckBox();
            this.button_Close = new System.Windows.Forms.Button();
            this.label_Status = new System.Windows.Forms.Label();
            this.button_Open = new System.Windows.Forms.Button();
            this.textBox_Emul_Result = new System.Windows.Forms.TextBox();
            this.label_Result = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu_Main
            // 
            this.mainMenu_Main.MenuItems.Add(this.menuItem_Main);
            // 
            // menuItem_Main
            // 
            this.menuItem_Main.MenuItems.Add(this.menuItem_Access);
            this.menuItem_Main.MenuItems.Add(this.menuItem_Config);
            this.menuItem_Main.Text = "MENU";
            // 
            // menuItem_Access
            // 
            this.menuItem_Access.Text = "ACCESS";
            this.menuItem_Access.Click += new System.EventHandler(this.menuItem_Access_Click);
            // 
            // menuItem_Config
            // 
            this.menuItem_Config.Text = "CONFIG";
            this.menuItem_Config.Click += new System.EventHandler(this.menuItem_Config_Click);
            // 
            // label_Title
            // 
            this.label_Title.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label_Title.Location = new System.Drawing.Point(70, 19);
            this.label_Title.Name = "label_Title";
            this.label_Title.Size = new System.Drawing.Size(100, 18);
            this.label_Title.Text = "UHF RFID TEST";
            // 
            // listView_Result
            // 
            this.listView_Result.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.listView_Result.FullRowSelect = true;
            this.listView_Result.Location = new System.Drawing.Point(6, 37);
            this.listView_Result.Name = "listView_Result";
            this.listView_Result.Size = new System.Drawing.Size(228, 111);
            this.listView_Result.TabIndex = 1;
            this.listView_Result.View = System.Windows.Forms.View.Details;
            // 
            // label_Tag_Count
            // 
            this.label_Tag_Count.Location = new System.Drawing.Point(13, 5);
            this.label_Tag_Count.Name = "label_Tag_Count";
            this.label_Tag_Count.Size = new System.Drawing.Size(77, 13);
            this.label_Tag_Count.Text = "TAG - 00";
            this.label_Tag_Count.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // button_Start
            // 
            this.button_Start.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Start.Location = new System.Drawing.Point(134, 21);
            this.button_Start.Name = "button_Start";
            this.button_Start.Size = new System.Drawing.Size(44, 16);
            this.button_Start.TabIndex = 3;
            this.button_Start.Text = " START";
            this.button_Start.Click += new System.EventHandler(this.button_Start_Click);
            // 
            // button_Clear
            // 
            this.button_Clear.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Clear.Location = new System.Drawing.Point(178, 21);
            this.button_Clear.Name = "button_Clear";
            this.button_Clear.Size = new System.Drawing.Size(44, 16);
            this.button_Clear.TabIndex = 4;
            this.button_Clear.Text = " CLEAR";
            this.button_Clear.Click += new System.EventHandler(this.button_Clear_Click);
            // 
            // checkBox_CRC
            // 
            this.checkBox_CRC.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.checkBox_CRC.Location = new System.Drawing.Point(64, 35);
            this.checkBox_CRC.Name = "checkBox_CRC";
            this.checkBox_CRC.Size = new System.Drawing.Size(60, 18);
            this.checkBox_CRC.TabIndex = 9;
            this.checkBox_CRC.Text = "CRC";
            // 
            // progressBar_Batt
            // 
            this.progressBar_Batt.Location = new System.Drawing.Point(170, 43);
            this.progressBar_Batt.Name = "progressBar_Batt";
            this.progressBar_Batt.Size = new System.Drawing.Size(52, 10);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.PaleGoldenrod;
            this.panel1.Controls.Add(this.checkBox_Once);
            this.panel1.Controls.Add(this.button_Close);
            this.panel1.Controls.Add(this.label_Status);
            this.panel1.Controls.Add(this.button_Open);
            this.panel1.Controls.Add(this.progressBar_Batt);
            this.panel1.Controls.Add(this.checkBox_CRC);
            this.panel1.Controls.Add(this.button_Start);
            this.panel1.Controls.Add(this.label_Tag_Count);
            this.panel1.Controls.Add(this.button_Clear);
            this.panel1.Location = new System.Drawing.Point(6, 180);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(227, 59);
            // 
            // checkBox_Once
            // 
            this.checkBox_Once.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.checkBox_Once.Location = new System.Drawing.Point(3, 35);
            this.checkBox_Once.Name = "checkBox_Once";
            this.checkBox_Once.Size = new System.Drawing.Size(61, 18);
            this.checkBox_Once.TabIndex = 16;
            this.checkBox_Once.Text = "Once";
            // 
            // button_Close
            // 
            this.button_Close.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Close.Location = new System.Drawing.Point(178, 5);
            this.button_Close.Name = "button_Close";
            this.button_Close.Size = new System.Drawing.Size(44, 16);
            this.button_Close.TabIndex = 4;
            this.button_Close.Text = "Close";
            this.button_Close.Click += new System.EventHandler(this.button_Close_Click);
            // 
            // label_Status
            // 
            this.label_Status.Location = new System.Drawing.Point(13, 79);
            this.label_Status.Name = "label_Status";
            this.label_Status.Size = new System.Drawing.Size(76, 18);
            // 
            // button_Open
            // 
            this.button_Open.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.button_Open.Location = new System.Drawing.Point(134, 5);
            this.button_Open.Name = "button_Open";
            this.button_Open.Size = new System.Drawing.Size(44, 16);
            this.button_Open.TabIndex = 3;
            this.button_Open.Text = "Open";
            this.button_Open.Click += new System.EventHandler(this.button_Open_Click);
            // 
            // textBox_Emul_Result
            // 
            this.textBox_Emul_Result.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Emul_Result.Location = new System.Drawing.Point(6, 153);
            this.textBox_Emul_Result.Name = "textBox_Emul_Result";
            this.textBox_Emul_Result.Size = new System.Drawing.Size(227, 19);
            this.textBox_Emul_Result.TabIndex = 7;
            // 
            // label_Result
            // 
            this.label_Result.Location = new System.Drawing.Point(6, 246);
            this.label_Result.Name = "label_Result";
            this.label_Result.Size = new System.Drawing.Size(227, 20);
            this.label_Result.Text = "Result";
            // 
            // Form_Main
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.label_Result);
            this.Controls.Add(this.textBox_Emul_Result);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.listView_Result);
            this.Controls.Add(this.label_Title);
            this.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.Menu = this.mainMenu_Main;
            this.MinimizeBox = false;
            this.Name = "Form_Main";
            this.Text = "UHF_Gun_Net_Test";
            this.Load += new System.EventHandler(this.Form_Main_Load);
            this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.Form_Main_KeyUp);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Form_Main_KeyDown);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label label_Title;
        private System.Windows.Forms.ListView listView_Result;
        private System.Windows.Forms.Label label_Tag_Count;
        private System.Windows.Forms.Button button_Start;
        private System.Windows.Forms.Button button_Clear;
        private System.Windows.Forms.CheckBox checkBox_CRC;
        private System.Windows.Forms.ProgressBar progressBar_Batt;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label_Status;
        private System.Windows.Forms.Button button_Open;
        private System.Windows.Forms.Button button_Close;
        private System.Windows.Forms.CheckBox checkBox_Once;
        private System.Windows.Forms.TextBox textBox_Emul_Result;
        private System.Windows.Forms.Label label_Result;
        private System.Windows.Forms.MenuItem menuItem_Main;
        private System.Windows.Forms.MenuItem menuItem_Access;
        private System.Windows.Forms.MenuItem menuItem_Config;
    }
}
