/*
 * Edits the MSI decoder settings in a modal dialog. Load asks the Scanner for its engine type and
 * disables the length fields for an imager. It then reads MSI_PARAMS and maps them onto the check
 * boxes, the check-digit radio group and the two length boxes. OK maps the controls back into the
 * same m_Msi and parses the lengths, and only if both parse does it write with SetMSI and close.
 * Cancel closes without writing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ScannerNet;

namespace ScanTestNet
{
    public class FMSI : Form
    {
        private IContainer components = null;
        private MainMenu mainMenu1;
        private Button BTN_CANCEL;
        private Button BTN_OK;
        private Panel panel2;
        private TextBox TB_MAXLEN;
        private TextBox TB_MINLEN;
        private Label LB_MAX;
        private Label LB_MIN;
        private Panel panel3;
        private RadioButton RD_MOD1011;
        private RadioButton RD_MOD1010;
        private RadioButton RD_MOD10;
        private Label label2;
        private CheckBox CB_XCD;
        private CheckBox CB_ENABLE;
        private Panel panel1;
        private Label label1;

        private Scanner m_Scanner;
        private MSI_PARAMS m_Msi;
        /// <summary>
        /// Public and set only in Load, so it holds the enum's default until the form has loaded.
        /// </summary>
        public SCAN_ENGINE_TYPE m_EngineType;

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
            this.TB_MAXLEN = new TextBox();
            this.TB_MINLEN = new TextBox();
            this.LB_MAX = new Label();
            this.LB_MIN = new Label();
            this.panel3 = new Panel();
            this.RD_MOD1011 = new RadioButton();
            this.RD_MOD1010 = new RadioButton();
            this.RD_MOD10 = new RadioButton();
            this.label2 = new Label();
            this.CB_XCD = new CheckBox();
            this.CB_ENABLE = new CheckBox();
            this.panel1 = new Panel();
            this.label1 = new Label();
            this.panel2.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();

            // BTN_CANCEL
            this.BTN_CANCEL.Location = new Point(124, 230);
            this.BTN_CANCEL.Name = "BTN_CANCEL";
            this.BTN_CANCEL.Size = new Size(107, 33);
            this.BTN_CANCEL.TabIndex = 15;
            this.BTN_CANCEL.Text = "Cancel";
            this.BTN_CANCEL.Click += new EventHandler(this.Btn_Cancel_Click);

            // BTN_OK
            this.BTN_OK.Location = new Point(10, 230);
            this.BTN_OK.Name = "BTN_OK";
            this.BTN_OK.Size = new Size(107, 33);
            this.BTN_OK.TabIndex = 14;
            this.BTN_OK.Text = "OK";
            this.BTN_OK.Click += new EventHandler(this.Btn_Ok_Click);

            // panel2
            this.panel2.BackColor = SystemColors.Control;
            this.panel2.Controls.Add(this.TB_MAXLEN);
            this.panel2.Controls.Add(this.TB_MINLEN);
            this.panel2.Controls.Add(this.LB_MAX);
            this.panel2.Controls.Add(this.LB_MIN);
            this.panel2.Controls.Add(this.panel3);
            this.panel2.Controls.Add(this.CB_XCD);
            this.panel2.Controls.Add(this.CB_ENABLE);
            this.panel2.Location = new Point(10, 36);
            this.panel2.Name = "panel2";
            this.panel2.Size = new Size(221, 188);

            // TB_MAXLEN
            this.TB_MAXLEN.Location = new Point(168, 163);
            this.TB_MAXLEN.Name = "TB_MAXLEN";
            this.TB_MAXLEN.Size = new Size(48, 21);
            this.TB_MAXLEN.TabIndex = 20;

            // TB_MINLEN
            this.TB_MINLEN.Location = new Point(57, 163);
            this.TB_MINLEN.Name = "TB_MINLEN";
            this.TB_MINLEN.Size = new Size(48, 21);
            this.TB_MINLEN.TabIndex = 19;

            // LB_MAX
            this.LB_MAX.Location = new Point(112, 164);
            this.LB_MAX.Name = "LB_MAX";
            this.LB_MAX.Size = new Size(59, 20);
            this.LB_MAX.Text = "Max.Len";

            // LB_MIN
            this.LB_MIN.Location = new Point(5, 164);
            this.LB_MIN.Name = "LB_MIN";
            this.LB_MIN.Size = new Size(49, 20);
            this.LB_MIN.Text = "Min.Len";

            // panel3
            this.panel3.Controls.Add(this.RD_MOD1011);
            this.panel3.Controls.Add(this.RD_MOD1010);
            this.panel3.Controls.Add(this.RD_MOD10);
            this.panel3.Controls.Add(this.label2);
            this.panel3.Location = new Point(9, 56);
            this.panel3.Name = "panel3";
            this.panel3.Size = new Size(202, 101);

            // RD_MOD1011
            this.RD_MOD1011.Location = new Point(54, 67);
            this.RD_MOD1011.Name = "RD_MOD1011";
            this.RD_MOD1011.Size = new Size(95, 20);
            this.RD_MOD1011.TabIndex = 3;
            this.RD_MOD1011.Text = "MOD 10/11";

            // RD_MOD1010
            this.RD_MOD1010.Location = new Point(54, 45);
            this.RD_MOD1010.Name = "RD_MOD1010";
            this.RD_MOD1010.Size = new Size(95, 20);
            this.RD_MOD1010.TabIndex = 2;
            this.RD_MOD1010.Text = "MOD 10/10";

            // RD_MOD10
            this.RD_MOD10.Location = new Point(54, 23);
            this.RD_MOD10.Name = "RD_MOD10";
            this.RD_MOD10.Size = new Size(95, 20);
            this.RD_MOD10.TabIndex = 1;
            this.RD_MOD10.Text = "MOD 10";

            // label2
            this.label2.Font = new Font("Tahoma", 9F, FontStyle.Bold);
            this.label2.Location = new Point(27, 2);
            this.label2.Name = "label2";
            this.label2.Size = new Size(159, 17);
            this.label2.Text = "Check Digit Verification";

            // CB_XCD
            this.CB_XCD.Location = new Point(24, 32);
            this.CB_XCD.Name = "CB_XCD";
            this.CB_XCD.Size = new Size(149, 20);
            this.CB_XCD.TabIndex = 2;
            this.CB_XCD.Text = "Transmit Check Digit";

            // CB_ENABLE
            this.CB_ENABLE.Location = new Point(24, 9);
            this.CB_ENABLE.Name = "CB_ENABLE";
            this.CB_ENABLE.Size = new Size(100, 20);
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
            this.label1.Location = new Point(30, 5);
            this.label1.Name = "label1";
            this.label1.Size = new Size(39, 14);
            this.label1.Text = "MSI";

            // FMSI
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
            this.Name = "FMSI";
            this.Text = "MSI";
            this.Load += new EventHandler(this.FMSI_Load);
            this.panel2.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        public FMSI()
        {
            InitializeComponent();
            m_Scanner = new Scanner();
            m_Msi = new MSI_PARAMS();
        }

        private void FMSI_Load(object sender, EventArgs e)
        {
            m_EngineType    = m_Scanner.GetEngineType();
            // The length boxes are only disabled, not cleared: they still show the values read
            // below, and OK sends those back as they were.
            if(m_EngineType == SCAN_ENGINE_TYPE.IMAGER)
            {
                LB_MIN.Enabled = false;
                TB_MINLEN.Enabled = false ;
                LB_MAX.Enabled = false;
                TB_MAXLEN.Enabled = false;
            }

            m_Scanner.GetMSI(out m_Msi);

            CB_ENABLE.Checked = m_Msi.bEnable;
            CB_XCD.Checked = m_Msi.bXCD;
            // nCDV 1 selects MOD 10/10, 2 selects MOD 10/11, and any other value falls to MOD 10;
            // so a stored value such as 3 is shown as MOD 10 and saved as 0 on OK.
            if(m_Msi.nCDV == 1)
            {
                RD_MOD1010.Checked = true;
            }
            else if(m_Msi.nCDV == 2)
            {
                RD_MOD1011.Checked = true;
            }
            else
            {
                RD_MOD10.Checked = true;
            }
            TB_MINLEN.Text = m_Msi.nMinLen.ToString();
            TB_MAXLEN.Text = m_Msi.nMaxLen.ToString();
        }

        private void Btn_Ok_Click(object sender, EventArgs e)
        {
            // Save the information.
            m_Msi.bEnable = CB_ENABLE.Checked;
            m_Msi.bXCD = CB_XCD.Checked;
            if (RD_MOD1010.Checked)
            {
                m_Msi.nCDV = 1;
            }
            else if (RD_MOD1011.Checked)
            {
                m_Msi.nCDV = 2;
            }
            else
            {
                m_Msi.nCDV = 0;
            }
            // Empty or non-numeric text, or a value outside the int range, is reported and the
            // dialog stays open before SetMSI, so nothing is written to the scanner.
            if (!int.TryParse(TB_MINLEN.Text, out m_Msi.nMinLen) || !int.TryParse(TB_MAXLEN.Text, out m_Msi.nMaxLen))
            {
                MessageBox.Show("Input correct length");
                return;
            }

            m_Scanner.SetMSI(ref m_Msi);
            DialogResult = DialogResult.OK;
        }

        private void Btn_Cancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }
    }
}
