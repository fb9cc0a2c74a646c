/*
 * Provides a four-tab Windows Forms front end over one WLANNet.WLANNet wrapper held in Wlan, with
 * pages to scan for and join access points, to view link status, to manage and import or export
 * profiles, and to show versions. Button, list and tab events call into the wrapper, which fills
 * structs such as WLAN_STATUS, WLAN_SSID and WLAN_CONFIG_NAME that the form turns into list rows
 * and labels. Two static timers drive refresh: SSIDtimer updates signal strength every second for
 * the life of the form, while timer rebuilds the status list every five seconds only while the
 * Status tab is selected. Power switching runs on a worker thread, while OnOffTimer animates a
 * countdown and the static m_On flag records the requested power state and gates scanning.
 * RealConnect reads the static m_password and type fields once the Password dialog it opens has
 * closed.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;
using System.Text;
using System.Runtime.InteropServices;


using WLANNet;

namespace WLANTestNet
{
    public class Form1 : System.Windows.Forms.Form
    {
        /// <summary>
        /// Action code passed to SystemParametersInfo in the constructor to read the platform name
        /// into a string buffer.
        /// </summary>
        private const int SPI_GETPLATFORMTYPE = 257;

        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.TabControl WLANTAP;
        private System.Windows.Forms.TabPage ConnectAP;
        private System.Windows.Forms.TabPage Status;

        private System.Windows.Forms.Button Connect;
        private System.Windows.Forms.Button Search;
        private System.Windows.Forms.ListView listView1;
        private System.Windows.Forms.TabPage Profile;
        private System.Windows.Forms.ColumnHeader Ssid;
        private System.Windows.Forms.ColumnHeader Rssi;
        private System.Windows.Forms.ColumnHeader Privacy;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.ComboBox profiles;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Label m_active;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.TextBox m_filepath;

        /// <summary>
        /// Created anew for each secured connect in RealConnect and disposed as soon as ShowDialog
        /// returns.
        /// </summary>
        private Password option;

        /// <summary>
        /// Read by RealConnect after the Password dialog closes, and reset to empty in the
        /// constructor; an empty value stops the connect even when the dialog returns OK.
        /// </summary>
        public static string m_password;
        /// <summary>
        /// Read by RealConnect after the dialog; when it is 1 the password length picks the last
        /// ConnectAPEX argument, otherwise 2 is passed.
        /// </summary>
        public static int type;
        public string APPVERSION = "1.0.2";
        public string APPRELEASE = "2013-11-26";

        private System.Windows.Forms.Button OnOff;
        private System.Windows.Forms.SaveFileDialog FileDialog;
        private System.Windows.Forms.OpenFileDialog FileDialog2;

        /// <summary>
        /// Five-second status refresh, running only while tab index 1 is shown; the other tabs and
        /// a successful import turn it off.
        /// </summary>
        private static System.Windows.Forms.Timer timer;
        /// <summary>
        /// One-second tick that calls ViewRSSI whichever tab is showing.
        /// </summary>
        private static System.Windows.Forms.Timer SSIDtimer;

        private System.Windows.Forms.Panel onoff_panel;
        private System.Windows.Forms.ProgressBar onoff_progressBar;
        private System.Windows.Forms.Label remaintime_label1;
        private System.Windows.Forms.Label onoff_label;
        private System.Windows.Forms.Button m_button_Export;
        private System.Windows.Forms.Button m_button_Import;
        private System.Windows.Forms.Label m_result;
        public static bool ing;
        /// <summary>
        /// Set from the radio power state at startup and flipped by OnOff_Click as soon as the
        /// power thread starts, not when it finishes; FindAPList scans only while it is true.
        /// </summary>
        public static bool m_On;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.ListView m_list_status;
        private System.Windows.Forms.Label m_rssi;
        private System.Windows.Forms.ColumnHeader Item;
        private System.Windows.Forms.ColumnHeader Value;
        /// <summary>
        /// Elapsed countdown in milliseconds, advanced by 100 on each OnOffTimer tick and compared
        /// against the progress bar maximum.
        /// </summary>
        public static int ProgressValue;
        /// <summary>
        /// A new thread running ThreadFunc is made for each power button click.
        /// </summary>
        public System.Threading.Thread th;
        
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button button3;
        private System.Windows.Forms.Button button4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.ComboBox comboBox1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label m_szDLL_version;
        private System.Windows.Forms.Label m_szAPP_version;
        private System.Windows.Forms.Label m_szNetDLL_version;
        /// <summary>
        /// The one wrapper instance that every handler calls through, so all pages see the same
        /// radio and profile state.
        /// </summary>
        private WLANNet.WLANNet Wlan = new WLANNet.WLANNet();

        /// <summary>
        /// P/Invoke into coredll.dll, the Windows CE system library; it is used only by the
        /// constructor to read the platform type string.
        /// </summary>
        [DllImport("coredll.dll", EntryPoint = "SystemParametersInfo")]
        public static extern bool SystemParametersInfo(uint uiAction,
            uint uiParam, StringBuilder pvParam, bool fWinIni);

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the tab pages in the order Connect AP, Status, Profile and About, which sets the
        /// indices 0 to 3 that WLANTAP_SelectedIndexChanged switches on. Layout is suspended on
        /// each container while controls are added and resumed at the end. Event wiring here ties
        /// the UI to the handlers, and listView1's SelectedIndexChanged goes to ListClick, so
        /// picking a scanned row connects at once. The export dialog opens on filter 2, all files,
        /// and the import dialog on filter 1, the .sdc filter.
        /// </summary>
        private void InitializeComponent()
        {
            this.WLANTAP = new System.Windows.Forms.TabControl();
            this.ConnectAP = new System.Windows.Forms.TabPage();
            this.onoff_panel = new System.Windows.Forms.Panel();
            this.remaintime_label1 = new System.Windows.Forms.Label();
            this.onoff_label = new System.Windows.Forms.Label();
            this.onoff_progressBar = new System.Windows.Forms.ProgressBar();
            this.OnOff = new System.Windows.Forms.Button();
            this.Connect = new System.Windows.Forms.Button();
            this.Search = new System.Windows.Forms.Button();
            this.listView1 = new System.Windows.Forms.ListView();
            this.Ssid = new System.Windows.Forms.ColumnHeader();
            this.Rssi = new System.Windows.Forms.ColumnHeader();
            this.Privacy = new System.Windows.Forms.ColumnHeader();
            this.Status = new System.Windows.Forms.TabPage();
            this.m_rssi = new System.Windows.Forms.Label();
            this.m_list_status = new System.Windows.Forms.ListView();
            this.Item = new System.Windows.Forms.ColumnHeader();
            this.Value = new System.Windows.Forms.ColumnHeader();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.Profile = new System.Windows.Forms.TabPage();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label12 = new System.Windows.Forms.Label();
            this.m_button_Export = new System.Windows.Forms.Button();
            this.m_button_Import = new System.Windows.Forms.Button();
            this.m_result = new System.Windows.Forms.Label();
            this.m_filepath = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label9 = new System.Windows.Forms.Label();
            this.m_active = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.button2 = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.label11 = new System.Windows.Forms.Label();
            this.profiles = new System.Windows.Forms.ComboBox();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.panel3 = new System.Windows.Forms.Panel();
            this.m_szNetDLL_version = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.m_szDLL_version = new System.Windows.Forms.Label();
            this.m_szAPP_version = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.FileDialog = new System.Windows.Forms.SaveFileDialog();
            this.FileDialog2 = new System.Windows.Forms.OpenFileDialog();
            this.label1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.button3 = new System.Windows.Forms.Button();
            this.button4 = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.WLANTAP.SuspendLayout();
            this.ConnectAP.SuspendLayout();
            this.onoff_panel.SuspendLayout();
            this.Status.SuspendLayout();
            this.Profile.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // WLANTAP
            // 
            this.WLANTAP.Controls.Add(this.ConnectAP);
            this.WLANTAP.Controls.Add(this.Status);
            this.WLANTAP.Controls.Add(this.Profile);
            this.WLANTAP.Controls.Add(this.tabPage1);
            this.WLANTAP.Dock = System.Windows.Forms.DockStyle.Fill;
            this.WLANTAP.Location = new System.Drawing.Point(0, 0);
            this.WLANTAP.Name = "WLANTAP";
            this.WLANTAP.SelectedIndex = 0;
            this.WLANTAP.Size = new System.Drawing.Size(240, 275);
            this.WLANTAP.TabIndex = 0;
            this.WLANTAP.SelectedIndexChanged += new System.EventHandler(this.WLANTAP_SelectedIndexChanged);
            // 
            // ConnectAP
            // 
            this.ConnectAP.Controls.Add(this.onoff_panel);
            this.ConnectAP.Controls.Add(this.OnOff);
            this.ConnectAP.Controls.Add(this.Connect);
            this.ConnectAP.Controls.Add(this.Search);
            this.ConnectAP.Controls.Add(this.listView1);
            this.ConnectAP.Location = new System.Drawing.Point(4, 25);
            this.ConnectAP.Name = "ConnectAP";
            this.ConnectAP.Size = new System.Drawing.Size(232, 246);
            this.ConnectAP.Text = "Connect AP";
            // 
            // onoff_panel
            // 
            this.onoff_panel.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this.onoff_panel.Controls.Add(this.remaintime_label1);
            this.onoff_panel.Controls.Add(this.onoff_label);
            this.onoff_panel.Controls.Add(this.onoff_progressBar);
            this.onoff_panel.Location = new System.Drawing.Point(10, 88);
            this.onoff_panel.Name = "onoff_panel";
            this.onoff_panel.Size = new System.Drawing.Size(212, 71);
            // 
            // remaintime_label1
            // 
            this.remaintime_label1.Location = new System.Drawing.Point(10, 48);
            this.remaintime_label1.Name = "remaintime_label1";
            this.remaintime_label1.Size = new System.Drawing.Size(192, 20);
            this.remaintime_label1.Text = "label12";
            // 
            // onoff_label
            // 
            this.onoff_label.Location = new System.Drawing.Point(10, 2);
            this.onoff_label.Name = "onoff_label";
            this.onoff_label.Size = new System.Drawing.Size(192, 20);
            this.onoff_label.Text = "label9";
            // 
            // onoff_progressBar
            // 
            this.onoff_progressBar.Location = new System.Drawing.Point(10, 25);
            this.onoff_progressBar.Name = "onoff_progressBar";
            this.onoff_progressBar.Size = new System.Drawing.Size(192, 20);
            // 
            // OnOff
            // 
            this.OnOff.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.OnOff.Location = new System.Drawing.Point(5, 216);
            this.OnOff.Name = "OnOff";
            this.OnOff.Size = new System.Drawing.Size(68, 27);
            this.OnOff.TabIndex = 3;
            this.OnOff.Click += new System.EventHandler(this.OnOff_Click);
            // 
            // Connect
            // 
            this.Connect.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Connect.Location = new System.Drawing.Point(160, 216);
            this.Connect.Name = "Connect";
            this.Connect.Size = new System.Drawing.Size(68, 27);
            this.Connect.TabIndex = 2;
            this.Connect.Text = "Connect";
            this.Connect.Click += new System.EventHandler(this.Connect_Click);
            // 
            // Search
            // 
            this.Search.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Search.Location = new System.Drawing.Point(82, 216);
            this.Search.Name = "Search";
            this.Search.Size = new System.Drawing.Size(68, 27);
            this.Search.TabIndex = 1;
            this.Search.Text = "Search";
            this.Search.Click += new System.EventHandler(this.Search_Click);
            // 
            // listView1
            // 
            this.listView1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
            this.listView1.Columns.Add(this.Ssid);
            this.listView1.Columns.Add(this.Rssi);
            this.listView1.Columns.Add(this.Privacy);
            this.listView1.FullRowSelect = true;
            this.listView1.Location = new System.Drawing.Point(5, 3);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(223, 208);
            this.listView1.TabIndex = 1;
            this.listView1.View = System.Windows.Forms.View.Details;
            this.listView1.SelectedIndexChanged += new System.EventHandler(this.ListClick);
            // 
            // Ssid
            // 
            this.Ssid.Text = "SSID";
            this.Ssid.Width = 118;
            // 
            // Rssi
            // 
            this.Rssi.Text = "RSSI";
            this.Rssi.Width = 48;
            // 
            // Privacy
            // 
            this.Privacy.Text = "Privacy";
            this.Privacy.Width = 62;
            // 
            // Status
            // 
            this.Status.Controls.Add(this.m_rssi);
            this.Status.Controls.Add(this.m_list_status);
            this.Status.Controls.Add(this.progressBar1);
            this.Status.Location = new System.Drawing.Point(4, 25);
            this.Status.Name = "Status";
            this.Status.Size = new System.Drawing.Size(232, 246);
            this.Status.Text = "Status";
            // 
            // m_rssi
            // 
            this.m_rssi.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.m_rssi.Location = new System.Drawing.Point(151, 199);
            this.m_rssi.Name = "m_rssi";
            this.m_rssi.Size = new System.Drawing.Size(75, 20);
            this.m_rssi.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // m_list_status
            // 
            this.m_list_status.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
            this.m_list_status.Columns.Add(this.Item);
            this.m_list_status.Columns.Add(this.Value);
            this.m_list_status.Location = new System.Drawing.Point(6, 3);
            this.m_list_status.Name = "m_list_status";
            this.m_list_status.Size = new System.Drawing.Size(221, 193);
            this.m_list_status.TabIndex = 9;
            this.m_list_status.View = System.Windows.Forms.View.Details;
            // 
            // Item
            // 
            this.Item.Text = "Item";
            this.Item.Width = 80;
            // 
            // Value
            // 
            this.Value.Text = "Value";
            this.Value.Width = 149;
            // 
            // progressBar1
            // 
            this.progressBar1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
            this.progressBar1.Location = new System.Drawing.Point(6, 222);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(220, 20);
            // 
            // Profile
            // 
            this.Profile.Controls.Add(this.panel2);
            this.Profile.Controls.Add(this.panel1);
            this.Profile.Location = new System.Drawing.Point(4, 25);
            this.Profile.Name = "Profile";
            this.Profile.Size = new System.Drawing.Size(232, 246);
            this.Profile.Text = "Profile";
            // 
            // panel2
            // 
            this.panel2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.panel2.BackColor = System.Drawing.SystemColors.ControlDark;
            this.panel2.Controls.Add(this.label12);
            this.panel2.Controls.Add(this.m_button_Export);
            this.panel2.Controls.Add(this.m_button_Import);
            this.panel2.Controls.Add(this.m_result);
            this.panel2.Controls.Add(this.m_filepath);
            this.panel2.Location = new System.Drawing.Point(4, 130);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(225, 114);
            // 
            // label12
            // 
            this.label12.BackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.label12.Dock = System.Windows.Forms.DockStyle.Top;
            this.label12.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label12.Location = new System.Drawing.Point(0, 0);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(225, 23);
            this.label12.Text = "Import/Export";
            this.label12.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // m_button_Export
            // 
            this.m_button_Export.Location = new System.Drawing.Point(144, 87);
            this.m_button_Export.Name = "m_button_Export";
            this.m_button_Export.Size = new System.Drawing.Size(72, 21);
            this.m_button_Export.TabIndex = 4;
            this.m_button_Export.Text = "Export";
            this.m_button_Export.Click += new System.EventHandler(this.m_button_Export_Click);
            // 
            // m_button_Import
            // 
            this.m_button_Import.Location = new System.Drawing.Point(13, 87);
            this.m_button_Import.Name = "m_button_Import";
            this.m_button_Import.Size = new System.Drawing.Size(72, 21);
            this.m_button_Import.TabIndex = 3;
            this.m_button_Import.Text = "Import";
            this.m_button_Import.Click += new System.EventHandler(this.m_button_Import_Click);
            // 
            // m_result
            // 
            this.m_result.Location = new System.Drawing.Point(13, 29);
            this.m_result.Name = "m_result";
            this.m_result.Size = new System.Drawing.Size(203, 20);
            this.m_result.Text = "result";
            // 
            // m_filepath
            // 
            this.m_filepath.Location = new System.Drawing.Point(13, 53);
            this.m_filepath.Name = "m_filepath";
            this.m_filepath.Size = new System.Drawing.Size(203, 23);
            this.m_filepath.TabIndex = 2;
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.panel1.BackColor = System.Drawing.SystemColors.ControlDark;
            this.panel1.Controls.Add(this.label9);
            this.panel1.Controls.Add(this.m_active);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.button2);
            this.panel1.Controls.Add(this.button1);
            this.panel1.Controls.Add(this.label11);
            this.panel1.Controls.Add(this.profiles);
            this.panel1.Location = new System.Drawing.Point(4, 5);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(225, 121);
            // 
            // label9
            // 
            this.label9.BackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.label9.Dock = System.Windows.Forms.DockStyle.Top;
            this.label9.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label9.Location = new System.Drawing.Point(0, 0);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(225, 23);
            this.label9.Text = "Profile";
            this.label9.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // m_active
            // 
            this.m_active.Location = new System.Drawing.Point(108, 27);
            this.m_active.Name = "m_active";
            this.m_active.Size = new System.Drawing.Size(108, 20);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(13, 27);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(93, 20);
            this.label2.Text = "Active Profile:";
            // 
            // button2
            // 
            this.button2.Location = new System.Drawing.Point(144, 91);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(72, 21);
            this.button2.TabIndex = 8;
            this.button2.Text = "Delete";
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(13, 91);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(72, 21);
            this.button1.TabIndex = 7;
            this.button1.Text = "Connect";
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(13, 53);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(83, 20);
            this.label11.Text = "Profiles List:";
            // 
            // profiles
            // 
            this.profiles.Location = new System.Drawing.Point(108, 53);
            this.profiles.Name = "profiles";
            this.profiles.Size = new System.Drawing.Size(108, 23);
            this.profiles.TabIndex = 5;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.panel3);
            this.tabPage1.Location = new System.Drawing.Point(4, 25);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Size = new System.Drawing.Size(232, 246);
            this.tabPage1.Text = "About";
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.Gray;
            this.panel3.Controls.Add(this.m_szNetDLL_version);
            this.panel3.Controls.Add(this.label10);
            this.panel3.Controls.Add(this.m_szDLL_version);
            this.panel3.Controls.Add(this.m_szAPP_version);
            this.panel3.Controls.Add(this.label6);
            this.panel3.Location = new System.Drawing.Point(4, 21);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(225, 166);
            // 
            // m_szNetDLL_version
            // 
            this.m_szNetDLL_version.Location = new System.Drawing.Point(9, 55);
            this.m_szNetDLL_version.Name = "m_szNetDLL_version";
            this.m_szNetDLL_version.Size = new System.Drawing.Size(202, 20);
            this.m_szNetDLL_version.Text = "label7";
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(9, 119);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(202, 39);
            this.label10.Text = "Copyright  2012 RalveLix, Co.Ltd Right reserved.";
            this.label10.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // m_szDLL_version
            // 
            this.m_szDLL_version.Location = new System.Drawing.Point(9, 34);
            this.m_szDLL_version.Name = "m_szDLL_version";
            this.m_szDLL_version.Size = new System.Drawing.Size(202, 20);
            this.m_szDLL_version.Text = "label8";
            // 
            // m_szAPP_version
            // 
            this.m_szAPP_version.Location = new System.Drawing.Point(9, 76);
            this.m_szAPP_version.Name = "m_szAPP_version";
            this.m_szAPP_version.Size = new System.Drawing.Size(202, 20);
            this.m_szAPP_version.Text = "label7";
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.label6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label6.Location = new System.Drawing.Point(0, 0);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(225, 23);
            this.label6.Text = "Wireless Library Sample Utility";
            this.label6.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // FileDialog
            // 
            this.FileDialog.FileName = "SummitSettings.sdc";
            this.FileDialog.Filter = "SDC files (*.sdc)|*.sdc|All files (*.*)|*.*";
            this.FileDialog.FilterIndex = 2;
            this.FileDialog.InitialDirectory = "\\Flash Disk\\WLAN";
            // 
            // FileDialog2
            // 
            this.FileDialog2.FileName = "SummitSettings.sdc";
            this.FileDialog2.Filter = "SDC files (*.sdc)|*.sdc|All files (*.*)|*.*";
            this.FileDialog2.FilterIndex = 1;
            this.FileDialog2.InitialDirectory = "\\Flash Disk\\WLAN";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(225, 23);
            this.label1.Text = "Profile";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(108, 27);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(108, 20);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(13, 27);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(93, 20);
            this.label4.Text = "Active Profile:";
            // 
            // button3
            // 
            this.button3.Location = new System.Drawing.Point(144, 91);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(72, 21);
            this.button3.TabIndex = 8;
            this.button3.Text = "Delete";
            // 
            // button4
            // 
            this.button4.Location = new System.Drawing.Point(13, 91);
            this.button4.Name = "button4";
            this.button4.Size = new System.Drawing.Size(72, 21);
            this.button4.TabIndex = 7;
            this.button4.Text = "Connect";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(13, 53);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(83, 20);
            this.label5.Text = "Profiles List:";
            // 
            // comboBox1
            // 
            this.comboBox1.Location = new System.Drawing.Point(108, 53);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(108, 23);
            this.comboBox1.TabIndex = 5;
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
            this.ClientSize = new System.Drawing.Size(240, 275);
            this.Controls.Add(this.WLANTAP);
            this.MinimizeBox = false;
            this.Name = "Form1";
            this.Text = "WLANTestNet";
            this.WLANTAP.ResumeLayout(false);
            this.ConnectAP.ResumeLayout(false);
            this.onoff_panel.ResumeLayout(false);
            this.Status.ResumeLayout(false);
            this.Profile.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        public Form1()
        {
            m_password = "";
            // Controls exist only after InitializeComponent, so every later line in the
            // constructor depends on this call coming first.
            InitializeComponent();
            listView1.FullRowSelect = true;

            progressBar1.Maximum = 100;
            progressBar1.Minimum = 0;

            timer = new System.Windows.Forms.Timer();
            timer.Tick += new EventHandler(OnMyEvent);
            timer.Interval = 5000;
            // Setting Enabled to true and then false leaves the status timer stopped; it starts
            // when the Status tab is selected.
            timer.Enabled = true;
            timer.Enabled = false;

            SSIDtimer = new System.Windows.Forms.Timer();
            SSIDtimer.Tick += new EventHandler(OnRSSIEvent);
            SSIDtimer.Interval = 1000;
            SSIDtimer.Enabled = true;

            // The button shows the action it will take, so a powered radio gets "Power OFF" and
            // enabled Search and Connect buttons, and an unpowered one gets the reverse.
            if (Wlan.GetPowerStatus())
            {
                this.OnOff.Text = "Power OFF";
                m_On = true;
                Search.Enabled = true;
                Connect.Enabled = true;
            }
            else
            {
                this.OnOff.Text = "Power ON";
                m_On = false;
                Search.Enabled = false;
                Connect.Enabled = false;
            }

            // The countdown panel stays hidden until OnOff_Click shows it.
            onoff_label.Text = "";
            remaintime_label1.Text = "";
            onoff_progressBar.Visible = false;
            onoff_panel.Visible = false;
            onoff_label.Visible = false;
            remaintime_label1.Visible = false;

            m_result.Text = "Select Import or Export Button.";

            StringBuilder InfoDll = new StringBuilder();
            StringBuilder ReleaseDll = new StringBuilder(); ;
            // GetVersion writes the library version and release text into the two builders, while
            // the wrapper's own version comes back through out strings below.
            Wlan.GetVersion(InfoDll, ReleaseDll);
            m_szAPP_version.Text = "APP:" + APPVERSION + " (" + APPRELEASE + ")";
            m_szDLL_version.Text = "DLL:" + InfoDll + " (" + ReleaseDll + ")";

            string InfoNetDll;
            string ReleaseNetDll;
            Wlan.GetNetVersion(out InfoNetDll, out ReleaseNetDll);
            m_szNetDLL_version.Text = "Net DLL:" + InfoNetDll + " (" + ReleaseNetDll + ")";

			StringBuilder m_platform = new StringBuilder();

			// Passes 255 as uiParam for the buffer size; when the trimmed result is "PocketPC" or
			// "SmartPhone" an empty MainMenu is attached to the form, and any other platform gets
			// no menu.
			SystemParametersInfo(SPI_GETPLATFORMTYPE, 255, m_platform, false);

			if(m_platform.ToString().Trim() == "PocketPC" || m_platform.ToString().Trim() == "SmartPhone" )
			{
					MainMenu mm = new MainMenu();
					this.Menu = mm;
			}
        
        }
////////////////////////////////////////////////////////////////////////
        private void OnRSSIEvent(Object source, EventArgs e)
        {
            ViewRSSI();
        }
        private void OnMyEvent(Object source, EventArgs e)
        {
            ViewState();
        }
////////////////////////////////////////////////////////////////////////
        private void Search_Click(object sender, EventArgs e)
        {
            FindAPList();
        }
////////////////////////////////////////////////////////////////////////
        private void Connect_Click(object sender, EventArgs e)
        {
            RealConnect();
        }
////////////////////////////////////////////////////////////////////////
        private void ViewRSSI()
        {
            WLANNet.WLAN_STATUS AP_Info = new WLAN_STATUS();
            string CardState;

            Wlan.GetCurrentAPInfo(ref AP_Info);
            CardState = new String(AP_Info.CardState);

            // The CardState char array is compared as a whole string, so only an exact "NOT
            // INSERTED" or "NOT ASSOCIATED" zeroes the label and the bar.
            if ((CardState.CompareTo("NOT INSERTED") == 0) ||
                    (CardState.CompareTo("NOT ASSOCIATED") == 0))
            {
                m_rssi.Text = "0";
                progressBar1.Value = 0;
                return;
            }

            // Shown as, for example, "-45 dBm".
            m_rssi.Text = AP_Info.Rssi.ToString();
            m_rssi.Text = m_rssi.Text + " dBm";
            // Rssi is in dBm and the bar uses 100 + Rssi. For example, -45 dBm fills 55. Any Rssi
            // of 0 or above is capped at 100, and any of -100 or below empties the bar.
            if (100 + AP_Info.Rssi >= 100)
            {
                progressBar1.Value = 100;
            }
            else
            {
                progressBar1.Value = Math.Max(0, 100 + AP_Info.Rssi);
            }

        }
////////////////////////////////////////////////////////////////////////
        private void ViewState()
        {


            // The list is cleared first so each tick replaces every row, and any exception from
            // the wrapper or formatting is swallowed, leaving whatever rows were already added.
            try
            {
                m_list_status.Items.Clear();
                WLANNet.WLAN_STATUS AP_Info = new WLAN_STATUS();
                string CardState;


                Wlan.GetCurrentAPInfo(ref AP_Info);

                CardState = new String(AP_Info.CardState);

                if ((CardState.CompareTo("NOT INSERTED") == 0) ||
                    (CardState.CompareTo("NOT ASSOCIATED") == 0))
                {
                    ListViewItem itm = new ListViewItem();

                    itm.Text = "Status";
                    itm.SubItems.Add(CardState);
                    m_list_status.Items.Add(itm);
                    return;

                }

                // An Rssi of exactly 0 is treated like the not-connected states: only a single
                // Status row is shown.
                if (AP_Info.Rssi == 0)
                {
                    ListViewItem itm = new ListViewItem();

                    itm.Text = "Status";
                    itm.SubItems.Add(CardState);
                    m_list_status.Items.Add(itm);
                    return;
                }

                // There are eleven labels and eleven values, but the loop below adds only the
                // first ten pairs, so the TX Power label and its null value are left out.
                string[] sItem = {
                                     "Status","SSID","Client IP","Client Mac","AP IP","AP Mac",
                                     "Beacon","DTIM","Channel","Bit Rate","TX Power"
                                 };

                string[] sStatus= {CardState, 
									new String(AP_Info.SSID),
									String.Format("{0:d3}.{1:d3}.{2:d3}.{3:d3}"  , AP_Info.Client_IP[0],AP_Info.Client_IP[1],AP_Info.Client_IP[2],AP_Info.Client_IP[3]),
									String.Format("{0:X2}:{1:X2}:{2:X2}:{3:X2}:{4:X2}:{5:X2}",AP_Info.Client_Mac[0],AP_Info.Client_Mac[1],AP_Info.Client_Mac[2],AP_Info.Client_Mac[3],AP_Info.Client_Mac[4],AP_Info.Client_Mac[5]),
									String.Format("{0:d3}.{1:d3}.{2:d3}.{3:d3}"  , AP_Info.AP_IP[0],AP_Info.AP_IP[1],AP_Info.AP_IP[2],AP_Info.AP_IP[3]),
									String.Format("{0:X2}:{1:X2}:{2:X2}:{3:X2}:{4:X2}:{5:X2}",AP_Info.AP_Mac[0],AP_Info.AP_Mac[1],AP_Info.AP_Mac[2],AP_Info.AP_Mac[3],AP_Info.AP_Mac[4],AP_Info.AP_Mac[5]),
									AP_Info.BeaconPeriod.ToString(),
									AP_Info.DTIM.ToString(),
									AP_Info.Channel.ToString(),
									AP_Info.BitRate.ToString(),
									null
								};

                // Index 9 is the bit rate, which gets its unit here, for example "54 Mbps".
                sStatus[9] = sStatus[9] + " Mbps";

                // Each refresh also updates the Profile tab's active-profile label with the
                // current SSID.
                m_active.Text = sStatus[1];

                int i;
                for (i = 0; i < 10; i++)
                {
                    ListViewItem itm = new ListViewItem();
                    itm.Text = sItem[i];
                    itm.SubItems.Add(sStatus[i]);
                    m_list_status.Items.Add(itm);
                }
            }
            catch
            {


            }



        }

        /// <summary>
        /// Indices follow the order in which tabs were added in InitializeComponent. Only the
        /// Status tab keeps the five-second timer running, and the Profile tab reloads its data
        /// each time it is opened.
        /// </summary>
        private void WLANTAP_SelectedIndexChanged(object sender, System.EventArgs e)
        {

            switch (WLANTAP.SelectedIndex)
            {
                case 0:
                    timer.Enabled = false;
                    break;

                case 1:
                    // Called at once so the page is filled before the first timer tick, five
                    // seconds later.
                    ViewState();
                    timer.Enabled = true;
                    break;

                case 2:
                    timer.Enabled = false;

                    WLANNet.WLAN_STATUS AP_Info = new WLAN_STATUS();

                    Wlan.GetCurrentAPInfo(ref AP_Info);

                    string SSID;

                    SSID = new String(AP_Info.SSID);

                    m_active.Text = SSID;

                    profiles.Items.Clear();

                    WLANNet.WLAN_CONFIG_NAME[] cNames = new WLAN_CONFIG_NAME[20];

                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
                    // The 20-slot array is passed by ref, so the wrapper may return a different
                    // array, and the loop adds every entry of the array as returned.
                    Wlan.GetAllConfigName(ref cNames);
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;


                    for (int t = 0; t < cNames.Length; t++)
                    {
                        profiles.Items.Add(cNames[t].ConfigName);
                    }

                    break;

                case 3:
                    timer.Enabled = false;
                    break;

                default:
                    break;
            }

        }

        /// <summary>
        /// Activates the selected profile by name and shows that name as active without reading the
        /// status back; with no selection nothing happens.
        /// </summary>
        private void button1_Click(object sender, System.EventArgs e)
        {
            if (profiles.SelectedItem == null)
            {
                return;
            }

            String name = profiles.SelectedItem.ToString();

            Wlan.ActivateConfig(name);
            m_active.Text = name;



        }

        private void button2_Click(object sender, System.EventArgs e)
        {
            if (profiles.SelectedItem == null)
            {
                return;
            }

            String name = profiles.SelectedItem.ToString();


            // CompareTo returns 0 on a match, so a profile whose name equals the label showing the
            // current SSID cannot be deleted.
            if (name.CompareTo(m_active.Text) == 0)
            {
                MessageBox.Show("Activate config can not removed!!");
                return;
            }

            Wlan.DeleteConfig(name);


            // After a deletion the active SSID and profile list are read again in the same steps
            // as opening the Profile tab.
            WLANNet.WLAN_STATUS AP_Info = new WLAN_STATUS();

            Wlan.GetCurrentAPInfo(ref AP_Info);

            string SSID;

            SSID = new String(AP_Info.SSID);

            m_active.Text = SSID;

            profiles.Items.Clear();

            WLANNet.WLAN_CONFIG_NAME[] cNames = new WLAN_CONFIG_NAME[20];


            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
            Wlan.GetAllConfigName(ref cNames);
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;

            for (int t = 0; t < cNames.Length; t++)
            {
                profiles.Items.Add(cNames[t].ConfigName);
            }


        }

        /// <summary>
        /// Runs on the worker thread and reads the power state again itself, then switches the
        /// radio to the opposite state.
        /// </summary>
        private void ThreadFunc()
        {
            if (Wlan.GetPowerStatus())
            {
                Wlan.PowerOff();
            }
            else
            {
                Wlan.PowerOn();
            }

        }

    /// <summary>
    /// The button stays disabled until OnPowerEvent re-enables it with one second left, and the
    /// labels and m_On are updated at once instead of after the thread ends.
    /// </summary>
    private void OnOff_Click(object sender, EventArgs e)
        {

        OnOff.Enabled = false;

        onoff_panel.Visible = true;
        onoff_label.Visible = true;
        remaintime_label1.Visible = true;
        onoff_progressBar.Visible = true;
        onoff_progressBar.Minimum = 0;
        // A click in the last second stops the countdown still running, and the count starts
        // again from 0.
        if (OnOffTimer != null)
            {
            OnOffTimer.Dispose();
            }
        ProgressValue = 0;
        OnOffTimer = new System.Windows.Forms.Timer();
        OnOffTimer.Tick += new EventHandler(OnPowerEvent);
        OnOffTimer.Interval = 100;
        OnOffTimer.Enabled = true;

        th = new System.Threading.Thread(new System.Threading.ThreadStart(ThreadFunc));
        // This reading on the UI thread picks the labels and countdown length, while ThreadFunc
        // takes its own reading to pick the action. Turning off counts 9000 ms (90 ticks) and
        // turning on counts 8000 ms (80 ticks).
        if (Wlan.GetPowerStatus())
            {
            th.Start();
            m_On = false;
            onoff_label.Text = "Turning Off!";
            onoff_progressBar.Maximum = 9000;
            listView1.Items.Clear();
            this.OnOff.Text = "Power ON";
            Search.Enabled = false;
            Connect.Enabled = false;
            }
        else
            {
            th.Start();
            m_On = true;
            onoff_label.Text = "Turning On!";
            onoff_progressBar.Maximum = 8000;
            this.OnOff.Text = "Power OFF";
            Search.Enabled = true;
            Connect.Enabled = true;
            }

        // Refreshes the status list right away, while the power change may still be in progress.
        ViewState();


        }


    private static System.Windows.Forms.Timer OnOffTimer;
    /// <summary>
    /// Each 100 ms tick adds 100. With a maximum of 8000, the label reads "7 Second Remaning..." at
    /// 1000, and at 7000 the remainder (8000-7000)/1000 is 1, so the button is enabled again.
    /// </summary>
    private void OnPowerEvent(Object source, EventArgs e)
        {

        ProgressValue = ProgressValue + 100;
        // On reaching the maximum the panel is hidden, the timer is disposed and the count goes
        // back to 0, so the bar is then set to 0 and not to the maximum. Since 0 % 1000 is 0, the
        // hidden label is rewritten with the full count.
        if (onoff_progressBar.Maximum <= ProgressValue)
            {
            this.onoff_panel.Visible = false;
            this.onoff_progressBar.Visible = false;
            this.onoff_label.Visible = false;
            this.remaintime_label1.Visible = false;
            OnOffTimer.Dispose();
            ProgressValue = 0;
            }

        onoff_progressBar.Value = ProgressValue;

        // The text changes only on whole seconds, every tenth tick; integer division rounds down
        // the remaining time.
        if ((ProgressValue % 1000) == 0)
            {
            remaintime_label1.Text = "" + ((onoff_progressBar.Maximum - ProgressValue) / 1000) + " Second Remaning...";
            if (((onoff_progressBar.Maximum - ProgressValue) / 1000) == 1)   // 1 Second Remaining
                {
                OnOff.Enabled = true;
                }


            }

        }


        private void Form1_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.Dispose();
        }

        private void FindAPList()
        {
            // With m_On false the existing list is left as it is and no scan is made.
            if (m_On == true)
            {
                this.listView1.Items.Clear();

                WLANNet.WLAN_SSID[] AP = new WLAN_SSID[40];

                WLANNet.WLAN_SSID[] Pri_AP = new WLAN_SSID[40];
                

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

               // Scans at least once and up to three times while the returned array is empty,
               // sleeping 500 ms after each try, even after a successful one. An exception stops
               // the retries and keeps whatever AP holds at that point.
               try
               {
                   int i = 0;
        		   do
        		   {
                     Wlan.GetBssidList(ref AP);
					 System.Threading.Thread.Sleep(500);
					 i = i + 1;
               	   }
				   while((AP.Length == 0) && (i < 3));
               }
               catch
               {           
               }

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;


                // Copies only entries with a negative Rssi, packed to the front of Pri_AP, with j
                // counting them. An entry with -60 is kept and one with 0 is dropped.
                int j = 0;
                for (int k = 0; k < AP.Length; k++)
                {
                    if (AP[k].Rssi < 0 )
                     {
                        Pri_AP[j++] = AP[k];
                    }
                }

                for (int i = 0; i < j; i++)
                {
                    if (Pri_AP[i].Rssi < 0)
                    {
                        ListViewItem itm = new ListViewItem();

                        itm.Text = Pri_AP[i].SSIDName;
                        // The privacy column holds the exact text "False" or "True", and
                        // RealConnect compares against "False" to decide whether a password is
                        // needed.
                        itm.SubItems.Add(String.Format("{0:d}", Pri_AP[i].Rssi));

                        if (Pri_AP[i].privacy == 0)
                           {
                            itm.SubItems.Add("False");
                           }
                        else
                           {
                             itm.SubItems.Add("True");
                           }

                        this.listView1.Items.Add(itm);
                    }
                }
            
            }


        }

        private void m_button_Import_Click(object sender, EventArgs e)
        {
            // If the dialog is cancelled, nothing is imported.
            if (FileDialog2.ShowDialog() == DialogResult.OK)
            {
                m_filepath.Text = this.FileDialog2.FileName;
            }
            else
            {
                return;
            }

            // After a successful import the status timer is stopped and the active SSID and
            // profile list are reloaded, as when opening the Profile tab; a failure only changes
            // the result label.
            if (Wlan.ImportConfig(m_filepath.Text) == true)
            {
                m_result.Text = "Import Success!!";
                timer.Enabled = false;

                WLANNet.WLAN_STATUS AP_Info = new WLAN_STATUS();

                Wlan.GetCurrentAPInfo(ref AP_Info);

                string SSID;

                SSID = new String(AP_Info.SSID);

                m_active.Text = SSID;

                profiles.Items.Clear();

                WLANNet.WLAN_CONFIG_NAME[] cNames = new WLAN_CONFIG_NAME[20];

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
                Wlan.GetAllConfigName(ref cNames);
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;


                for (int t = 0; t < cNames.Length; t++)
                {
                    profiles.Items.Add(cNames[t].ConfigName);
                }

            }
            else
            {
                m_result.Text = "Import Fail!!!";
            }
        }

        private void m_button_Export_Click(object sender, EventArgs e)
        {
            // If the dialog is cancelled, nothing is exported.
            if (FileDialog.ShowDialog() == DialogResult.OK)
            {
                m_filepath.Text = this.FileDialog.FileName;
            }
            else
            {
                return;
            }

            // Writes the configuration to the chosen path and reports only success or failure in
            // the result label.
            if (Wlan.ExportConfig(m_filepath.Text) == true)
            {
                m_result.Text = "Export Success!!";
            }
            else
            {
                m_result.Text = "Export Fail!!!";
            }

        }
        /// <summary>
        /// Uses the focused row, not the selected one. With no focused row the resulting exception
        /// is caught and nothing happens. Switching to tab 1 fires WLANTAP_SelectedIndexChanged,
        /// which shows the status at once and starts the five-second refresh.
        /// </summary>
        private void RealConnect()
        {
            try
            {
                String ssid = listView1.FocusedItem.SubItems[0].Text;
                String sPrivacy = listView1.FocusedItem.SubItems[2].Text;

                string str_Privacy_false = "False";

                if (sPrivacy.CompareTo(str_Privacy_false) == 0)
                {
                    Wlan.ConnectAP(ssid);
                    this.WLANTAP.SelectedIndex = 1;
                    return;
                }

                // The dialog gets the row's SSID and RSSI text.
                option = new Password(listView1.FocusedItem.SubItems[0].Text, listView1.FocusedItem.SubItems[1].Text);

                DialogResult result = this.option.ShowDialog();
                this.option.Dispose();

                if ((result == DialogResult.OK) && (m_password.CompareTo("") != 0))
                {

                    // With type 1, a password longer than 10 characters passes 2 and a shorter one
                    // passes 1, so "abcde" gives 1 and a 26-character key gives 2. Any other type
                    // always passes 2.
                    if (type == 1)
                    {
                        if (m_password.Length > 10)
                        {
                            Wlan.ConnectAPEX(ssid, m_password, type, 2);
                        }
                        else
                        {
                            Wlan.ConnectAPEX(ssid, m_password, type, 1);
                        }

                    }
                    else
                    {
                        Wlan.ConnectAPEX(ssid, m_password, type, 2);
                    }

                    this.WLANTAP.SelectedIndex = 1;
                }
            }
            catch
            {

            }


        }

        /// <summary>
        /// Selecting a row starts a connection right away, just as the Connect button does.
        /// </summary>
        private void ListClick(object sender, EventArgs e)
        {

            RealConnect();
        }
    }
}
