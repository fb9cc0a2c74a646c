namespace UHF_Gun_Net_Test
{
    partial class Form_Antenna
    {
        private System.ComponentModel.IContainer components = null;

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
            this.listBox_Region = new System.Windows.Forms.ListBox();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox_Power = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.menuItem_OK = new System.Windows.Forms.MenuItem();
            this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
            this.label_Version = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // listBox_Region
            // 
            this.listBox_Region.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.listBox_Region.Location = new System.Drawing.Point(13, 16);
            this.listBox_Region.Name = "listBox_Region";
            this.listBox_Region.Size = new System.Drawing.Size(215, 119);
            this.listBox_Region.TabIndex = 0;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label1.Location = new System.Drawing.Point(13, 145);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(64, 20);
            this.label1.Text = "POWER";
            // 
            // textBox_Power
            // 
            this.textBox_Power.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.textBox_Power.Location = new System.Drawing.Point(83, 145);
            this.textBox_Power.Name = "textBox_Power";
            this.textBox_Power.Size = new System.Drawing.Size(100, 19);
            this.textBox_Power.TabIndex = 2;
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label2.Location = new System.Drawing.Point(189, 145);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(39, 20);
            this.label2.Text = "Dbm";
            this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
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
            // label_Version
            // 
            this.label_Version.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label_Version.Location = new System.Drawing.Point(13, 185);
            this.label_Version.Name = "label_Version";
            this.label_Version.Size = new System.Drawing.Size(215, 33);
            this.label_Version.Text = "Version";
            this.label_Version.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // Form_Antenna
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.label_Version);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.textBox_Power);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.listBox_Region);
            this.KeyPreview = true;
            this.Menu = this.mainMenu1;
            this.MinimizeBox = false;
            this.Name = "Form_Antenna";
            this.Text = "CONFIG";
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.ListBox listBox_Region;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox_Power;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.MainMenu mainMenu1;
        private System.Windows.Forms.MenuItem menuItem_OK;
        private System.Windows.Forms.MenuItem menuItem_Cancel;
        private System.Windows.Forms.Label label_Version;
    }
}
