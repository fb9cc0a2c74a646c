/*
 * Opens a main window with three buttons, each of which creates a new dialog (symbology, MSI or
 * Korea Post) and shows it modally. ShowDialog blocks the click handler until that dialog closes,
 * so only one dialog is open at a time.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ScanTestNet
{
    /// <summary>
    /// Main window: opens the symbology, MSI and Korea Post dialogs.
    /// </summary>
    public class FSCANTEST : Form
    {
        private IContainer components = null;
        private MainMenu mainMenu1;
        private Button BN_SYMBOLOGY;
        private Button BN_MSI;
        private Button BN_KOREAPOST;

        public FSCANTEST()
        {
            InitializeComponent();
        }

        /// <summary>
        /// A new instance is built on every click; the handler does not return until the user
        /// closes it.
        /// </summary>
        private void BN_SYMBOLOGY_Click(object sender, EventArgs e)
        {
            FSYMBOLOGY form = new FSYMBOLOGY();
            form.ShowDialog();
        }

        private void BN_MSI_Click(object sender, EventArgs e)
        {
            FMSI form = new FMSI();
            form.ShowDialog();
        }

        private void BN_KOREAPOST_Click(object sender, EventArgs e)
        {
            FKOREAPOST form = new FKOREAPOST();
            form.ShowDialog();
        }

        /// <summary>
        /// Releases the designer component container if one was created; on this form it is never
        /// assigned.
        /// </summary>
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
            this.BN_SYMBOLOGY = new Button();
            this.BN_MSI = new Button();
            this.BN_KOREAPOST = new Button();
            this.SuspendLayout();

            // BN_SYMBOLOGY
            this.BN_SYMBOLOGY.Location = new Point(60, 40);
            this.BN_SYMBOLOGY.Name = "BN_SYMBOLOGY";
            this.BN_SYMBOLOGY.Size = new Size(120, 30);
            this.BN_SYMBOLOGY.TabIndex = 0;
            this.BN_SYMBOLOGY.Text = "SYMBOLOGY";
            this.BN_SYMBOLOGY.Click += new EventHandler(this.BN_SYMBOLOGY_Click);

            // BN_MSI
            this.BN_MSI.Location = new Point(60, 80);
            this.BN_MSI.Name = "BN_MSI";
            this.BN_MSI.Size = new Size(120, 30);
            this.BN_MSI.TabIndex = 1;
            this.BN_MSI.Text = "MSI";
            this.BN_MSI.Click += new EventHandler(this.BN_MSI_Click);

            // BN_KOREAPOST
            this.BN_KOREAPOST.Location = new Point(60, 120);
            this.BN_KOREAPOST.Name = "BN_KOREAPOST";
            this.BN_KOREAPOST.Size = new Size(120, 30);
            this.BN_KOREAPOST.TabIndex = 2;
            this.BN_KOREAPOST.Text = "KOREA POST";
            this.BN_KOREAPOST.Click += new EventHandler(this.BN_KOREAPOST_Click);

            // FSCANTEST
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(240, 268);
            this.Controls.Add(this.BN_KOREAPOST);
            this.Controls.Add(this.BN_MSI);
            this.Controls.Add(this.BN_SYMBOLOGY);
            this.Menu = this.mainMenu1;
            this.Name = "FSCANTEST";
            this.Text = "ScanTestNet";
            this.ResumeLayout(false);
        }
    }
}
