/*
 * A save-options dialog: it takes a camera object, fills its controls on Load from its public
 * fields and from the camera's quality and version queries, and writes the user's choices back
 * into those fields when OK is pressed. The caller sets the fields before showing the form and
 * reads them, along with m_bOK, after it closes. The compression quality and the GPS EXIF flag go
 * straight to the camera instead of into fields. Date mode disables the file-name box, and
 * clearing EXIF clears and disables the GPS box.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace CamNetTest
{
	/// <summary>
	/// Form_SaveOption에 대한 요약 설명입니다.
	/// </summary>
	public class Form_SaveOption : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuItem_Cancel;
		private System.Windows.Forms.MenuItem menuItem_OK;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox comboBox_Compression;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ComboBox comboBox_SaveMode;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label_SaveName;
		private System.Windows.Forms.TextBox textBox_SaveFolder;
		private System.Windows.Forms.TextBox textBox_SaveName;
		private System.Windows.Forms.CheckBox checkBox_AutoPreview;
		private System.Windows.Forms.CheckBox checkBox_UseEXIF;
		private System.Windows.Forms.CheckBox checkBox_Exif_Gps;
		private System.Windows.Forms.Panel panel2;
		private System.Windows.Forms.Label m_szDLL_version;
		private System.Windows.Forms.Label m_szAPP_version;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label m_szNetDLL_version;
		private System.Windows.Forms.CheckBox CheckDateTime;
		private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.CheckBox checkBox_ViewAfterCapturing;
		public Form_SaveOption.SAVE_TYPE m_SaveType;
		public bool m_bEnableViewer;
		public bool m_bUseGps;
		public bool m_bHistoEqual;
		public bool m_bDateTime;
		/// <summary>
		/// Member order matters: SAVE_DATE (0) and SAVE_CUSTOM (1) are cast to and from the Save
		/// Mode combo index, so they must match the order of the combo items.
		/// </summary>
		public enum SAVE_TYPE
		{
			SAVE_DATE,
			SAVE_CUSTOM,
		}

		public string m_strSaveFileName = "";
		public string m_strSaveFilePath = "";
		public bool m_bAutoInit = true;
		public bool m_UseEXIF = true;

		public CamNet.Cam m_Cam;
		/// <summary>
		/// Only becomes true after OK passes validation. Cancel sets it to false, so callers check
		/// it before trusting the fields.
		/// </summary>
		public bool m_bOK;
		public string APPVERSION = "1.2.0";
        public string APPRELEASE = "2014-01-15";

		public Form_SaveOption( CamNet.Cam cam )
		{
			// Windows Form 디자이너 지원에 필요합니다.
			InitializeComponent();
			m_Cam = cam;
		}

		/// <summary>
		/// 디자이너 지원에 필요한 메서드입니다.
		/// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
		/// </summary>
		private void InitializeComponent()
		{
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
			this.menuItem_OK = new System.Windows.Forms.MenuItem();
			this.label1 = new System.Windows.Forms.Label();
			this.comboBox_Compression = new System.Windows.Forms.ComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.comboBox_SaveMode = new System.Windows.Forms.ComboBox();
			this.label5 = new System.Windows.Forms.Label();
			this.label_SaveName = new System.Windows.Forms.Label();
			this.textBox_SaveFolder = new System.Windows.Forms.TextBox();
			this.textBox_SaveName = new System.Windows.Forms.TextBox();
			this.checkBox_AutoPreview = new System.Windows.Forms.CheckBox();
			this.checkBox_UseEXIF = new System.Windows.Forms.CheckBox();
			this.checkBox_Exif_Gps = new System.Windows.Forms.CheckBox();
			this.panel2 = new System.Windows.Forms.Panel();
			this.m_szNetDLL_version = new System.Windows.Forms.Label();
			this.m_szDLL_version = new System.Windows.Forms.Label();
			this.m_szAPP_version = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
            this.checkBox_ViewAfterCapturing = new System.Windows.Forms.CheckBox();
			this.panel3 = new System.Windows.Forms.Panel();
			this.CheckDateTime = new System.Windows.Forms.CheckBox();
			this.panel2.SuspendLayout();
			this.panel1.SuspendLayout();
			this.panel3.SuspendLayout();
			this.SuspendLayout();
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.Add(this.menuItem_Cancel);
			this.mainMenu1.MenuItems.Add(this.menuItem_OK);
			// 
			// menuItem_Cancel
			// 
			this.menuItem_Cancel.Text = "Cancel";
			this.menuItem_Cancel.Click += new System.EventHandler(this.menuItem_Cancel_Click);
			// 
			// menuItem_OK
			// 
			this.menuItem_OK.Text = "OK";
			this.menuItem_OK.Click += new System.EventHandler(this.menuItem_OK_Click);
			// 
			// label1
			// 
			this.label1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label1.Location = new System.Drawing.Point(4, 5);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(100, 20);
			this.label1.Text = "Compression level";
			// 
			// comboBox_Compression
			// 
			this.comboBox_Compression.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_Compression.Location = new System.Drawing.Point(109, 5);
			this.comboBox_Compression.Name = "comboBox_Compression";
			this.comboBox_Compression.Size = new System.Drawing.Size(120, 20);
			this.comboBox_Compression.TabIndex = 1;
			// 
			// label2
			// 
			this.label2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label2.Location = new System.Drawing.Point(3, 29);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(100, 20);
			this.label2.Text = "Save Mode";
			// 
			// comboBox_SaveMode
			// 
			this.comboBox_SaveMode.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.comboBox_SaveMode.Location = new System.Drawing.Point(109, 29);
			this.comboBox_SaveMode.Name = "comboBox_SaveMode";
			this.comboBox_SaveMode.Size = new System.Drawing.Size(120, 20);
			this.comboBox_SaveMode.TabIndex = 3;
			this.comboBox_SaveMode.SelectedIndexChanged += new System.EventHandler(this.comboBox_SaveMode_SelectedIndexChanged);
			// 
			// label5
			// 
			this.label5.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label5.Location = new System.Drawing.Point(4, 52);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(100, 20);
			this.label5.Text = "Save Folder";
			// 
			// label_SaveName
			// 
			this.label_SaveName.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.label_SaveName.Location = new System.Drawing.Point(4, 75);
			this.label_SaveName.Name = "label_SaveName";
			this.label_SaveName.Size = new System.Drawing.Size(100, 20);
			this.label_SaveName.Text = "Save name";
			// 
			// textBox_SaveFolder
			// 
			this.textBox_SaveFolder.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.textBox_SaveFolder.Location = new System.Drawing.Point(109, 53);
			this.textBox_SaveFolder.Name = "textBox_SaveFolder";
			this.textBox_SaveFolder.Size = new System.Drawing.Size(120, 19);
			this.textBox_SaveFolder.TabIndex = 12;
			// 
			// textBox_SaveName
			// 
			this.textBox_SaveName.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.textBox_SaveName.Location = new System.Drawing.Point(109, 76);
			this.textBox_SaveName.Name = "textBox_SaveName";
			this.textBox_SaveName.Size = new System.Drawing.Size(120, 19);
			this.textBox_SaveName.TabIndex = 13;
			// 
			// checkBox_AutoPreview
			// 
			this.checkBox_AutoPreview.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.checkBox_AutoPreview.Location = new System.Drawing.Point(98, 130);
			this.checkBox_AutoPreview.Name = "checkBox_AutoPreview";
			this.checkBox_AutoPreview.Size = new System.Drawing.Size(133, 18);
			this.checkBox_AutoPreview.TabIndex = 14;
			this.checkBox_AutoPreview.Text = "Auto Preview Start";
			// 
			// checkBox_UseEXIF
			// 
			this.checkBox_UseEXIF.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.checkBox_UseEXIF.Location = new System.Drawing.Point(3, 7);
			this.checkBox_UseEXIF.Name = "checkBox_UseEXIF";
			this.checkBox_UseEXIF.Size = new System.Drawing.Size(85, 16);
			this.checkBox_UseEXIF.TabIndex = 20;
			this.checkBox_UseEXIF.Text = "Enable EXIF";
			this.checkBox_UseEXIF.CheckStateChanged += new System.EventHandler(this.checkBox_UseEXIF_CheckStateChanged);
			// 
			// checkBox_Exif_Gps
			// 
			this.checkBox_Exif_Gps.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.checkBox_Exif_Gps.Location = new System.Drawing.Point(3, 29);
			this.checkBox_Exif_Gps.Name = "checkBox_Exif_Gps";
			this.checkBox_Exif_Gps.Size = new System.Drawing.Size(85, 16);
			this.checkBox_Exif_Gps.TabIndex = 26;
			this.checkBox_Exif_Gps.Text = "Add GPS";
			// 
			// panel2
			// 
			this.panel2.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(192)), ((System.Byte)(255)), ((System.Byte)(255)));
			this.panel2.Controls.Add(this.m_szNetDLL_version);
			this.panel2.Controls.Add(this.m_szDLL_version);
			this.panel2.Controls.Add(this.m_szAPP_version);
			this.panel2.Location = new System.Drawing.Point(2, 212);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(234, 54);
			// 
			// m_szNetDLL_version
			// 
			this.m_szNetDLL_version.Location = new System.Drawing.Point(5, 21);
			this.m_szNetDLL_version.Name = "m_szNetDLL_version";
			this.m_szNetDLL_version.Size = new System.Drawing.Size(225, 20);
			this.m_szNetDLL_version.Text = "label4";
			// 
			// m_szDLL_version
			// 
			this.m_szDLL_version.Location = new System.Drawing.Point(5, 3);
			this.m_szDLL_version.Name = "m_szDLL_version";
			this.m_szDLL_version.Size = new System.Drawing.Size(225, 20);
			this.m_szDLL_version.Text = "label6";
			// 
			// m_szAPP_version
			// 
			this.m_szAPP_version.Location = new System.Drawing.Point(5, 39);
			this.m_szAPP_version.Name = "m_szAPP_version";
			this.m_szAPP_version.Size = new System.Drawing.Size(225, 20);
			this.m_szAPP_version.Text = "label4";
			// 
			// panel1
			// 
			this.panel1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(192)), ((System.Byte)(255)), ((System.Byte)(255)));
            this.panel1.Controls.Add(this.checkBox_ViewAfterCapturing);
			this.panel1.Controls.Add(this.panel3);
			this.panel1.Controls.Add(this.CheckDateTime);
			this.panel1.Controls.Add(this.checkBox_AutoPreview);
			this.panel1.Controls.Add(this.textBox_SaveName);
			this.panel1.Controls.Add(this.textBox_SaveFolder);
			this.panel1.Controls.Add(this.label_SaveName);
			this.panel1.Controls.Add(this.label5);
			this.panel1.Controls.Add(this.comboBox_SaveMode);
			this.panel1.Controls.Add(this.label2);
			this.panel1.Controls.Add(this.comboBox_Compression);
			this.panel1.Controls.Add(this.label1);
			this.panel1.Location = new System.Drawing.Point(2, 3);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(234, 203);
			// 
            // checkBox_ViewAfterCapturing
            // 
            this.checkBox_ViewAfterCapturing.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.checkBox_ViewAfterCapturing.Location = new System.Drawing.Point(98, 153);
            this.checkBox_ViewAfterCapturing.Name = "checkBox_ViewAfterCapturing";
            this.checkBox_ViewAfterCapturing.Size = new System.Drawing.Size(133, 18);
            this.checkBox_ViewAfterCapturing.TabIndex = 39;
            this.checkBox_ViewAfterCapturing.Text = "View After Capturing";
            // 
			// panel3
			// 
			this.panel3.BackColor = System.Drawing.SystemColors.Control;
			this.panel3.Controls.Add(this.checkBox_Exif_Gps);
			this.panel3.Controls.Add(this.checkBox_UseEXIF);
			this.panel3.Location = new System.Drawing.Point(5, 146);
			this.panel3.Name = "panel3";
			this.panel3.Size = new System.Drawing.Size(90, 50);
			// 
			// CheckDateTime
			// 
			this.CheckDateTime.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.CheckDateTime.Location = new System.Drawing.Point(98, 175);
			this.CheckDateTime.Name = "CheckDateTime";
			this.CheckDateTime.Size = new System.Drawing.Size(133, 18);
			this.CheckDateTime.TabIndex = 32;
			this.CheckDateTime.Text = "Insert DateTime";
			this.CheckDateTime.CheckStateChanged += new System.EventHandler(this.CheckDateTime_CheckStateChanged);
			// 
			// Form_SaveOption
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.panel2);
			this.Controls.Add(this.panel1);
			this.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.Menu = this.mainMenu1;
			this.MinimizeBox = false;
			this.Name = "Form_SaveOption";
			this.Text = "Save Option";
			this.Load += new System.EventHandler(this.Form_SaveOption_Load);
			this.panel2.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.panel3.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// 사용하고 있는 모든 리소스를 정리합니다.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#region Source Code
		private void Form_SaveOption_Load(object sender, System.EventArgs e)
		{
			StringBuilder strDllVersion = new StringBuilder();
			StringBuilder strReleaseDate = new StringBuilder();

			// Display Version
			String szNetDLLDate;
			String szNetDLLRevision;

			m_Cam.GetVersion(strDllVersion, strReleaseDate, new StringBuilder());

			m_szAPP_version.Text = "APP:" + APPVERSION + " (" + APPRELEASE + ")";
			m_Cam.GetNetVersion(out szNetDLLDate, out szNetDLLRevision);
			m_szNetDLL_version.Text = "Net DLL:" + szNetDLLDate + " (" + szNetDLLRevision + ")";
			m_szDLL_version.Text = "DLL:" + strDllVersion + " (" + strReleaseDate + ")";

			// Display Save Folder and Name
			textBox_SaveFolder.Text = m_strSaveFilePath;
			textBox_SaveName.Text = m_strSaveFileName;

			// Initialize Compression level combo
			comboBox_Compression.Items.Insert(0, "Low Quality");
			comboBox_Compression.Items.Insert(1, "Normal quality");
			comboBox_Compression.Items.Insert(2, "High quality");

			// The quality value from the camera is used directly as the combo index, so it must be
			// 0, 1 or 2 to match the three items inserted above.
			comboBox_Compression.SelectedIndex = m_Cam.GetQuality();

			// Initialize Save Mode combo
			comboBox_SaveMode.Items.Insert(0, "Date Mode");
			comboBox_SaveMode.Items.Insert(1, "Custom Mode");
			
			// Setting the index can fire SelectedIndexChanged, which calls ChangeSaveMode. The
			// explicit call at the end of Load still applies the state if no event fires.
			comboBox_SaveMode.SelectedIndex = (int)m_SaveType;

			if(m_bAutoInit == true)
				checkBox_AutoPreview.Checked = true;
			else
				checkBox_AutoPreview.Checked = false;

			if(m_UseEXIF == true)
				checkBox_UseEXIF.Checked = true;
			else
				checkBox_UseEXIF.Checked = false;
			// Setting Checked to false on an unchecked box raises no CheckStateChanged event. This
			// line therefore enables or disables GPS in that case as well.
			checkBox_Exif_Gps.Enabled = checkBox_UseEXIF.Checked;

			if(m_bDateTime == true)
				CheckDateTime.Checked = true;
			else
				CheckDateTime.Checked = false;

			checkBox_ViewAfterCapturing.Checked = m_bEnableViewer;

			ChangeSaveMode();
		}

		private void comboBox_SaveMode_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			ChangeSaveMode();
		}

		private void ChangeSaveMode()
		{
			// Index 0 is Date mode, where the typed name is not used. Any other index, including
			// -1 with nothing selected, enables the name box.
			if(comboBox_SaveMode.SelectedIndex == 0)	// Date Mode
			{
				label_SaveName.Enabled = false;
				textBox_SaveName.Enabled = false;
			}
			else
			{
				label_SaveName.Enabled = true;
				textBox_SaveName.Enabled = true;
			}
		}

		private void menuItem_OK_Click(object sender, System.EventArgs e)
		{
			// The quality and the path, name and save-type fields are written before validation.
			// If the custom-name check below rejects the input, these changes have already taken
			// effect while the form stays open.
			m_Cam.SetQuality(comboBox_Compression.SelectedIndex);

			// Get Folder andCustom File Name
			m_strSaveFilePath = textBox_SaveFolder.Text;
			m_strSaveFileName = textBox_SaveName.Text;

			// Save Mode
			m_SaveType = (SAVE_TYPE)comboBox_SaveMode.SelectedIndex;

			if(m_SaveType == SAVE_TYPE.SAVE_CUSTOM)
			{
				// Custom mode needs a non-empty name. If the name is empty, a message is shown and
				// the method returns without setting m_bOK or closing.
				if(m_strSaveFileName.CompareTo("") == 0)
				{
					MessageBox.Show("Input Save Filename!!");
					return;
				}
			}

			if(m_strSaveFileName.CompareTo("") != 0)
			{
				// The name is checked for ".j", ".b", ".J" or ".B" anywhere in it. For example,
				// "shot" becomes "shot.jpg", while "shot.bmp" and "a.b.c" are left unchanged.
				if(m_strSaveFileName.IndexOf(".j") == -1 && 
					m_strSaveFileName.IndexOf(".b") == -1 && 
					m_strSaveFileName.IndexOf(".J") == -1 && 
					m_strSaveFileName.IndexOf(".B") == -1)
				{
					m_strSaveFileName += ".jpg";
				}
			}
			// Auto Initialize
			m_bAutoInit = checkBox_AutoPreview.Checked;
			
			// Use EXIF
			m_UseEXIF = checkBox_UseEXIF.Checked;

			m_bOK = true;


			// Convert.ToInt32 turns the checkbox state into 1 when checked and 0 when not. The
			// camera receives this directly, so no field on the form records the GPS choice.
			m_Cam.UseGPSExifData(Convert.ToInt32(checkBox_Exif_Gps.Checked));
			m_bDateTime = CheckDateTime.Checked;

			m_bEnableViewer = checkBox_ViewAfterCapturing.Checked;

			Close();
		}

		private void menuItem_Cancel_Click(object sender, System.EventArgs e)
		{
			// Cancel leaves every other field untouched, so the caller keeps the values it set
			// before showing the form.
			m_bOK = false;
			Close();
		}

		private void checkBox_UseEXIF_CheckStateChanged(object sender, System.EventArgs e)
		{
			if(checkBox_UseEXIF.Checked)
			{
				checkBox_Exif_Gps.Enabled = true;
			}
			else
			{
				// Clearing GPS before disabling it means a greyed-out box can never remain
				// checked, so OK sends 0 to the camera whenever EXIF is off.
				checkBox_Exif_Gps.Checked = false;
				checkBox_Exif_Gps.Enabled = false;
			}
		}
		#endregion

		private void CheckDateTime_CheckStateChanged(object sender, System.EventArgs e)
		{
		}

	}
}
