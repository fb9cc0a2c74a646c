/*
 * Shows a modal dialog with one check box for the KOREA POST setting. Load reads the parameters
 * from a Scanner into m_KoreaPost and shows bEnable. OK copies the box back and writes the whole
 * structure with SetKOREAPOST, and Cancel closes without writing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ScannerNet;

namespace ScanTestNet
{
    public class FKOREAPOST : Form
    {
        private IContainer components = null;
        private MainMenu mainMenu1;
        private Button BTN_CANCEL;
        private Button BTN_OK;
        private Panel panel2;
        private CheckBox CB_ENABLE;
        private Panel panel1;
        private Label label1;

        private Scanner m_Scanner;
        /// <summary>
        /// Created in the constructor, then replaced by GetKOREAPOST at Load, so OK sends back what
        /// was read with only bEnable changed.
        /// </summary>
        private KOREAPOST_PARAMS m_KoreaPost;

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
            this.mainMenu1 = new MainMenu();
            this.BTN_CANCEL = new Button();
            this.BTN_OK = new Button();
            this.panel2 = new Panel();
            this.CB_ENABLE = new CheckBox();
            this.panel1 = new Panel();
            this.label1 = new Label();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();

            // BTN_CANCEL
            this.BTN_CANCEL.Location = new Point(124, 230);
            this.BTN_CANCEL.Name = "BTN_CANCEL";
            this.BTN_CANCEL.Size = new Size(107, 33);
            this.BTN_CANCEL.TabIndex = 23;
            this.BTN_CANCEL.Text = "Cancel";
            this.BTN_CANCEL.Click += new EventHandler(this.Btn_Cancel_Click);

            // BTN_OK
            this.BTN_OK.Location = new Point(10, 230);
            this.BTN_OK.Name = "BTN_OK";
            this.BTN_OK.Size = new Size(107, 33);
            this.BTN_OK.TabIndex = 22;
            this.BTN_OK.Text = "OK";
            this.BTN_OK.Click += new EventHandler(this.Btn_Ok_Click);

            // panel2
            this.panel2.BackColor = SystemColors.Control;
            this.panel2.Controls.Add(this.CB_ENABLE);
            this.panel2.Location = new Point(10, 36);
            this.panel2.Name = "panel2";
            this.panel2.Size = new Size(221, 188);

            // CB_ENABLE
            this.CB_ENABLE.Location = new Point(69, 86);
            this.CB_ENABLE.Name = "CB_ENABLE";
            this.CB_ENABLE.Size = new Size(83, 20);
            this.CB_ENABLE.TabIndex = 0;
            this.CB_ENABLE.Text = "Enable";

            // panel1
            this.panel1.BackColor = SystemColors.Control;
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new Point(74, 5);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(90, 25);

            // label1
            this.label1.Font = new Font("Tahoma", 9F, FontStyle.Bold);
            this.label1.Location = new Point(4, 5);
            this.label1.Name = "label1";
            this.label1.Size = new Size(84, 14);
            this.label1.Text = "KOREA POST";

            // FKOREAPOST
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(240, 268);
            this.Controls.Add(this.BTN_CANCEL);
            this.Controls.Add(this.BTN_OK);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Menu = this.mainMenu1;
            this.MinimizeBox = false;
            this.Name = "FKOREAPOST";
            this.Text = "KOREAPOST";
            this.Load += new EventHandler(this.FKOREAPOST_Load);
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        public FKOREAPOST()
        {
            InitializeComponent();
            m_Scanner = new Scanner();
            m_KoreaPost = new KOREAPOST_PARAMS();
        }

        private void FKOREAPOST_Load(object sender, EventArgs e)
        {
            m_Scanner.GetKOREAPOST(out m_KoreaPost);
            CB_ENABLE.Checked = m_KoreaPost.bEnable;
        }

        private void Btn_Ok_Click(object sender, EventArgs e)
        {
            // Save the information.
            m_KoreaPost.bEnable = CB_ENABLE.Checked;

            m_Scanner.SetKOREAPOST(ref m_KoreaPost);
            DialogResult = DialogResult.OK;
        }

        private void Btn_Cancel_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes a modal form; nothing reaches the scanner on this path.
            DialogResult = DialogResult.Cancel;
        }
    }
}
