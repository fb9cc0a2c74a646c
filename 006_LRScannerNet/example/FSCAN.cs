/*
 * The constructor creates the scanner, Load opens it and subscribes OnScanData, the Read button
 * starts a read, and Closed closes the scanner. Results reach the form only through the data
 * event, whose handler overwrites both read-only boxes with the latest barcode type and data.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using LRScannerNet;

namespace LRScannerExample
{
    /// <summary>
    /// Example host of LRScannerNet: opens the scanner, starts a read with the Read button and
    /// shows the data and type of each barcode that LRScannerDataEvent delivers.
    /// </summary>
    public class FSCAN : Form
    {
        private IContainer components = null;
        private Label LB_TYPE;
        private TextBox TB_TYPE;
        private Label LB_DATA;
        private TextBox TB_DATA;
        private Button BTN_READ;

        private LRScanner m_Scanner;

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
            this.LB_TYPE = new Label();
            this.TB_TYPE = new TextBox();
            this.LB_DATA = new Label();
            this.TB_DATA = new TextBox();
            this.BTN_READ = new Button();
            this.SuspendLayout();

            // LB_TYPE
            this.LB_TYPE.Location = new Point(10, 14);
            this.LB_TYPE.Name = "LB_TYPE";
            this.LB_TYPE.Size = new Size(50, 20);
            this.LB_TYPE.Text = "Type";

            // TB_TYPE
            this.TB_TYPE.Location = new Point(60, 10);
            this.TB_TYPE.Name = "TB_TYPE";
            this.TB_TYPE.ReadOnly = true;
            this.TB_TYPE.Size = new Size(170, 21);
            this.TB_TYPE.TabIndex = 1;

            // LB_DATA
            this.LB_DATA.Location = new Point(10, 44);
            this.LB_DATA.Name = "LB_DATA";
            this.LB_DATA.Size = new Size(50, 20);
            this.LB_DATA.Text = "Data";

            // TB_DATA
            this.TB_DATA.Location = new Point(60, 40);
            this.TB_DATA.Multiline = true;
            this.TB_DATA.Name = "TB_DATA";
            this.TB_DATA.ReadOnly = true;
            this.TB_DATA.Size = new Size(170, 140);
            this.TB_DATA.TabIndex = 2;

            // BTN_READ
            this.BTN_READ.Location = new Point(10, 230);
            this.BTN_READ.Name = "BTN_READ";
            this.BTN_READ.Size = new Size(220, 33);
            this.BTN_READ.TabIndex = 0;
            this.BTN_READ.Text = "Read";
            this.BTN_READ.Click += new EventHandler(this.Btn_Read_Click);

            // FSCAN
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(240, 268);
            this.Controls.Add(this.LB_TYPE);
            this.Controls.Add(this.TB_TYPE);
            this.Controls.Add(this.LB_DATA);
            this.Controls.Add(this.TB_DATA);
            this.Controls.Add(this.BTN_READ);
            this.Name = "FSCAN";
            this.Text = "LRScanner";
            this.Load += new EventHandler(this.FSCAN_Load);
            this.Closed += new EventHandler(this.FSCAN_Closed);
            this.ResumeLayout(false);
        }

        public FSCAN()
        {
            InitializeComponent();
            m_Scanner = new LRScanner();
        }

        private void FSCAN_Load(object sender, EventArgs e)
        {
            m_Scanner.Open();
            m_Scanner.LRScannerDataEvent += new LRScannerDataDelegate(this.OnScanData);
        }

        private void FSCAN_Closed(object sender, EventArgs e)
        {
            // Pairs with Open in FSCAN_Load, so the scanner stays open for exactly as long as the
            // form is shown.
            m_Scanner.Close();
        }

        private void Btn_Read_Click(object sender, EventArgs e)
        {
            m_Scanner.Read();
        }

        private void OnScanData(object sender, LRScannerDataArgs e)
        {
            TB_TYPE.Text = e.ScanType;
            TB_DATA.Text = e.ScanData;
        }
    }
}
