/*
 * Sets up a modal key dialog. InitializeComponent lays out the controls and wires both button
 * handlers, so the constructor must call it before it fills the labels and the combo box. Setting
 * DialogResult in either handler closes the dialog. Only OK writes Form1's statics, so after
 * Cancel they keep their earlier values.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace WLANTestNet
{
    /// <summary>
    /// Key entry for a secured network: shows its SSID and signal, and on OK leaves the key and
    /// the encryption type (1 WEP, 2 WPA-PSK, 3 WPA2-PSK) in Form1.m_password and Form1.type.
    /// </summary>
    public class Password : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label m_ssid;
        private System.Windows.Forms.Label m_rssi;
        private System.Windows.Forms.ComboBox m_type;
        private System.Windows.Forms.TextBox m_key;
        private System.Windows.Forms.Button m_ok;
        private System.Windows.Forms.Button m_cancel;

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
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.m_ssid = new System.Windows.Forms.Label();
            this.m_rssi = new System.Windows.Forms.Label();
            this.m_type = new System.Windows.Forms.ComboBox();
            this.m_key = new System.Windows.Forms.TextBox();
            this.m_ok = new System.Windows.Forms.Button();
            this.m_cancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(240, 23);
            this.label1.Text = "Password";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(13, 33);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(83, 20);
            this.label2.Text = "SSID:";
            // 
            // m_ssid
            // 
            this.m_ssid.Location = new System.Drawing.Point(100, 33);
            this.m_ssid.Name = "m_ssid";
            this.m_ssid.Size = new System.Drawing.Size(127, 20);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(13, 57);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(83, 20);
            this.label3.Text = "Signal:";
            // 
            // m_rssi
            // 
            this.m_rssi.Location = new System.Drawing.Point(100, 57);
            this.m_rssi.Name = "m_rssi";
            this.m_rssi.Size = new System.Drawing.Size(127, 20);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(13, 84);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(83, 20);
            this.label4.Text = "Encryption:";
            // 
            // m_type
            // 
            this.m_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_type.Items.Add("WEP");
            this.m_type.Items.Add("WPA-PSK");
            this.m_type.Items.Add("WPA2-PSK");
            this.m_type.Location = new System.Drawing.Point(100, 81);
            this.m_type.Name = "m_type";
            this.m_type.Size = new System.Drawing.Size(127, 23);
            this.m_type.TabIndex = 1;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(13, 114);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(83, 20);
            this.label5.Text = "Key:";
            // 
            // m_key
            // 
            this.m_key.Location = new System.Drawing.Point(100, 111);
            this.m_key.Name = "m_key";
            this.m_key.PasswordChar = '*';
            this.m_key.Size = new System.Drawing.Size(127, 23);
            this.m_key.TabIndex = 0;
            // 
            // m_ok
            // 
            this.m_ok.Location = new System.Drawing.Point(13, 150);
            this.m_ok.Name = "m_ok";
            this.m_ok.Size = new System.Drawing.Size(72, 27);
            this.m_ok.TabIndex = 2;
            this.m_ok.Text = "OK";
            this.m_ok.Click += new System.EventHandler(this.m_ok_Click);
            // 
            // m_cancel
            // 
            this.m_cancel.Location = new System.Drawing.Point(155, 150);
            this.m_cancel.Name = "m_cancel";
            this.m_cancel.Size = new System.Drawing.Size(72, 27);
            this.m_cancel.TabIndex = 3;
            this.m_cancel.Text = "Cancel";
            this.m_cancel.Click += new System.EventHandler(this.m_cancel_Click);
            // 
            // Password
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(240, 190);
            this.Controls.Add(this.m_cancel);
            this.Controls.Add(this.m_ok);
            this.Controls.Add(this.m_key);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.m_type);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.m_rssi);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.m_ssid);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.MinimizeBox = false;
            this.Name = "Password";
            this.Text = "Password";
            this.ResumeLayout(false);

        }

        public Password(string ssid, string rssi)
        {
            InitializeComponent();

            m_ssid.Text = ssid;
            // The caller passes the bare number, and the unit is added here: "-62" shows as "-62
            // dBm".
            m_rssi.Text = rssi + " dBm";
            // Index 0 is WEP, so a user who never opens the box still gets type 1 on OK, not 0.
            m_type.SelectedIndex = 0;
        }

        private void m_ok_Click(object sender, EventArgs e)
        {
            // Form1 reads both statics once the dialog has closed with OK.
            Form1.m_password = m_key.Text;
            // Item index plus one, e.g. WPA2-PSK at index 2 becomes type 3.
            Form1.type = m_type.SelectedIndex + 1;
            this.DialogResult = DialogResult.OK;
        }

        private void m_cancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
    }
}
