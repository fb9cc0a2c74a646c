/*
 * Lets the user switch barcode symbologies on and off. m_DECODER holds the flags: Load fills it
 * with GetSymbology, and SetCheckBox copies its fourteen flags to the check boxes. ALL and DEFAULT
 * change the scanner at once and then reread the flags the same way. OK copies the boxes into
 * m_DECODER and writes it with SetSymbology. CLOSE only sets DialogResult, so it does not undo ALL
 * or DEFAULT.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ScannerNet;

namespace ScanTestNet
{
    public class FSYMBOLOGY : Form
    {
        private Scanner     m_Scanner;
        private DECODER     m_DECODER;
        /// <summary>
        /// Public and set only in Load; before the form loads it holds the enum's default.
        /// </summary>
        public SCAN_ENGINE_TYPE m_EngineType;

        private IContainer components = null;
        private MainMenu mainMenu1;
        private CheckBox CB_UPCA;
        private CheckBox CB_EAN13;
        private CheckBox CB_CODE39;
        private CheckBox CB_CODE93;
        private CheckBox CB_CODE25;
        private CheckBox CB_KOREAPOST;
        private CheckBox CB_GS1;
        private CheckBox CB_TELEPEN;
        private CheckBox CB_MSI;
        private CheckBox CB_CODABAR;
        private CheckBox CB_CODE11;
        private CheckBox CB_CODE128;
        private CheckBox CB_EAN8;
        private CheckBox CB_UPCE;
        private Button BN_ALL;
        private Button BN_DEFAULT;
        private Button BN_OK;
        private Button BN_CLOSE;

        public FSYMBOLOGY()
        {
            InitializeComponent();
            m_Scanner   = new Scanner();
            m_DECODER   = new DECODER();
        }

        private void FSYMBOLOGY_Load(object sender, EventArgs e)
        {
            m_EngineType = m_Scanner.GetEngineType();
            // KOREA POST and TELEPEN are only disabled for an imager; SetCheckBox still shows
            // their read values and OK writes them back unchanged.
            if(m_EngineType == SCAN_ENGINE_TYPE.IMAGER)
            {
                CB_KOREAPOST.Enabled = false;
                CB_TELEPEN.Enabled = false;
            }

            m_Scanner.GetSymbology(out m_DECODER);
            SetCheckBox();
        }

        private void BN_ALL_Click(object sender, EventArgs e)
        {
            // Writes to the scanner before rereading, so the boxes follow whatever SetSymbologyAll
            // left set, and pressing CLOSE afterwards keeps this change.
            m_Scanner.SetSymbologyAll();
            m_Scanner.GetSymbology(out m_DECODER);
            SetCheckBox();
        }

        private void BN_DEFAULT_Click(object sender, EventArgs e)
        {
            m_Scanner.SetSymbologyDefault();
            m_Scanner.GetSymbology(out m_DECODER);
            SetCheckBox();
        }

        private void BN_OK_Click(object sender, EventArgs e)
        {
            // Only these fourteen flags come from the form; anything else in m_DECODER stays as
            // the last GetSymbology returned it.
            m_DECODER.bUPCA = CB_UPCA.Checked;
            m_DECODER.bUPCE = CB_UPCE.Checked;
            m_DECODER.bEAN13 = CB_EAN13.Checked;
            m_DECODER.bEAN8 = CB_EAN8.Checked;
            m_DECODER.bCODE39 = CB_CODE39.Checked;
            m_DECODER.bCODE128 = CB_CODE128.Checked;
            m_DECODER.bCODE93 = CB_CODE93.Checked;
            m_DECODER.bCODE11 = CB_CODE11.Checked;
            m_DECODER.bCODE25 = CB_CODE25.Checked;
            m_DECODER.bCODABAR = CB_CODABAR.Checked;
            m_DECODER.bKOREAPOST = CB_KOREAPOST.Checked;
            m_DECODER.bMSI = CB_MSI.Checked;
            m_DECODER.bGS1 = CB_GS1.Checked;
            m_DECODER.bTELEPEN = CB_TELEPEN.Checked;

            m_Scanner.SetSymbology(ref m_DECODER);
            DialogResult = DialogResult.OK;
        }

        private void BN_CLOSE_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Copies the same fourteen flags BN_OK reads back; it must follow GetSymbology, or the
        /// boxes show the DECODER created in the constructor.
        /// </summary>
        public void SetCheckBox()
        {
            CB_UPCA.Checked = m_DECODER.bUPCA ;
            CB_UPCE.Checked = m_DECODER.bUPCE ;
            CB_EAN13.Checked = m_DECODER.bEAN13 ;
            CB_EAN8.Checked = m_DECODER.bEAN8 ;
            CB_CODE39.Checked = m_DECODER.bCODE39 ;
            CB_CODE128.Checked = m_DECODER.bCODE128 ;
            CB_CODE93.Checked = m_DECODER.bCODE93 ;
            CB_CODE11.Checked = m_DECODER.bCODE11 ;
            CB_CODE25.Checked = m_DECODER.bCODE25 ;
            CB_CODABAR.Checked = m_DECODER.bCODABAR ;
            CB_KOREAPOST.Checked = m_DECODER.bKOREAPOST ;
            CB_MSI.Checked = m_DECODER.bMSI ;
            CB_GS1.Checked = m_DECODER.bGS1 ;
            CB_TELEPEN.Checked = m_DECODER.bTELEPEN ;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The check boxes form two columns at x 11 and 120, in rows 23 apart from y 35, with tab
        /// order 0 to 6 down the left column and 7 to 13 down the right.
        /// </summary>
        private void InitializeComponent()
        {
            this.mainMenu1 = new MainMenu();
            this.CB_UPCA = new CheckBox();
            this.CB_EAN13 = new CheckBox();
            this.CB_CODE39 = new CheckBox();
            this.CB_CODE93 = new CheckBox();
            this.CB_CODE25 = new CheckBox();
            this.CB_KOREAPOST = new CheckBox();
            this.CB_GS1 = new CheckBox();
            this.CB_TELEPEN = new CheckBox();
            this.CB_MSI = new CheckBox();
            this.CB_CODABAR = new CheckBox();
            this.CB_CODE11 = new CheckBox();
            this.CB_CODE128 = new CheckBox();
            this.CB_EAN8 = new CheckBox();
            this.CB_UPCE = new CheckBox();
            this.BN_ALL = new Button();
            this.BN_DEFAULT = new Button();
            this.BN_OK = new Button();
            this.BN_CLOSE = new Button();
            this.SuspendLayout();

            // CB_UPCA
            this.CB_UPCA.Location = new Point(11, 35);
            this.CB_UPCA.Name = "CB_UPCA";
            this.CB_UPCA.Size = new Size(100, 20);
            this.CB_UPCA.TabIndex = 0;
            this.CB_UPCA.Text = "UPC-A";

            // CB_EAN13
            this.CB_EAN13.Location = new Point(11, 58);
            this.CB_EAN13.Name = "CB_EAN13";
            this.CB_EAN13.Size = new Size(100, 20);
            this.CB_EAN13.TabIndex = 1;
            this.CB_EAN13.Text = "EAN-13";

            // CB_CODE39
            this.CB_CODE39.Location = new Point(11, 81);
            this.CB_CODE39.Name = "CB_CODE39";
            this.CB_CODE39.Size = new Size(100, 20);
            this.CB_CODE39.TabIndex = 2;
            this.CB_CODE39.Text = "CODE39";

            // CB_CODE93
            this.CB_CODE93.Location = new Point(11, 104);
            this.CB_CODE93.Name = "CB_CODE93";
            this.CB_CODE93.Size = new Size(100, 20);
            this.CB_CODE93.TabIndex = 3;
            this.CB_CODE93.Text = "CODE93";

            // CB_CODE25
            this.CB_CODE25.Location = new Point(11, 127);
            this.CB_CODE25.Name = "CB_CODE25";
            this.CB_CODE25.Size = new Size(100, 20);
            this.CB_CODE25.TabIndex = 4;
            this.CB_CODE25.Text = "CODE25";

            // CB_KOREAPOST
            this.CB_KOREAPOST.Location = new Point(11, 150);
            this.CB_KOREAPOST.Name = "CB_KOREAPOST";
            this.CB_KOREAPOST.Size = new Size(100, 20);
            this.CB_KOREAPOST.TabIndex = 5;
            this.CB_KOREAPOST.Text = "KOREA POST";

            // CB_GS1
            this.CB_GS1.Location = new Point(11, 173);
            this.CB_GS1.Name = "CB_GS1";
            this.CB_GS1.Size = new Size(100, 20);
            this.CB_GS1.TabIndex = 6;
            this.CB_GS1.Text = "GS1";

            // CB_TELEPEN
            this.CB_TELEPEN.Location = new Point(120, 173);
            this.CB_TELEPEN.Name = "CB_TELEPEN";
            this.CB_TELEPEN.Size = new Size(100, 20);
            this.CB_TELEPEN.TabIndex = 13;
            this.CB_TELEPEN.Text = "TELEPEN";

            // CB_MSI
            this.CB_MSI.Location = new Point(120, 150);
            this.CB_MSI.Name = "CB_MSI";
            this.CB_MSI.Size = new Size(100, 20);
            this.CB_MSI.TabIndex = 12;
            this.CB_MSI.Text = "MSI";

            // CB_CODABAR
            this.CB_CODABAR.Location = new Point(120, 127);
            this.CB_CODABAR.Name = "CB_CODABAR";
            this.CB_CODABAR.Size = new Size(100, 20);
            this.CB_CODABAR.TabIndex = 11;
            this.CB_CODABAR.Text = "CODABAR";

            // CB_CODE11
            this.CB_CODE11.Location = new Point(120, 104);
            this.CB_CODE11.Name = "CB_CODE11";
            this.CB_CODE11.Size = new Size(100, 20);
            this.CB_CODE11.TabIndex = 10;
            this.CB_CODE11.Text = "CODE11";

            // CB_CODE128
            this.CB_CODE128.Location = new Point(120, 81);
            this.CB_CODE128.Name = "CB_CODE128";
            this.CB_CODE128.Size = new Size(100, 20);
            this.CB_CODE128.TabIndex = 9;
            this.CB_CODE128.Text = "CODE128";

            // CB_EAN8
            this.CB_EAN8.Location = new Point(120, 58);
            this.CB_EAN8.Name = "CB_EAN8";
            this.CB_EAN8.Size = new Size(100, 20);
            this.CB_EAN8.TabIndex = 8;
            this.CB_EAN8.Text = "EAN-8";

            // CB_UPCE
            this.CB_UPCE.Location = new Point(120, 35);
            this.CB_UPCE.Name = "CB_UPCE";
            this.CB_UPCE.Size = new Size(100, 20);
            this.CB_UPCE.TabIndex = 7;
            this.CB_UPCE.Text = "UPC-E";

            // BN_ALL
            this.BN_ALL.Location = new Point(11, 206);
            this.BN_ALL.Name = "BN_ALL";
            this.BN_ALL.Size = new Size(100, 25);
            this.BN_ALL.TabIndex = 14;
            this.BN_ALL.Text = "ALL";
            this.BN_ALL.Click += new EventHandler(this.BN_ALL_Click);

            // BN_DEFAULT
            this.BN_DEFAULT.Location = new Point(120, 206);
            this.BN_DEFAULT.Name = "BN_DEFAULT";
            this.BN_DEFAULT.Size = new Size(100, 25);
            this.BN_DEFAULT.TabIndex = 15;
            this.BN_DEFAULT.Text = "DEFAULT";
            this.BN_DEFAULT.Click += new EventHandler(this.BN_DEFAULT_Click);

            // BN_OK
            this.BN_OK.Location = new Point(11, 237);
            this.BN_OK.Name = "BN_OK";
            this.BN_OK.Size = new Size(100, 25);
            this.BN_OK.TabIndex = 16;
            this.BN_OK.Text = "OK";
            this.BN_OK.Click += new EventHandler(this.BN_OK_Click);

            // BN_CLOSE
            this.BN_CLOSE.Location = new Point(120, 237);
            this.BN_CLOSE.Name = "BN_CLOSE";
            this.BN_CLOSE.Size = new Size(100, 25);
            this.BN_CLOSE.TabIndex = 17;
            this.BN_CLOSE.Text = "CLOSE";
            this.BN_CLOSE.Click += new EventHandler(this.BN_CLOSE_Click);

            // FSYMBOLOGY
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(240, 268);
            this.Controls.Add(this.BN_CLOSE);
            this.Controls.Add(this.BN_OK);
            this.Controls.Add(this.BN_DEFAULT);
            this.Controls.Add(this.BN_ALL);
            this.Controls.Add(this.CB_TELEPEN);
            this.Controls.Add(this.CB_MSI);
            this.Controls.Add(this.CB_CODABAR);
            this.Controls.Add(this.CB_CODE11);
            this.Controls.Add(this.CB_CODE128);
            this.Controls.Add(this.CB_EAN8);
            this.Controls.Add(this.CB_UPCE);
            this.Controls.Add(this.CB_GS1);
            this.Controls.Add(this.CB_KOREAPOST);
            this.Controls.Add(this.CB_CODE25);
            this.Controls.Add(this.CB_CODE93);
            this.Controls.Add(this.CB_CODE39);
            this.Controls.Add(this.CB_EAN13);
            this.Controls.Add(this.CB_UPCA);
            this.Menu = this.mainMenu1;
            this.Name = "FSYMBOLOGY";
            this.Text = "SYMBOLOGY";
            this.Load += new EventHandler(this.FSYMBOLOGY_Load);
            this.ResumeLayout(false);
        }
    }
}
