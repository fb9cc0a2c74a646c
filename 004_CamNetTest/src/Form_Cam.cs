/*
 * Drives a camera through the CamNet.Cam wrapper from a Windows CE form. On load, the form reads
 * the device model and registry options, opens the camera, starts preview when auto-preview is on
 * and remaps two side-key registry values. Menu items and key releases then call capture, flash,
 * autofocus, zoom and two option dialogs. The image dialog needs the camera closed while it is
 * shown, and the camera is reopened afterwards. On close the form stops the camera, restores the
 * key values, broadcasts a window message and saves its options. Thread-pool timers reach the UI
 * only through CameraTimer, which calls Control.Invoke.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;
using System.Data;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Text;
using CamNet;

namespace CamNetTest
{
	public class Form_Cam : System.Windows.Forms.Form
	{
		//Constant Number
		private	static	int	HWND_BROADCAST	= 0xffff;	
		private	static	int WM_USER		= 0x0400;
		/// <summary>
		/// Application-defined message number: 0x0400 + 232 = 0x04E8. CameraClose broadcasts it.
		/// </summary>
		private	static	int	WM_CONVERT		= (WM_USER+232);

		//CamNet.	
		private CamNet.Cam m_Cam = new CamNet.Cam();

		//Design
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label_Result_Message;
		private System.Windows.Forms.MainMenu MenuStill;
		private System.Windows.Forms.MenuItem StillMenuItemClose;
		private System.Windows.Forms.MenuItem StillMenuItemMenu;
		private System.Windows.Forms.MenuItem StillMenuItemCapture;
		private System.Windows.Forms.MenuItem StillMenuItemFlash;
		private System.Windows.Forms.MenuItem StillMenuItemAF;
		private System.Windows.Forms.MenuItem menuItem5;
		private System.Windows.Forms.MenuItem StillMenuItemZoom;
		private System.Windows.Forms.MenuItem StillMenuItemZoom1;
		private System.Windows.Forms.MenuItem StillMenuItemZoom2;
		private System.Windows.Forms.MenuItem StillMenuItemZoom3;
		private System.Windows.Forms.MenuItem StillMenuItemZoom4;
		private System.Windows.Forms.MenuItem menuItem11;
		private System.Windows.Forms.MenuItem StillMenuItemOption;
		private System.Windows.Forms.MenuItem StillMenuItemImage;
		private System.Windows.Forms.MenuItem StillMenuItemSave;
		private System.Windows.Forms.MainMenu MenuStillSky;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.MenuItem menuItem6;
		private System.Windows.Forms.MenuItem StillSkyMenuItemCapture;
		private System.Windows.Forms.MenuItem menuItem9;
		private System.Windows.Forms.MenuItem StillSkyMenuItemFlash;
		private System.Windows.Forms.MenuItem StillSkyMenuItemAF;
		private System.Windows.Forms.MenuItem menuItem18;
		private System.Windows.Forms.MenuItem StillSkyMenuItemOption;
		private System.Windows.Forms.MenuItem StillSkyMenuItemImage;
		private System.Windows.Forms.MenuItem StillSkyMenuItemSave;

		/// <summary>
		/// When true, CameraCapture writes EXIF tags into JPEG results. Load clears it when
		/// histogram equalization is on.
		/// </summary>
		bool m_bUseExif=true;
		bool m_bExifGps=true;
		bool m_bPreviewOn=false; 
		bool m_bFlashOn=false;
		bool m_bAutoFocusing=false;
		/// <summary>
		/// Guards CameraCapture against re-entry while a capture is running.
		/// </summary>
		bool m_bStillCapturing=false;
		bool m_bCameraOpen=false;
		bool m_bHistoEqual=false;
		bool bRegister=false;
		bool m_bAutoInit=true;
		/// <summary>
		/// Hold the side-key values saved by RegisterCameraKey(true) and written back by
		/// RegisterCameraKey(false). If restore runs with no prior save, both keys get the int
		/// default 0.
		/// </summary>
		int m_dwBackupCameraKey;
		int m_dwBackupScannerKey;
		bool m_bEnableViewer=false;
		bool m_bWakeUp=false;
		bool m_bDateTime=false;
		/// <summary>
		/// Selects the menu set, the zoom handling, which image properties are read and written,
		/// and the keypad registry path.
		/// </summary>
		MODEL_TYPE m_ModelType=MODEL_TYPE.MODEL_NONE; 
		/// <summary>
		/// Holds the enum's zero value until the Save dialog returns OK.
		/// </summary>
		SAVE_TYPE m_SaveType; 
		AF_MODE m_AFMode;

		//Camera Message
		CameraMessage m_CamMessage=new CamNet.CameraMessage();

		/// <summary>
		/// 260-character buffers filled by GetRegCapturePathEx. The Save dialog replaces them
		/// wholesale.
		/// </summary>
		StringBuilder m_tzSaveFilePath= new StringBuilder(260);
		StringBuilder m_tzSaveFileName= new StringBuilder(260);

		private bool m_bPressedCaptureKey; 
		public System.Windows.Forms.Timer m_CaptureTimer = new System.Windows.Forms.Timer();

		//Declare Delegate
		public delegate void DelegateUpdateResultMsg(string strMsg);
		/// <summary>
		/// Invoked on the UI thread by CameraTimer.ResultMsgTimer.
		/// </summary>
		public	DelegateUpdateResultMsg	ResultMsgFunc;
		public delegate void DelegateUpdateRecTime();
		/// <summary>
		/// Invoked by CameraTimer.RecTimeTimer, so it must be assigned before m_TimerRecTime fires.
		/// </summary>
		public	DelegateUpdateRecTime	RecTimeFunc;

		public CameraTimer m_CameraTimerClass;
		public System.Threading.TimerCallback m_TimerRecTimeCallback;
		public System.Threading.TimerCallback m_TimerResultMsgCallback;
		/// <summary>
		/// System.Threading timers run their callbacks on pool threads. They are created stopped
		/// and are started only through Change.
		/// </summary>
		public System.Threading.Timer m_TimerRecTime;
		public System.Threading.Timer m_TimerResultMsg;
		/// <summary>
		/// Play sound flags
		/// </summary>
		public enum SND : int
		{
			SND_SYNC = 0x0000, /* play synchronously (default) */
			SND_ASYNC = 0x0001, /* play asynchronously */
			SND_NODEFAULT = 0x0002, /* silence (!default) if sound not found */
			SND_MEMORY = 0x0004, /* pszSound points to a memory file */
			SND_LOOP = 0x0008, /* loop the sound until next sndPlaySound */
			SND_NOSTOP = 0x0010, /* don't stop any currently playing sound */
			SND_NOWAIT = 0x00002000, /* don't wait if the driver is busy */
			SND_ALIAS = 0x00010000, /* name is a registry alias */
			SND_ALIAS_ID = 0x00110000, /* alias is a predefined id */
			SND_FILENAME = 0x00020000, /* name is file name */
			SND_RESOURCE = 0x00040004, /* name is resource name or atom */
			SND_PURGE = 0x40, /* purge non-static events for task */
			SND_APPLICATION = 0x80, /* look for application specific association */
		}	

		/// <summary>
		/// coredll.dll is the Windows CE system library that exports these Win32 calls.
		/// </summary>
		[DllImport("coredll.dll")]
		private	static	extern int GetSystemMetrics(int smIndex);
		[DllImport("coredll.dll")]
		public	static	extern int PostMessage(int hwnd,int wMsg,int wParam,int lParam);

		/// <summary>
		/// Only builds the controls; all camera work waits for the Load event.
		/// </summary>
		public Form_Cam()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label_Result_Message = new System.Windows.Forms.Label();
			this.MenuStill = new System.Windows.Forms.MainMenu();
			this.StillMenuItemClose = new System.Windows.Forms.MenuItem();
			this.StillMenuItemMenu = new System.Windows.Forms.MenuItem();
			this.StillMenuItemCapture = new System.Windows.Forms.MenuItem();
			this.menuItem5 = new System.Windows.Forms.MenuItem();
			this.StillMenuItemFlash = new System.Windows.Forms.MenuItem();
			this.StillMenuItemAF = new System.Windows.Forms.MenuItem();
			this.StillMenuItemZoom = new System.Windows.Forms.MenuItem();
			this.StillMenuItemZoom1 = new System.Windows.Forms.MenuItem();
			this.StillMenuItemZoom2 = new System.Windows.Forms.MenuItem();
			this.StillMenuItemZoom3 = new System.Windows.Forms.MenuItem();
			this.StillMenuItemZoom4 = new System.Windows.Forms.MenuItem();
			this.menuItem11 = new System.Windows.Forms.MenuItem();
			this.StillMenuItemOption = new System.Windows.Forms.MenuItem();
			this.StillMenuItemImage = new System.Windows.Forms.MenuItem();
			this.StillMenuItemSave = new System.Windows.Forms.MenuItem();
			this.MenuStillSky = new System.Windows.Forms.MainMenu();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.menuItem6 = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemCapture = new System.Windows.Forms.MenuItem();
			this.menuItem9 = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemFlash = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemAF = new System.Windows.Forms.MenuItem();
			this.menuItem18 = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemOption = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemImage = new System.Windows.Forms.MenuItem();
			this.StillSkyMenuItemSave = new System.Windows.Forms.MenuItem();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(3, 83);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(232, 30);
			this.label1.Text = "Stanby";
			this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// label_Result_Message
			// 
			this.label_Result_Message.Location = new System.Drawing.Point(3, 252);
			this.label_Result_Message.Name = "label_Result_Message";
			this.label_Result_Message.Size = new System.Drawing.Size(167, 16);
			// 
			// MenuStill
			// 
			this.MenuStill.MenuItems.Add(this.StillMenuItemClose);
			this.MenuStill.MenuItems.Add(this.StillMenuItemMenu);
			// 
			// StillMenuItemClose
			// 
			this.StillMenuItemClose.Text = "Close";
			this.StillMenuItemClose.Click += new System.EventHandler(this.StillMenuItemClose_Click);
			// 
			// StillMenuItemMenu
			// 
			this.StillMenuItemMenu.MenuItems.Add(this.StillMenuItemCapture);
			this.StillMenuItemMenu.MenuItems.Add(this.menuItem5);
			this.StillMenuItemMenu.MenuItems.Add(this.StillMenuItemFlash);
			this.StillMenuItemMenu.MenuItems.Add(this.StillMenuItemAF);
			this.StillMenuItemMenu.MenuItems.Add(this.StillMenuItemZoom);
			this.StillMenuItemMenu.MenuItems.Add(this.menuItem11);
			this.StillMenuItemMenu.MenuItems.Add(this.StillMenuItemOption);
			this.StillMenuItemMenu.Text = "Menu";
			// 
			// StillMenuItemCapture
			// 
			this.StillMenuItemCapture.Text = "Capture";
			this.StillMenuItemCapture.Click += new System.EventHandler(this.StillMenuItemCapture_Click);
			// 
			// menuItem5
			// 
			this.menuItem5.Text = "-";
			// 
			// StillMenuItemFlash
			// 
			this.StillMenuItemFlash.Text = "Flash";
			this.StillMenuItemFlash.Click += new System.EventHandler(this.StillMenuItemFlash_Click);
			// 
			// StillMenuItemAF
			// 
			this.StillMenuItemAF.Text = "Trigger AF";
			this.StillMenuItemAF.Click += new System.EventHandler(this.StillMenuItemAF_Click);
			// 
			// StillMenuItemZoom
			// 
			this.StillMenuItemZoom.MenuItems.Add(this.StillMenuItemZoom1);
			this.StillMenuItemZoom.MenuItems.Add(this.StillMenuItemZoom2);
			this.StillMenuItemZoom.MenuItems.Add(this.StillMenuItemZoom3);
			this.StillMenuItemZoom.MenuItems.Add(this.StillMenuItemZoom4);
			this.StillMenuItemZoom.Text = "Zoom";
			// 
			// StillMenuItemZoom1
			// 
			this.StillMenuItemZoom1.Text = "1.0x";
			this.StillMenuItemZoom1.Click += new System.EventHandler(this.StillMenuItemZoom1_Click);
			// 
			// StillMenuItemZoom2
			// 
			this.StillMenuItemZoom2.Text = "1.5x";
			this.StillMenuItemZoom2.Click += new System.EventHandler(this.StillMenuItemZoom2_Click);
			// 
			// StillMenuItemZoom3
			// 
			this.StillMenuItemZoom3.Text = "2.0x";
			this.StillMenuItemZoom3.Click += new System.EventHandler(this.StillMenuItemZoom3_Click);
			// 
			// StillMenuItemZoom4
			// 
			this.StillMenuItemZoom4.Text = "2.5x";
			this.StillMenuItemZoom4.Click += new System.EventHandler(this.StillMenuItemZoom4_Click);
			// 
			// menuItem11
			// 
			this.menuItem11.Text = "-";
			// 
			// StillMenuItemOption
			// 
			this.StillMenuItemOption.MenuItems.Add(this.StillMenuItemImage);
			this.StillMenuItemOption.MenuItems.Add(this.StillMenuItemSave);
			this.StillMenuItemOption.Text = "Option";
			// 
			// StillMenuItemImage
			// 
			this.StillMenuItemImage.Text = "Image";
			this.StillMenuItemImage.Click += new System.EventHandler(this.StillMenuItemImage_Click);
			// 
			// StillMenuItemSave
			// 
			this.StillMenuItemSave.Text = "Save";
			this.StillMenuItemSave.Click += new System.EventHandler(this.StillMenuItemSave_Click);
			// 
			// MenuStillSky
			// 
			this.MenuStillSky.MenuItems.Add(this.menuItem4);
			this.MenuStillSky.MenuItems.Add(this.menuItem6);
			// 
			// menuItem4
			// 
			this.menuItem4.Text = "Close";
			this.menuItem4.Click += new System.EventHandler(this.StillMenuItemClose_Click);
			// 
			// menuItem6
			// 
			this.menuItem6.MenuItems.Add(this.StillSkyMenuItemCapture);
			this.menuItem6.MenuItems.Add(this.menuItem9);
			this.menuItem6.MenuItems.Add(this.StillSkyMenuItemFlash);
			this.menuItem6.MenuItems.Add(this.StillSkyMenuItemAF);
			this.menuItem6.MenuItems.Add(this.menuItem18);
			this.menuItem6.MenuItems.Add(this.StillSkyMenuItemOption);
			this.menuItem6.Text = "Menu";
			// 
			// StillSkyMenuItemCapture
			// 
			this.StillSkyMenuItemCapture.Text = "Capture";
			this.StillSkyMenuItemCapture.Click += new System.EventHandler(this.StillMenuItemCapture_Click);
			// 
			// menuItem9
			// 
			this.menuItem9.Text = "-";
			// 
			// StillSkyMenuItemFlash
			// 
			this.StillSkyMenuItemFlash.Text = "Flash";
			this.StillSkyMenuItemFlash.Click += new System.EventHandler(this.StillMenuItemFlash_Click);
			// 
			// StillSkyMenuItemAF
			// 
			this.StillSkyMenuItemAF.Text = "Trigger AF";
			this.StillSkyMenuItemAF.Click += new System.EventHandler(this.StillMenuItemAF_Click);
			// 
			// menuItem18
			// 
			this.menuItem18.Text = "-";
			// 
			// StillSkyMenuItemOption
			// 
			this.StillSkyMenuItemOption.MenuItems.Add(this.StillSkyMenuItemImage);
			this.StillSkyMenuItemOption.MenuItems.Add(this.StillSkyMenuItemSave);
			this.StillSkyMenuItemOption.Text = "Option";
			// 
			// StillSkyMenuItemImage
			// 
			this.StillSkyMenuItemImage.Text = "Image";
			this.StillSkyMenuItemImage.Click += new System.EventHandler(this.StillMenuItemImage_Click);
			// 
			// StillSkyMenuItemSave
			// 
			this.StillSkyMenuItemSave.Text = "Save";
			this.StillSkyMenuItemSave.Click += new System.EventHandler(this.StillMenuItemSave_Click);
			// 
			// Form_Cam
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.label_Result_Message);
			this.Controls.Add(this.label1);
			this.Menu = this.MenuStill;
			this.MinimizeBox = false;
			this.Name = "Form_Cam";
			this.Text = "CamTest";
			this.Load += new System.EventHandler(this.Form_Cam_Load);
			this.Closed += new System.EventHandler(this.Form_Cam_Closed);
			this.Click += new System.EventHandler(this.Form_Cam_Click);
			this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.Form_Cam_KeyUp);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Form_Cam_KeyDown);
			this.ResumeLayout(false);

		}
		#endregion

	    #region Form Events
		/// <summary>
		/// Order matters here. The model type is read first because menus, zoom and key paths
		/// depend on it. Options are read before CameraOpen because m_bAutoInit decides whether
		/// preview starts.
		/// </summary>
		private	void Form_Cam_Load(object sender, System.EventArgs e)
		{
			
			//ML-3
			m_ModelType = m_Cam.GetModelType();
			// Copies the registry's date-time stamping setting to the camera only when it is on.
			m_bDateTime = m_Cam.GetRegInsertDateTimeEnable();
			if(m_bDateTime == true)
			{
				m_Cam.SetInsertDateTimeEnable(true);
			} // 2006.01.03
			
			m_bAutoInit = true;
			LoadRegCamOption();
			m_Cam.EnableShutterSound(true);
			CameraOpen(true);
			RegisterCameraKey(true);			
			
			// Reads the current autofocus mode and applies it again, keeping m_AFMode in step with
			// the camera.
			m_AFMode = m_Cam.GetAfMode();
			m_Cam.SetAfMode( m_AFMode );
			
			m_bUseExif = m_Cam.GetRegExifEnable();
			m_bExifGps = m_Cam.GetRegExifGpsEnable();
			if(m_bExifGps == true)
			{
				m_Cam.UseGPSExifData(1);
			} // 2006.01.03

			// With histogram equalization on, both EXIF flags are forced off in the form.
			if(true == m_Cam.GetHistoEqual())
			{
				m_bUseExif = false;
				m_bExifGps = false;
				m_bHistoEqual = true;
			} //end of if.. 2005.02.23
			else
			{
				m_bHistoEqual = false;
			}	//end of else..

			//Capture Option 변경.
			m_Cam.GetRegCapturePathEx(m_tzSaveFilePath, m_tzSaveFileName);

			// The four ML models get MenuStill, which has the zoom submenu; every other model, Sky
			// included, gets MenuStillSky.
			if(m_ModelType==MODEL_TYPE.MODEL_ML2000 || m_ModelType==MODEL_TYPE.MODEL_ML2000P || 
				m_ModelType==MODEL_TYPE.MODEL_ML3000 || m_ModelType==MODEL_TYPE.MODEL_ML4000)
			{
				Menu		= MenuStill;
			}
			else
			{
				Menu		= MenuStillSky;
			}

			// Read again from the same source, so it matches the branch above.
			m_bHistoEqual = m_Cam.GetHistoEqual();

			//Cam Option 변경.
			LoadRegCamOption();
			m_Cam.GetRegCapturePathEx(m_tzSaveFilePath, m_tzSaveFileName);
			// Zoom index 0..3 checks the 1.0x, 1.5x, 2.0x or 2.5x item; for example, 2 checks
			// "2.0x". Any other value leaves all four unchecked.
			if(m_ModelType== MODEL_TYPE.MODEL_ML2000 || m_ModelType==MODEL_TYPE.MODEL_ML2000P || 
				m_ModelType==MODEL_TYPE.MODEL_ML3000 || m_ModelType==MODEL_TYPE.MODEL_ML4000)
			{
				int zoom = m_Cam.GetZoom();

				switch(zoom)
				{
					case 0:
						StillMenuItemZoom1.Checked = true;
						break;
					case 1:
						StillMenuItemZoom2.Checked = true;
						break;
					case 2:
						StillMenuItemZoom3.Checked = true;
						break;
					case 3:
						StillMenuItemZoom4.Checked = true;
						break;
				}
			}

			//Sky
			if(m_ModelType==MODEL_TYPE.MODEL_SKY)
			{
				// Trigger AF is disabled on the Sky model.
				StillSkyMenuItemAF.Enabled = false;
			}

			//ML-330
			ResultMsgFunc = new DelegateUpdateResultMsg(UpdateResultMsg);
			m_CameraTimerClass = new CameraTimer(this);
			m_TimerRecTimeCallback      = new System.Threading.TimerCallback(m_CameraTimerClass.RecTimeTimer);
			m_TimerResultMsgCallback    = new System.Threading.TimerCallback(m_CameraTimerClass.ResultMsgTimer);

			// Infinite due time and period keep both timers idle until Change is called.
			m_TimerRecTime = new System.Threading.Timer(m_TimerRecTimeCallback, 0, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite);
			m_TimerResultMsg = new System.Threading.Timer(m_TimerResultMsgCallback, 0, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite);

			// Camera notifications arrive through m_CamMessage. DeviceResume relies on the
			// power-resume registration made in CameraOpen(true).
			m_CamMessage.AFStatusFunc += new AFStatusDelegate(this.ReceiveAfMsg);
			m_CamMessage.DeviceResumeFunc += new DeviceResumeDelegate(this.DeviceResume);
			m_CamMessage.GPSStatusFunc += new GPSStatusDelegate(this.OnGpsStatus);
		}
		#endregion
		#region Private Methods

		/// <summary>
		/// Returns false only when Open fails; the close path always returns true. Opening starts
		/// or stops preview according to m_bAutoInit and registers for power-resume notification.
		/// </summary>
		private bool CameraOpen(bool bOpen)
		{
			if(bOpen)
			{
				// A failed Open returns before any flag changes, so m_bCameraOpen keeps its old
				// value.
				if(!m_Cam.Open( Handle, CAMERA_MODE.MODE_SINGLE, VIDEO_TYPE.VIDEO_TYPE_CLOSE))
					return false;

				if(m_bAutoInit == false)
				{
					if(m_Cam.PreviewStop())
						m_bPreviewOn = false;
				}
				else
				{
					//Preview Start.
					m_bPreviewOn = false;
					// m_bPreviewOn becomes true only when PreviewStart succeeds.
					if(m_Cam.PreviewStart())
					{
						m_bWakeUp = false;
						m_bPreviewOn = true;
					}
				}
				m_bCameraOpen=true;
				m_CamMessage.RegisterPowerResume(true);
			}
			else
			{
				if(m_Cam.PreviewStop()) m_bPreviewOn=false;
				m_Cam.Close();
				m_bCameraOpen=false;
				m_CamMessage.RegisterPowerResume(false);
			}
			return true;
		}

		/// <summary>
		/// One-shot handler: one capture, then the timer is disposed.
		/// </summary>
		private void CaptureTimer_Tick(object sender, System.EventArgs e)
		{
			CameraCapture();
			m_CaptureTimer.Dispose();
		}

		/// <summary>
		/// Captures a still into a path returned by CaptureEx, optionally writes EXIF tags into it,
		/// then optionally opens the viewer on the file.
		/// </summary>
		private	bool CameraCapture()
		{
			if(m_bStillCapturing )
				return false;

			// Receives the nul-terminated result path from CaptureEx.
			char[] chArray = new char[260];
			
			m_bStillCapturing = true;
			m_Cam.CaptureEx( m_SaveType, m_bAutoInit, chArray );
			
			// The string keeps all 260 characters, trailing nuls included.
			string strPath = new string( chArray);
			if(m_bUseExif)
			{
				// Cuts at the first nul. If no nul is found, nPos stays 0 and the path becomes
				// empty.
				int nPos = 0;
				for( int i=0; i<strPath.Length; i++)
				{
					if(strPath[i] == 0)
					{
						nPos = i;
						break;
					}
				}
				strPath = strPath.Substring( 0, nPos);

				// Only ".jpg" and ".JPG" match; a mixed-case extension such as ".Jpg" gets no EXIF
				// data.
				bool bLowerJpg = strPath.EndsWith( ".jpg" );
				bool bUpperJpg = strPath.EndsWith( ".JPG" );
				if( bLowerJpg || bUpperJpg)
				{
					//ExifInfor 설정.
					Cam.ExifInfo exifinfor = new Cam.ExifInfo();
					char[] chSplit = new char[1];
					chSplit[0] = '\\';

					// The title is the last backslash segment; for example, "\Pics\img01.jpg"
					// gives "img01.jpg".
					string[] strFileName = strPath.Split( chSplit);
					exifinfor.TitleName = strFileName[strFileName.Length-1];
					exifinfor.Make = "Sample Imaging Inc.";				
					exifinfor.Model = "CAM-01";

					m_Cam.InsertExifInformation( strPath, exifinfor );
				}
			}
			try
			{
				if(m_bEnableViewer == true)
				{
					// Splitting on '\0' trims the path again, because it still carries trailing
					// nuls when EXIF is off.
					System.Diagnostics.Process.Start(@"\Flash Disk\Camera\Viewer.exe", "\"" + strPath.Split('\0')[0] + "\"");
				}
			}
			catch(System.Exception)
			{
			}
			
			m_bStillCapturing=false;
		    return true;
		}

		/// <summary>
		/// Toggles preview. The flag changes only when the camera call succeeds.
		/// </summary>
		private void button_Preview_Click(object sender, System.EventArgs e)
		{
			if(m_bPreviewOn)
			{
				if(m_Cam.PreviewStop()==true)
				{
					m_bPreviewOn=false;
				}
			}
			else
			{
				if(m_Cam.PreviewStart()==true)
				{
					m_bPreviewOn=true;
				}
			}
		}

		private void button_AutoFocus_Click(object sender, System.EventArgs e)
		{
			if(!m_bAutoFocusing)
				m_Cam.AutoFocus();
		}

		private void menuItem_Close_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Order: stop preview, close the camera, restore the side keys, broadcast WM_CONVERT, save
		/// options, then drop the power-resume registration.
		/// </summary>
		private	void CameraClose()
		{
			if( m_bPreviewOn )
			{
				if( m_Cam.PreviewStop())
				{
					m_bPreviewOn = false;
				}
			}
			if( m_bCameraOpen )
			{
				m_Cam.Close();
			}
			RegisterCameraKey( false );
			// PostMessage queues the message and returns without waiting for receivers.
			PostMessage( HWND_BROADCAST, WM_CONVERT, 0, 0 );
			SaveRegCamOption();

			m_CamMessage.RegisterPowerResume(false);
		}


		#endregion

		/// <summary>
		/// Called through m_CamMessage on power resume. It leaves the camera closed; Form_Cam_Click
		/// reopens it.
		/// </summary>
		public void DeviceResume()
		{
			MessageBox.Show("DeviceResume");

			m_bWakeUp = true;
			m_Cam.PreviewStop();
			CameraOpen(false);
			m_bCameraOpen = false;
			m_Cam.Close();
		}

		/// <summary>
		/// Maps autofocus status to label text; any other status leaves the label as it is.
		/// </summary>
		public void ReceiveAfMsg( AF_STATUS nStatus )
		{
			switch( nStatus )
			{
				case( AF_STATUS.AF_OK ):
					label_Result_Message.Text = "";
					return;
				case( AF_STATUS.AF_CHECK ):
					label_Result_Message.Text = "Auto Focusing..";
					return;
				case( AF_STATUS.AF_FAIL ):
					label_Result_Message.Text = "Auto Focusing..Fail";
					return;
			}
		}

		private void OnGpsStatus( bool bOn )
		{
			if(bOn)
				MessageBox.Show("GPS ON");
			else
				MessageBox.Show("GPS OFF");
		}

		/// <summary>
		/// Sets the label and stops the result-message timer. ResultMsgTimer passes an empty string
		/// here, which clears the label.
		/// </summary>
		public void UpdateResultMsg(string strMsg)
		{
			label_Result_Message.Text = strMsg;
			m_TimerResultMsg.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite);
		}

		/// <summary>
		/// The camera stays closed while the dialog is shown. On OK, the settings are applied to a
		/// reopened camera; on cancel, only date-time stamping is set again before reopening.
		/// </summary>
		private void StillMenuItemImage_Click(object sender, System.EventArgs e)
		{
			if(m_bPreviewOn==true)
			{
				m_Cam.PreviewStop();
			}

			Form_ImageOption dlgImage = new Form_ImageOption(m_Cam);

			dlgImage.m_AFMode = m_AFMode;
			dlgImage.m_bHistoEqual = m_bHistoEqual;
			dlgImage.m_bDateTime = m_bDateTime;

			// White balance travels as an int and is cast back to WHITE_BALANCE when applied.
			dlgImage.m_nWBValue = (int)(m_Cam.GetWhiteBalance());

			// Unknown, Sky and ML3000 exchange brightness only. ML2000, ML2000P and ML4000 also
			// exchange contrast and sharpness. MODEL_NONE matches no case.
			switch( m_ModelType )
			{
				case MODEL_TYPE.MODEL_UNKNOWN:
				case MODEL_TYPE.MODEL_SKY:
				case MODEL_TYPE.MODEL_ML3000:
					dlgImage.m_nBrightnessValue = m_Cam.GetBrightness();
					break;

				case MODEL_TYPE.MODEL_ML2000:
				case MODEL_TYPE.MODEL_ML2000P:
				case MODEL_TYPE.MODEL_ML4000:
				{
					dlgImage.m_nBrightnessValue = m_Cam.GetBrightness();
					dlgImage.m_nContrastValue = m_Cam.GetContrast();
					dlgImage.m_nSharpnessValue = m_Cam.GetSharpness();
				}
					break;
			}

			CameraOpen(false);

			dlgImage.ShowDialog();		
			if(dlgImage.m_bOK==true)
			{
				// Reopened so the setters below act on an open camera.
				CameraOpen(true);
				switch( m_ModelType )
				{
					case MODEL_TYPE.MODEL_UNKNOWN:
					case MODEL_TYPE.MODEL_SKY:
					case MODEL_TYPE.MODEL_ML3000:
						m_Cam.SetBrightness( dlgImage.m_nBrightnessValue );
						break;
					
					case MODEL_TYPE.MODEL_ML2000:
					case MODEL_TYPE.MODEL_ML2000P:
					case MODEL_TYPE.MODEL_ML4000:
					{
						m_Cam.SetBrightness( dlgImage.m_nBrightnessValue );
						m_Cam.SetContrast( dlgImage.m_nContrastValue );
						m_Cam.SetSharpness( dlgImage.m_nSharpnessValue );
					}
						break;
				}
				m_bDateTime = dlgImage.m_bDateTime;
				m_bUseExif = dlgImage.m_bUseEXIF;
				m_AFMode = dlgImage.m_AFMode;
				m_bHistoEqual = dlgImage.m_bHistoEqual;
				
				m_Cam.SetAfMode( m_AFMode );
				m_Cam.SetWhiteBalance( (WHITE_BALANCE)(dlgImage.m_nWBValue) );
				
				// Date-time stamping is set while the camera is closed, then the camera is opened
				// again.
				CameraOpen(false);
				
				//DateTime 설정.
				m_Cam.SetInsertDateTimeEnable(m_bDateTime);

                //Open Camera..
				CameraOpen(true);
			}
			else
			{
				//DateTime 설정.
				m_Cam.SetInsertDateTimeEnable(m_bDateTime);

				CameraOpen(true);
			}
		}

		/// <summary>
		/// The camera stays open here. On OK, the buffers are replaced and the path is written back
		/// through SetRegCapturePath. The SAVE_TYPE casts rely on both enums having matching
		/// numeric values.
		/// </summary>
		private void StillMenuItemSave_Click(object sender, System.EventArgs e)
		{
			Form_SaveOption dlgSave = new Form_SaveOption(m_Cam);
			dlgSave.m_strSaveFileName = m_tzSaveFileName.ToString();
			dlgSave.m_strSaveFilePath = m_tzSaveFilePath.ToString();

			dlgSave.m_bAutoInit = m_bAutoInit;
			dlgSave.m_bEnableViewer = m_bEnableViewer;
			dlgSave.m_UseEXIF = m_bUseExif;
			dlgSave.m_bDateTime = m_bDateTime;
			dlgSave.m_SaveType = (Form_SaveOption.SAVE_TYPE)m_SaveType;

			dlgSave.ShowDialog();		
			if(dlgSave.m_bOK==true)
			{				
				m_tzSaveFileName = new StringBuilder( dlgSave.m_strSaveFileName );
				m_tzSaveFilePath = new StringBuilder(dlgSave.m_strSaveFilePath );

				m_bAutoInit = dlgSave.m_bAutoInit;
				m_bUseExif = dlgSave.m_UseEXIF;
				m_bDateTime = dlgSave.m_bDateTime;
				m_SaveType = (SAVE_TYPE)dlgSave.m_SaveType;
				m_bEnableViewer = dlgSave.m_bEnableViewer;

				m_Cam.SetInsertDateTimeEnable(m_bDateTime);
				
				m_Cam.SetRegCapturePath(m_tzSaveFilePath, m_tzSaveFileName);
			}
		}

		/// <summary>
		/// Picks a keypad registry path by model. When on, it saves RightUpKey and RightDownKey and
		/// writes 2 and 3; when off, it writes the saved values back.
		/// </summary>
		private	void RegisterCameraKey( bool bOn )
		{
			RegistryKey Rkey = null;
			string strRegPath = null;

			if(m_ModelType==MODEL_TYPE.MODEL_SKY)
			{
				strRegPath = @"ControlPanel\Keypad\SideKey";
			}
			else if(m_ModelType==MODEL_TYPE.MODEL_ML2000 || m_ModelType==MODEL_TYPE.MODEL_UNKNOWN)
			{
				// KeypadType 0 selects Numeric, 1 selects Qwerty and -1 selects SideKey. A missing
				// value fails the int cast and falls back to 0.
				Rkey = Registry.LocalMachine.CreateSubKey( @"ControlPanel\keypad" );
				int keypadtype;
				try
				{
					keypadtype = (int)Rkey.GetValue( "KeypadType" );
				}
				catch( Exception )
				{
					keypadtype = 0;
				}
				Rkey.Close();
				switch(keypadtype)
				{
					case 0 :
						strRegPath = @"ControlPanel\Keypad\Numeric";
						break;
					case 1 :
						strRegPath = @"ControlPanel\Keypad\Qwerty";
						break;
					case -1 :
						strRegPath = @"ControlPanel\Keypad\SideKey";
						break;
				}
			}
			else
			{
				strRegPath = @"ControlPanel\Keypad\SideKey";
			}

			Rkey = Registry.LocalMachine.CreateSubKey( strRegPath );
			if( bOn )
			{
				// A missing value reads as 0.
				m_dwBackupCameraKey = (int)Rkey.GetValue("RightUpKey", 0);
				m_dwBackupScannerKey = (int)Rkey.GetValue("RightDownKey", 0);
			
				Rkey.SetValue( "RightUpKey", 2 );
				Rkey.SetValue( "RightDownKey", 3 );
			}
			else
			{
				Rkey.SetValue( "RightUpKey", m_dwBackupCameraKey );
				Rkey.SetValue( "RightDownKey", m_dwBackupScannerKey );
			}
			Rkey.Close();
		}

        /// <summary>
        /// Stores the two flags as 1 or 0 ints, which LoadRegCamOption reads back.
        /// </summary>
        private	void SaveRegCamOption()
		{
			RegistryKey Rkey = Registry.CurrentUser.CreateSubKey( @"Software\Microsoft\Pictures\Camera\USER" );
			Rkey.SetValue("AutoPreview",m_bAutoInit?1:0);
			Rkey.SetValue("ViewAfterCapturing",m_bEnableViewer?1:0);

			Rkey.Close();
		}
		
        /// <summary>
        /// A missing value means true; any nonzero int also reads as true.
        /// </summary>
        private	void LoadRegCamOption()
		{
			RegistryKey Rkey = Registry.CurrentUser.CreateSubKey( @"Software\Microsoft\Pictures\Camera\USER" );
			if(Rkey !=null)
			{
				Object objValue=null;
				objValue = Rkey.GetValue("AutoPreview");
				if( objValue == null )
				{
					//레지스트리가 해당 키값이 없다면 
					//==> 최초 실행.
					m_bAutoInit = true;
				}
				else
				{
					m_bAutoInit = ((int)objValue==0)?false:true;
				}

				objValue = Rkey.GetValue("ViewAfterCapturing");
				if( objValue == null )
				{
					//레지스트리가 해당 키값이 없다면 
					//==> 최초 실행.
					m_bEnableViewer =  true;
				}
				else
				{
					m_bEnableViewer = ((int)objValue==0)?false:true;
				}
			}
			Rkey.Close();
		}
		
		private void StillMenuItemClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Unlike the key path, the menu capture does not require preview to be on.
		/// </summary>
		private void StillMenuItemCapture_Click(object sender, System.EventArgs e)
		{
			CameraCapture();
		}

		/// <summary>
		/// Reads the flash state, sets the opposite, then checks the Flash item in whichever menu
		/// the model uses.
		/// </summary>
		private void StillMenuItemFlash_Click(object sender, System.EventArgs e)
		{
			bool bFlash = m_Cam.GetFlashState();
			m_Cam.AlwaysFlash(!bFlash);

			if(m_ModelType==MODEL_TYPE.MODEL_ML2000 || m_ModelType==MODEL_TYPE.MODEL_ML2000P || 
				m_ModelType==MODEL_TYPE.MODEL_ML3000 || m_ModelType==MODEL_TYPE.MODEL_ML4000)
			{
				StillMenuItemFlash.Checked	= !bFlash;
			}
			else
			{
				StillSkyMenuItemFlash.Checked = !bFlash;
			}

			m_bFlashOn = !bFlash;
		}

		private void StillMenuItemAF_Click(object sender, System.EventArgs e)
		{
			if(!m_bAutoFocusing )
				m_Cam.AutoFocus();
		}

		/// <summary>
		/// Each zoom handler passes index 0..3 to Zoom and leaves exactly one item checked.
		/// </summary>
		private void StillMenuItemZoom1_Click(object sender, System.EventArgs e)
		{
			m_Cam.Zoom(0);
			StillMenuItemZoom1.Checked = true;
			StillMenuItemZoom2.Checked = false;
			StillMenuItemZoom3.Checked = false;
			StillMenuItemZoom4.Checked = false;
		}

		private void StillMenuItemZoom2_Click(object sender, System.EventArgs e)
		{
			m_Cam.Zoom(1);
			StillMenuItemZoom1.Checked = false;
			StillMenuItemZoom2.Checked = true;
			StillMenuItemZoom3.Checked = false;
			StillMenuItemZoom4.Checked = false;
		}

		private void StillMenuItemZoom3_Click(object sender, System.EventArgs e)
		{
			m_Cam.Zoom(2);
			StillMenuItemZoom1.Checked = false;
			StillMenuItemZoom2.Checked = false;
			StillMenuItemZoom3.Checked = true;
			StillMenuItemZoom4.Checked = false;
		}

		private void StillMenuItemZoom4_Click(object sender, System.EventArgs e)
		{
			m_Cam.Zoom(3);
			StillMenuItemZoom1.Checked = false;
			StillMenuItemZoom2.Checked = false;
			StillMenuItemZoom3.Checked = false;
			StillMenuItemZoom4.Checked = true;
		}

		/// <summary>
		/// A tap reopens the camera if it is closed, for example after DeviceResume, and starts
		/// preview. m_bPreviewOn is set true whatever PreviewStart returns.
		/// </summary>
		private void Form_Cam_Click(object sender, System.EventArgs e)
		{
			if(!m_bCameraOpen)
			{
				if(!CameraOpen(true))
					return;
				m_bWakeUp		= false;
				m_bCameraOpen   = true;
			}

			if(!m_bPreviewOn)
			{
				m_Cam.PreviewStart();
			}

			m_bPreviewOn=true;
		}

		private void Form_Cam_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
		}

		private void Form_Cam_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Releasing F13 or Enter captures, but only while preview is on.
			if(e.KeyCode == Keys.F13 || e.KeyCode == Keys.Return)//Down
			{
				if(m_bPreviewOn)
				{
					CameraCapture();
				}
			}			
		}

		private void Form_Cam_Closed(object sender, System.EventArgs e)
		{
		  CameraClose();
		}
    }

	/// <summary>
	/// Timer callbacks run on pool threads. Invoke marshals each call onto the form's UI thread and
	/// blocks until it finishes.
	/// </summary>
	public class CameraTimer
	{
		private Form_Cam m_Cam;

		public CameraTimer( Form_Cam cam )
		{
			m_Cam = cam;
		}

		public void ResultMsgTimer(object obj)
		{
			string strMsg = "";
			m_Cam.Invoke(m_Cam.ResultMsgFunc, new object[]{strMsg});
		}
		/// <summary>
		/// Invokes RecTimeFunc on the UI thread.
		/// </summary>
		public void RecTimeTimer(object obj)
		{
			m_Cam.Invoke(m_Cam.RecTimeFunc);
		}


	}
}
