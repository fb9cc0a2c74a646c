/*
 * A Windows Forms demo that drives a UHF tag reader through a native DLL using P/Invoke. Each
 * button handler that reaches the hardware opens its own handle with OpenReader, makes one or more
 * GetReaderCaps, SetReaderCaps, ReadData or WriteData calls selected by an EREADER_FEATURE code,
 * and then calls CloseReader, so no handle outlives a click. A call counts as successful only when
 * it returns ER_OK; on any other code the matching field is left as it was. Structured settings
 * are packed and unpacked by Convertor, and the tag IDs found by a scan are kept as hyphenated hex
 * strings that later handlers turn back into bytes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace R_HH_BRAVIVAN_UHF_SDK.NET_DEMO
{
	public class Main : System.Windows.Forms.Form
	{
		/// <summary>
		/// Return codes of the DLL functions. Handlers cast ER_OK to uint and compare against it,
		/// so every other code is treated alike as failure. As a uint, ER_UNKNOWN (-1) arrives as
		/// 0xFFFFFFFF.
		/// </summary>
		public enum EERROR : int
		{
			ER_OK = 0x00,						// no error
			ER_NOT_IMPLEMENTED = 0x01,			// function is not implemented
			ER_INVALID_POINTER = 0x02,			// invalid pointer
			ER_FEATURE = 0x03,					// invalid feature
			ER_NO_PROTOCOL = 0x04,				// no protocol
			ER_OPEN = 0x05,						// error open port
			ER_CLOSE = 0x06,					// error close port
			ER_WRITE = 0x07,					// error write port
			ER_READ = 0x08,						// error read port
			ER_SET_SPEED = 0x09,				// error set speed
			ER_SET_TIMEOUT = 0x0A,				// error set timeout
			ER_INVALID_DATA = 0x0B,				// invalid data
			ER_SIZE = 0x0C,						// invalid size
			ER_NO_TRANSPORT = 0x0D,				// no transport
			ER_BCC = 0x0E,						// bcc error
			ER_MORE_DATA = 0x0F,				// more data
			ER_CHECK_PROTOCOL = 0x10,			// check protocol error
			ER_TAG_START = 0x11,				// tag start error
			ER_TAG_LEN = 0x12,					// tag len error
			ER_TAG_CMD = 0x13,					// tag cmd error
			ER_TAG_DATA = 0x14,					// tag data error
			ER_TAG_BCC = 0x15,					// tag bcc error
			ER_EXEC_CMD = 0x16,					// execute command
			ER_COM = 0x17,						// com error
			ER_SOH = 0x18,						// error SOH
			ER_STX = 0x19,						// error STX
			ER_ETX = 0x1A,						// error ETX
			ER_CR = 0x1B,						// error CR
			ER_ADDRESS = 0x1C,					// error address
			ER_NAK = 0x1D,						// error NAK
			ER_DATA_BIT_STOP = 0x1E,			// error data bit/stop
			ER_DATA_BIT_SIZE = 0x1F,			// error data bit
			ER_DATA_SPEED = 0x20,				// error data speed
			ER_NO_TAG = 0x21,					// error no tag
			ER_WRONG_ANTENA = 0x22,				// error antena
			ER_OTHER_ERROR = 0x23,				// error other error (deviceerror)
			ER_UNKNOWN = -1						// unknown error
		}
		/*==============================================================================*/
		public enum EREADER_FEATURE : int	// features for GetReaderCaps & SetReaderCaps
		{
			/// <summary>
			/// Passed as nRdFeat, these values choose which reader property or action the byte
			/// buffer describes in GetReaderCaps and SetReaderCaps.
			/// </summary>
			ERD_SERIAL_NUMER		= 0x0000,
			ERD_READER_TYPE			= 0x0001,
			ERD_HARDWARE_REV		= 0x0002,
			ERD_SOFTWARE_REV		= 0x0003,
			ERD_BOOTLOADER_REV  	= 0x0004,
			ERD_CURRENT_STATE		= 0x0005,
			ERD_ATTENUATION			= 0x0006,
			ERD_SENSITIVITY			= 0x0007,
			ERD_FREQUENCY			= 0x0008,
			ERD_REBOOT				= 0x0009,
			ERD_RESTORE_SETTINGS	= 0x000A,
			ERD_SAVE_SETTINGS		= 0x000B,
			ERD_CARD				= 0x000C,
			ERD_READ_WRITE_PARAM	= 0x000D,
			ERD_KILL_TAG			= 0x000E,
			ERD_LOCK_TAG			= 0x000F
		}

		/// <summary>
		/// Returns the handle that every other import takes as its first argument; each handler
		/// pairs it with CloseReader before returning.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern IntPtr OpenReader ();

		/// <summary>
		/// nCount goes in as the capacity of pData, and the handlers use its returned value as the
		/// number of valid bytes.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern uint GetReaderCaps( 
			IntPtr		 hReader	 ,
			uint         nRdFeat	 , 
        	byte[]		 pData		 , 
			ref uint     nCount		);

		/// <summary>
		/// Here nCount is passed by value as the number of bytes in pData to send; the handlers
		/// pass the whole buffer length.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern uint SetReaderCaps(
			IntPtr         hReader   ,
			uint           nRdFeat	 ,
			byte[]		   pData	 ,
			uint		   nCount	);

		/// <summary>
		/// dwCount goes in as the size of pData, and the caller uses its returned value as the
		/// number of bytes read.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern uint ReadData (
			IntPtr		 hReader	 , 
			byte[] 		 pData		 , 
			ref uint     dwCount	 );

		/// <summary>
		/// Sends dwCount bytes from pData, using the parameters set earlier through
		/// ERD_READ_WRITE_PARAM on the same handle.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern uint WriteData(
			IntPtr		 hReader	 ,
			byte[]		 pData       ,
			uint		 dwCount	 );

		/// <summary>
		/// Releases the handle from OpenReader; every handler that opens one calls this at its end.
		/// </summary>
		[ DllImport ( "R-HH-BRAVIVAN-UHF-SDK.dll" )]
		public static extern void CloseReader( 
			IntPtr hReader );
		/*==============================================================================*/
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.TabControl tabControlMain;
		private System.Windows.Forms.TabPage tabPageInfo;
		private System.Windows.Forms.TabPage tabPageSettings;
		private System.Windows.Forms.TabPage tabPageScan;
		private System.Windows.Forms.TabPage tabPageReadWrite;
		private System.Windows.Forms.TabPage tabPageLock;
		private System.Windows.Forms.TextBox textInfoSerialNr;
		private System.Windows.Forms.Label labelInfoSerialNr;
		private System.Windows.Forms.TextBox textInfoHardwareRev;
		private System.Windows.Forms.Label labelInfoHardwareRev;
		private System.Windows.Forms.TextBox textInfoReaderType;
		private System.Windows.Forms.Label labelInfoReaderType;
		private System.Windows.Forms.TextBox textInfoSoftwareRev;
		private System.Windows.Forms.Label labelInfoSoftwareRev;
		private System.Windows.Forms.TextBox textInfoBootLoader;
		private System.Windows.Forms.Label labelInfoBootLoader;
		private System.Windows.Forms.Button buttonInfoGet;
		private System.Windows.Forms.TextBox textInfoCurrentStatus;
		private System.Windows.Forms.Label labelInfoCurrentStatus;
		private System.Windows.Forms.NumericUpDown numericSetAttenuation;
		private System.Windows.Forms.Label labelSetAttenuation;
		private System.Windows.Forms.Button buttonSetAttenuation;
		private System.Windows.Forms.Button buttonSetSensivity;
		private System.Windows.Forms.NumericUpDown numericSetSensivity;
		private System.Windows.Forms.Label labelSetSensivity;
		private System.Windows.Forms.Button buttonSetFreq;
		private System.Windows.Forms.ComboBox comboSetFreq;
		private System.Windows.Forms.Label labelSetFreq;
		private System.Windows.Forms.Button buttonGetSettings;
		private System.Windows.Forms.ListView listScanCards;
		private System.Windows.Forms.Button buttonScanCards;
		private System.Windows.Forms.ImageList imageListScan;
		private System.Windows.Forms.ColumnHeader columnCardType;
		private System.Windows.Forms.ColumnHeader columnCardID;
		/// <summary>
		/// Filled by buttonRWScan_Click with hyphenated hex IDs; its text is turned back into bytes
		/// for read, write and kill.
		/// </summary>
		private System.Windows.Forms.ComboBox comboRWCardID;
		private System.Windows.Forms.Label labelRWCardID;
		private System.Windows.Forms.Button buttonRWScan;
		private System.Windows.Forms.TextBox textRWAddress;
		private System.Windows.Forms.Label labelRWAddress;
		private System.Windows.Forms.TextBox textRWPass;
		private System.Windows.Forms.Label labelRWPass;
		private System.Windows.Forms.TextBox textRWNrBytes;
		private System.Windows.Forms.Label labelRWNrBytes;
		/// <summary>
		/// The selected index, not the text, is sent as the bank byte, so the item order set in
		/// Main_Load fixes the values.
		/// </summary>
		private System.Windows.Forms.ComboBox comboRWBank;
		private System.Windows.Forms.Label labelRWBank;
		private System.Windows.Forms.Button buttonRWWrite;
		private System.Windows.Forms.Button buttonRWRead;
		private System.Windows.Forms.Button buttonWRKill;
		private System.Windows.Forms.TextBox textRWData;
		private System.Windows.Forms.Label labelRWData;
		private System.Windows.Forms.Button buttonSetSaveSet;
		private System.Windows.Forms.Button buttonSetRestoreSet;
		private System.Windows.Forms.Button buttonSetReboot;
		private System.Windows.Forms.ComboBox comboLockCardID;
		private System.Windows.Forms.Label labelLockCardID;
		private System.Windows.Forms.Button buttonLockScan;
		private System.Windows.Forms.TextBox textLockPass;
		private System.Windows.Forms.Label labelLockPass;
		private System.Windows.Forms.Label labelLockBank;
		private System.Windows.Forms.ComboBox comboLockBank;
		/// <summary>
		/// The selected index is sent as the lock type byte, so the item order in Main_Load defines
		/// the meaning of 0 to 4.
		/// </summary>
		private System.Windows.Forms.ComboBox comboLockType;
		private System.Windows.Forms.Label labelLockType;
		private System.Windows.Forms.Button buttonLockSet;

		public Main()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Main));
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.tabControlMain = new System.Windows.Forms.TabControl();
			this.tabPageInfo = new System.Windows.Forms.TabPage();
			this.buttonInfoGet = new System.Windows.Forms.Button();
			this.textInfoCurrentStatus = new System.Windows.Forms.TextBox();
			this.labelInfoCurrentStatus = new System.Windows.Forms.Label();
			this.textInfoBootLoader = new System.Windows.Forms.TextBox();
			this.labelInfoBootLoader = new System.Windows.Forms.Label();
			this.textInfoSoftwareRev = new System.Windows.Forms.TextBox();
			this.labelInfoSoftwareRev = new System.Windows.Forms.Label();
			this.textInfoHardwareRev = new System.Windows.Forms.TextBox();
			this.labelInfoHardwareRev = new System.Windows.Forms.Label();
			this.textInfoReaderType = new System.Windows.Forms.TextBox();
			this.labelInfoReaderType = new System.Windows.Forms.Label();
			this.textInfoSerialNr = new System.Windows.Forms.TextBox();
			this.labelInfoSerialNr = new System.Windows.Forms.Label();
			this.tabPageSettings = new System.Windows.Forms.TabPage();
			this.buttonSetSaveSet = new System.Windows.Forms.Button();
			this.buttonSetRestoreSet = new System.Windows.Forms.Button();
			this.buttonSetReboot = new System.Windows.Forms.Button();
			this.buttonGetSettings = new System.Windows.Forms.Button();
			this.buttonSetFreq = new System.Windows.Forms.Button();
			this.comboSetFreq = new System.Windows.Forms.ComboBox();
			this.labelSetFreq = new System.Windows.Forms.Label();
			this.buttonSetSensivity = new System.Windows.Forms.Button();
			this.numericSetSensivity = new System.Windows.Forms.NumericUpDown();
			this.labelSetSensivity = new System.Windows.Forms.Label();
			this.buttonSetAttenuation = new System.Windows.Forms.Button();
			this.numericSetAttenuation = new System.Windows.Forms.NumericUpDown();
			this.labelSetAttenuation = new System.Windows.Forms.Label();
			this.tabPageScan = new System.Windows.Forms.TabPage();
			this.buttonScanCards = new System.Windows.Forms.Button();
			this.listScanCards = new System.Windows.Forms.ListView();
			this.columnCardType = new System.Windows.Forms.ColumnHeader();
			this.columnCardID = new System.Windows.Forms.ColumnHeader();
			this.imageListScan = new System.Windows.Forms.ImageList();
			this.tabPageReadWrite = new System.Windows.Forms.TabPage();
			this.buttonRWWrite = new System.Windows.Forms.Button();
			this.buttonRWRead = new System.Windows.Forms.Button();
			this.buttonWRKill = new System.Windows.Forms.Button();
			this.textRWData = new System.Windows.Forms.TextBox();
			this.labelRWData = new System.Windows.Forms.Label();
			this.comboRWBank = new System.Windows.Forms.ComboBox();
			this.labelRWBank = new System.Windows.Forms.Label();
			this.textRWPass = new System.Windows.Forms.TextBox();
			this.labelRWPass = new System.Windows.Forms.Label();
			this.textRWNrBytes = new System.Windows.Forms.TextBox();
			this.labelRWNrBytes = new System.Windows.Forms.Label();
			this.textRWAddress = new System.Windows.Forms.TextBox();
			this.labelRWAddress = new System.Windows.Forms.Label();
			this.buttonRWScan = new System.Windows.Forms.Button();
			this.comboRWCardID = new System.Windows.Forms.ComboBox();
			this.labelRWCardID = new System.Windows.Forms.Label();
			this.tabPageLock = new System.Windows.Forms.TabPage();
			this.buttonLockSet = new System.Windows.Forms.Button();
			this.comboLockType = new System.Windows.Forms.ComboBox();
			this.labelLockType = new System.Windows.Forms.Label();
			this.comboLockBank = new System.Windows.Forms.ComboBox();
			this.labelLockBank = new System.Windows.Forms.Label();
			this.textLockPass = new System.Windows.Forms.TextBox();
			this.labelLockPass = new System.Windows.Forms.Label();
			this.buttonLockScan = new System.Windows.Forms.Button();
			this.comboLockCardID = new System.Windows.Forms.ComboBox();
			this.labelLockCardID = new System.Windows.Forms.Label();
			this.tabControlMain.SuspendLayout();
			this.tabPageInfo.SuspendLayout();
			this.tabPageSettings.SuspendLayout();
			this.tabPageScan.SuspendLayout();
			this.tabPageReadWrite.SuspendLayout();
			this.tabPageLock.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabControlMain
			// 
			this.tabControlMain.Controls.Add(this.tabPageInfo);
			this.tabControlMain.Controls.Add(this.tabPageSettings);
			this.tabControlMain.Controls.Add(this.tabPageScan);
			this.tabControlMain.Controls.Add(this.tabPageReadWrite);
			this.tabControlMain.Controls.Add(this.tabPageLock);
			this.tabControlMain.Location = new System.Drawing.Point(0, 0);
			this.tabControlMain.Name = "tabControlMain";
			this.tabControlMain.SelectedIndex = 0;
			this.tabControlMain.Size = new System.Drawing.Size(240, 246);
			this.tabControlMain.TabIndex = 0;
			// 
			// tabPageInfo
			// 
			this.tabPageInfo.Controls.Add(this.buttonInfoGet);
			this.tabPageInfo.Controls.Add(this.textInfoCurrentStatus);
			this.tabPageInfo.Controls.Add(this.labelInfoCurrentStatus);
			this.tabPageInfo.Controls.Add(this.textInfoBootLoader);
			this.tabPageInfo.Controls.Add(this.labelInfoBootLoader);
			this.tabPageInfo.Controls.Add(this.textInfoSoftwareRev);
			this.tabPageInfo.Controls.Add(this.labelInfoSoftwareRev);
			this.tabPageInfo.Controls.Add(this.textInfoHardwareRev);
			this.tabPageInfo.Controls.Add(this.labelInfoHardwareRev);
			this.tabPageInfo.Controls.Add(this.textInfoReaderType);
			this.tabPageInfo.Controls.Add(this.labelInfoReaderType);
			this.tabPageInfo.Controls.Add(this.textInfoSerialNr);
			this.tabPageInfo.Controls.Add(this.labelInfoSerialNr);
			this.tabPageInfo.Location = new System.Drawing.Point(0, 0);
			this.tabPageInfo.Name = "tabPageInfo";
			this.tabPageInfo.Size = new System.Drawing.Size(240, 223);
			this.tabPageInfo.Text = "Info";
			// 
			// buttonInfoGet
			// 
			this.buttonInfoGet.Location = new System.Drawing.Point(147, 160);
			this.buttonInfoGet.Name = "buttonInfoGet";
			this.buttonInfoGet.Size = new System.Drawing.Size(72, 20);
			this.buttonInfoGet.TabIndex = 12;
			this.buttonInfoGet.Text = "Get info";
			this.buttonInfoGet.Click += new System.EventHandler(this.buttonInfoGet_Click);
			// 
			// textInfoCurrentStatus
			// 
			this.textInfoCurrentStatus.Location = new System.Drawing.Point(114, 133);
			this.textInfoCurrentStatus.Name = "textInfoCurrentStatus";
			this.textInfoCurrentStatus.ReadOnly = true;
			this.textInfoCurrentStatus.Size = new System.Drawing.Size(105, 21);
			this.textInfoCurrentStatus.TabIndex = 11;
			// 
			// labelInfoCurrentStatus
			// 
			this.labelInfoCurrentStatus.Location = new System.Drawing.Point(8, 133);
			this.labelInfoCurrentStatus.Name = "labelInfoCurrentStatus";
			this.labelInfoCurrentStatus.Size = new System.Drawing.Size(100, 20);
			this.labelInfoCurrentStatus.Text = "Current status:";
			// 
			// textInfoBootLoader
			// 
			this.textInfoBootLoader.Location = new System.Drawing.Point(114, 108);
			this.textInfoBootLoader.Name = "textInfoBootLoader";
			this.textInfoBootLoader.ReadOnly = true;
			this.textInfoBootLoader.Size = new System.Drawing.Size(105, 21);
			this.textInfoBootLoader.TabIndex = 9;
			// 
			// labelInfoBootLoader
			// 
			this.labelInfoBootLoader.Location = new System.Drawing.Point(8, 108);
			this.labelInfoBootLoader.Name = "labelInfoBootLoader";
			this.labelInfoBootLoader.Size = new System.Drawing.Size(100, 20);
			this.labelInfoBootLoader.Text = "Boot loader:";
			// 
			// textInfoSoftwareRev
			// 
			this.textInfoSoftwareRev.Location = new System.Drawing.Point(114, 83);
			this.textInfoSoftwareRev.Name = "textInfoSoftwareRev";
			this.textInfoSoftwareRev.ReadOnly = true;
			this.textInfoSoftwareRev.Size = new System.Drawing.Size(105, 21);
			this.textInfoSoftwareRev.TabIndex = 7;
			// 
			// labelInfoSoftwareRev
			// 
			this.labelInfoSoftwareRev.Location = new System.Drawing.Point(8, 83);
			this.labelInfoSoftwareRev.Name = "labelInfoSoftwareRev";
			this.labelInfoSoftwareRev.Size = new System.Drawing.Size(100, 20);
			this.labelInfoSoftwareRev.Text = "Software rev.:";
			// 
			// textInfoHardwareRev
			// 
			this.textInfoHardwareRev.Location = new System.Drawing.Point(114, 58);
			this.textInfoHardwareRev.Name = "textInfoHardwareRev";
			this.textInfoHardwareRev.ReadOnly = true;
			this.textInfoHardwareRev.Size = new System.Drawing.Size(105, 21);
			this.textInfoHardwareRev.TabIndex = 5;
			// 
			// labelInfoHardwareRev
			// 
			this.labelInfoHardwareRev.Location = new System.Drawing.Point(8, 58);
			this.labelInfoHardwareRev.Name = "labelInfoHardwareRev";
			this.labelInfoHardwareRev.Size = new System.Drawing.Size(100, 20);
			this.labelInfoHardwareRev.Text = "Hardware rev.:";
			// 
			// textInfoReaderType
			// 
			this.textInfoReaderType.Location = new System.Drawing.Point(114, 33);
			this.textInfoReaderType.Name = "textInfoReaderType";
			this.textInfoReaderType.ReadOnly = true;
			this.textInfoReaderType.Size = new System.Drawing.Size(105, 21);
			this.textInfoReaderType.TabIndex = 3;
			// 
			// labelInfoReaderType
			// 
			this.labelInfoReaderType.Location = new System.Drawing.Point(8, 33);
			this.labelInfoReaderType.Name = "labelInfoReaderType";
			this.labelInfoReaderType.Size = new System.Drawing.Size(100, 20);
			this.labelInfoReaderType.Text = "Reader type:";
			// 
			// textInfoSerialNr
			// 
			this.textInfoSerialNr.Location = new System.Drawing.Point(114, 8);
			this.textInfoSerialNr.Name = "textInfoSerialNr";
			this.textInfoSerialNr.ReadOnly = true;
			this.textInfoSerialNr.Size = new System.Drawing.Size(105, 21);
			this.textInfoSerialNr.TabIndex = 1;
			// 
			// labelInfoSerialNr
			// 
			this.labelInfoSerialNr.Location = new System.Drawing.Point(8, 8);
			this.labelInfoSerialNr.Name = "labelInfoSerialNr";
			this.labelInfoSerialNr.Size = new System.Drawing.Size(100, 20);
			this.labelInfoSerialNr.Text = "Serial nr.:";
			// 
			// tabPageSettings
			// 
			this.tabPageSettings.Controls.Add(this.buttonSetSaveSet);
			this.tabPageSettings.Controls.Add(this.buttonSetRestoreSet);
			this.tabPageSettings.Controls.Add(this.buttonSetReboot);
			this.tabPageSettings.Controls.Add(this.buttonGetSettings);
			this.tabPageSettings.Controls.Add(this.buttonSetFreq);
			this.tabPageSettings.Controls.Add(this.comboSetFreq);
			this.tabPageSettings.Controls.Add(this.labelSetFreq);
			this.tabPageSettings.Controls.Add(this.buttonSetSensivity);
			this.tabPageSettings.Controls.Add(this.numericSetSensivity);
			this.tabPageSettings.Controls.Add(this.labelSetSensivity);
			this.tabPageSettings.Controls.Add(this.buttonSetAttenuation);
			this.tabPageSettings.Controls.Add(this.numericSetAttenuation);
			this.tabPageSettings.Controls.Add(this.labelSetAttenuation);
			this.tabPageSettings.Location = new System.Drawing.Point(0, 0);
			this.tabPageSettings.Name = "tabPageSettings";
			this.tabPageSettings.Size = new System.Drawing.Size(232, 220);
			this.tabPageSettings.Text = "Settings";
			// 
			// buttonSetSaveSet
			// 
			this.buttonSetSaveSet.Location = new System.Drawing.Point(8, 193);
			this.buttonSetSaveSet.Name = "buttonSetSaveSet";
			this.buttonSetSaveSet.Size = new System.Drawing.Size(80, 20);
			this.buttonSetSaveSet.TabIndex = 12;
			this.buttonSetSaveSet.Text = "Save";
			this.buttonSetSaveSet.Click += new System.EventHandler(this.buttonSetSaveSet_Click);
			// 
			// buttonSetRestoreSet
			// 
			this.buttonSetRestoreSet.Location = new System.Drawing.Point(8, 167);
			this.buttonSetRestoreSet.Name = "buttonSetRestoreSet";
			this.buttonSetRestoreSet.Size = new System.Drawing.Size(80, 20);
			this.buttonSetRestoreSet.TabIndex = 11;
			this.buttonSetRestoreSet.Text = "Restore Set";
			this.buttonSetRestoreSet.Click += new System.EventHandler(this.buttonSetRestoreSet_Click);
			// 
			// buttonSetReboot
			// 
			this.buttonSetReboot.Location = new System.Drawing.Point(8, 141);
			this.buttonSetReboot.Name = "buttonSetReboot";
			this.buttonSetReboot.Size = new System.Drawing.Size(80, 20);
			this.buttonSetReboot.TabIndex = 10;
			this.buttonSetReboot.Text = "Reboot";
			this.buttonSetReboot.Click += new System.EventHandler(this.buttonSetReboot_Click);
			// 
			// buttonGetSettings
			// 
			this.buttonGetSettings.Location = new System.Drawing.Point(126, 168);
			this.buttonGetSettings.Name = "buttonGetSettings";
			this.buttonGetSettings.Size = new System.Drawing.Size(72, 20);
			this.buttonGetSettings.TabIndex = 9;
			this.buttonGetSettings.Text = "Get";
			this.buttonGetSettings.Click += new System.EventHandler(this.buttonGetSettings_Click);
			// 
			// buttonSetFreq
			// 
			this.buttonSetFreq.Location = new System.Drawing.Point(126, 142);
			this.buttonSetFreq.Name = "buttonSetFreq";
			this.buttonSetFreq.Size = new System.Drawing.Size(72, 20);
			this.buttonSetFreq.TabIndex = 8;
			this.buttonSetFreq.Text = "Set";
			this.buttonSetFreq.Click += new System.EventHandler(this.buttonSetFreq_Click);
			// 
			// comboSetFreq
			// 
			this.comboSetFreq.Location = new System.Drawing.Point(98, 113);
			this.comboSetFreq.Name = "comboSetFreq";
			this.comboSetFreq.Size = new System.Drawing.Size(100, 22);
			this.comboSetFreq.TabIndex = 7;
			// 
			// labelSetFreq
			// 
			this.labelSetFreq.Location = new System.Drawing.Point(8, 113);
			this.labelSetFreq.Name = "labelSetFreq";
			this.labelSetFreq.Size = new System.Drawing.Size(100, 20);
			this.labelSetFreq.Text = "Frequency:";
			// 
			// buttonSetSensivity
			// 
			this.buttonSetSensivity.Location = new System.Drawing.Point(126, 87);
			this.buttonSetSensivity.Name = "buttonSetSensivity";
			this.buttonSetSensivity.Size = new System.Drawing.Size(72, 20);
			this.buttonSetSensivity.TabIndex = 5;
			this.buttonSetSensivity.Text = "Set";
			this.buttonSetSensivity.Click += new System.EventHandler(this.buttonSetSensivity_Click);
			// 
			// numericSetSensivity
			// 
			this.numericSetSensivity.Location = new System.Drawing.Point(98, 59);
			this.numericSetSensivity.Name = "numericSetSensivity";
			this.numericSetSensivity.Size = new System.Drawing.Size(100, 22);
			this.numericSetSensivity.TabIndex = 4;
			// 
			// labelSetSensivity
			// 
			this.labelSetSensivity.Location = new System.Drawing.Point(8, 62);
			this.labelSetSensivity.Name = "labelSetSensivity";
			this.labelSetSensivity.Size = new System.Drawing.Size(71, 20);
			this.labelSetSensivity.Text = "Sensivity:";
			// 
			// buttonSetAttenuation
			// 
			this.buttonSetAttenuation.Location = new System.Drawing.Point(126, 34);
			this.buttonSetAttenuation.Name = "buttonSetAttenuation";
			this.buttonSetAttenuation.Size = new System.Drawing.Size(72, 20);
			this.buttonSetAttenuation.TabIndex = 2;
			this.buttonSetAttenuation.Text = "Set";
			this.buttonSetAttenuation.Click += new System.EventHandler(this.buttonSetAttenuation_Click);
			// 
			// numericSetAttenuation
			// 
			this.numericSetAttenuation.Location = new System.Drawing.Point(98, 6);
			this.numericSetAttenuation.Name = "numericSetAttenuation";
			this.numericSetAttenuation.Size = new System.Drawing.Size(100, 22);
			this.numericSetAttenuation.TabIndex = 1;
			// 
			// labelSetAttenuation
			// 
			this.labelSetAttenuation.Location = new System.Drawing.Point(8, 8);
			this.labelSetAttenuation.Name = "labelSetAttenuation";
			this.labelSetAttenuation.Size = new System.Drawing.Size(71, 20);
			this.labelSetAttenuation.Text = "Attenuation:";
			// 
			// tabPageScan
			// 
			this.tabPageScan.Controls.Add(this.buttonScanCards);
			this.tabPageScan.Controls.Add(this.listScanCards);
			this.tabPageScan.Location = new System.Drawing.Point(0, 0);
			this.tabPageScan.Name = "tabPageScan";
			this.tabPageScan.Size = new System.Drawing.Size(232, 220);
			this.tabPageScan.Text = "Scan";
			// 
			// buttonScanCards
			// 
			this.buttonScanCards.Location = new System.Drawing.Point(161, 187);
			this.buttonScanCards.Name = "buttonScanCards";
			this.buttonScanCards.Size = new System.Drawing.Size(72, 20);
			this.buttonScanCards.TabIndex = 1;
			this.buttonScanCards.Text = "Scan";
			this.buttonScanCards.Click += new System.EventHandler(this.buttonScanCards_Click);
			// 
			// listScanCards
			// 
			this.listScanCards.Columns.Add(this.columnCardType);
			this.listScanCards.Columns.Add(this.columnCardID);
			this.listScanCards.Location = new System.Drawing.Point(8, 8);
			this.listScanCards.Name = "listScanCards";
			this.listScanCards.Size = new System.Drawing.Size(225, 173);
			this.listScanCards.SmallImageList = this.imageListScan;
			this.listScanCards.TabIndex = 0;
			this.listScanCards.View = System.Windows.Forms.View.Details;
			// 
			// columnCardType
			// 
			this.columnCardType.Text = "Card type";
			this.columnCardType.Width = 90;
			// 
			// columnCardID
			// 
			this.columnCardID.Text = "Card ID";
			this.columnCardID.Width = 206;
			// 
			// imageListScan
			// 
			this.imageListScan.Images.Clear();
			this.imageListScan.Images.Add(((System.Drawing.Icon)(resources.GetObject("resource"))));
			// 
			// tabPageReadWrite
			// 
			this.tabPageReadWrite.Controls.Add(this.buttonRWWrite);
			this.tabPageReadWrite.Controls.Add(this.buttonRWRead);
			this.tabPageReadWrite.Controls.Add(this.buttonWRKill);
			this.tabPageReadWrite.Controls.Add(this.textRWData);
			this.tabPageReadWrite.Controls.Add(this.labelRWData);
			this.tabPageReadWrite.Controls.Add(this.comboRWBank);
			this.tabPageReadWrite.Controls.Add(this.labelRWBank);
			this.tabPageReadWrite.Controls.Add(this.textRWPass);
			this.tabPageReadWrite.Controls.Add(this.labelRWPass);
			this.tabPageReadWrite.Controls.Add(this.textRWNrBytes);
			this.tabPageReadWrite.Controls.Add(this.labelRWNrBytes);
			this.tabPageReadWrite.Controls.Add(this.textRWAddress);
			this.tabPageReadWrite.Controls.Add(this.labelRWAddress);
			this.tabPageReadWrite.Controls.Add(this.buttonRWScan);
			this.tabPageReadWrite.Controls.Add(this.comboRWCardID);
			this.tabPageReadWrite.Controls.Add(this.labelRWCardID);
			this.tabPageReadWrite.Location = new System.Drawing.Point(0, 0);
			this.tabPageReadWrite.Name = "tabPageReadWrite";
			this.tabPageReadWrite.Size = new System.Drawing.Size(232, 220);
			this.tabPageReadWrite.Text = "Read/Write";
			// 
			// buttonRWWrite
			// 
			this.buttonRWWrite.Location = new System.Drawing.Point(164, 193);
			this.buttonRWWrite.Name = "buttonRWWrite";
			this.buttonRWWrite.Size = new System.Drawing.Size(72, 20);
			this.buttonRWWrite.TabIndex = 15;
			this.buttonRWWrite.Text = "Write";
			this.buttonRWWrite.Click += new System.EventHandler(this.buttonRWWrite_Click);
			// 
			// buttonRWRead
			// 
			this.buttonRWRead.Location = new System.Drawing.Point(86, 193);
			this.buttonRWRead.Name = "buttonRWRead";
			this.buttonRWRead.Size = new System.Drawing.Size(72, 20);
			this.buttonRWRead.TabIndex = 14;
			this.buttonRWRead.Text = "Read";
			this.buttonRWRead.Click += new System.EventHandler(this.buttonRWRead_Click);
			// 
			// buttonWRKill
			// 
			this.buttonWRKill.Location = new System.Drawing.Point(8, 193);
			this.buttonWRKill.Name = "buttonWRKill";
			this.buttonWRKill.Size = new System.Drawing.Size(72, 20);
			this.buttonWRKill.TabIndex = 13;
			this.buttonWRKill.Text = "Kill Tag";
			this.buttonWRKill.Click += new System.EventHandler(this.buttonWRKill_Click);
			// 
			// textRWData
			// 
			this.textRWData.Location = new System.Drawing.Point(81, 162);
			this.textRWData.Name = "textRWData";
			this.textRWData.Size = new System.Drawing.Size(136, 21);
			this.textRWData.TabIndex = 12;
			// 
			// labelRWData
			// 
			this.labelRWData.Location = new System.Drawing.Point(8, 162);
			this.labelRWData.Name = "labelRWData";
			this.labelRWData.Size = new System.Drawing.Size(100, 20);
			this.labelRWData.Text = "Data:";
			// 
			// comboRWBank
			// 
			this.comboRWBank.Location = new System.Drawing.Point(81, 136);
			this.comboRWBank.Name = "comboRWBank";
			this.comboRWBank.Size = new System.Drawing.Size(136, 22);
			this.comboRWBank.TabIndex = 10;
			// 
			// labelRWBank
			// 
			this.labelRWBank.Location = new System.Drawing.Point(8, 136);
			this.labelRWBank.Name = "labelRWBank";
			this.labelRWBank.Size = new System.Drawing.Size(100, 20);
			this.labelRWBank.Text = "Bank:";
			// 
			// textRWPass
			// 
			this.textRWPass.Location = new System.Drawing.Point(81, 111);
			this.textRWPass.Name = "textRWPass";
			this.textRWPass.Size = new System.Drawing.Size(136, 21);
			this.textRWPass.TabIndex = 8;
			// 
			// labelRWPass
			// 
			this.labelRWPass.Location = new System.Drawing.Point(8, 111);
			this.labelRWPass.Name = "labelRWPass";
			this.labelRWPass.Size = new System.Drawing.Size(100, 20);
			this.labelRWPass.Text = "Pass:";
			// 
			// textRWNrBytes
			// 
			this.textRWNrBytes.Location = new System.Drawing.Point(81, 86);
			this.textRWNrBytes.Name = "textRWNrBytes";
			this.textRWNrBytes.Size = new System.Drawing.Size(136, 21);
			this.textRWNrBytes.TabIndex = 6;
			// 
			// labelRWNrBytes
			// 
			this.labelRWNrBytes.Location = new System.Drawing.Point(8, 86);
			this.labelRWNrBytes.Name = "labelRWNrBytes";
			this.labelRWNrBytes.Size = new System.Drawing.Size(100, 20);
			this.labelRWNrBytes.Text = "Nr. Bytes:";
			// 
			// textRWAddress
			// 
			this.textRWAddress.Location = new System.Drawing.Point(81, 61);
			this.textRWAddress.Name = "textRWAddress";
			this.textRWAddress.Size = new System.Drawing.Size(136, 21);
			this.textRWAddress.TabIndex = 4;
			// 
			// labelRWAddress
			// 
			this.labelRWAddress.Location = new System.Drawing.Point(8, 61);
			this.labelRWAddress.Name = "labelRWAddress";
			this.labelRWAddress.Size = new System.Drawing.Size(100, 20);
			this.labelRWAddress.Text = "Address:";
			// 
			// buttonRWScan
			// 
			this.buttonRWScan.Location = new System.Drawing.Point(145, 36);
			this.buttonRWScan.Name = "buttonRWScan";
			this.buttonRWScan.Size = new System.Drawing.Size(72, 20);
			this.buttonRWScan.TabIndex = 2;
			this.buttonRWScan.Text = "Scan";
			this.buttonRWScan.Click += new System.EventHandler(this.buttonRWScan_Click);
			// 
			// comboRWCardID
			// 
			this.comboRWCardID.Location = new System.Drawing.Point(81, 8);
			this.comboRWCardID.Name = "comboRWCardID";
			this.comboRWCardID.Size = new System.Drawing.Size(136, 22);
			this.comboRWCardID.TabIndex = 1;
			// 
			// labelRWCardID
			// 
			this.labelRWCardID.Location = new System.Drawing.Point(8, 8);
			this.labelRWCardID.Name = "labelRWCardID";
			this.labelRWCardID.Size = new System.Drawing.Size(66, 20);
			this.labelRWCardID.Text = "Card Id:";
			// 
			// tabPageLock
			// 
			this.tabPageLock.Controls.Add(this.buttonLockSet);
			this.tabPageLock.Controls.Add(this.comboLockType);
			this.tabPageLock.Controls.Add(this.labelLockType);
			this.tabPageLock.Controls.Add(this.comboLockBank);
			this.tabPageLock.Controls.Add(this.labelLockBank);
			this.tabPageLock.Controls.Add(this.textLockPass);
			this.tabPageLock.Controls.Add(this.labelLockPass);
			this.tabPageLock.Controls.Add(this.buttonLockScan);
			this.tabPageLock.Controls.Add(this.comboLockCardID);
			this.tabPageLock.Controls.Add(this.labelLockCardID);
			this.tabPageLock.Location = new System.Drawing.Point(0, 0);
			this.tabPageLock.Name = "tabPageLock";
			this.tabPageLock.Size = new System.Drawing.Size(232, 220);
			this.tabPageLock.Text = "Lock";
			// 
			// buttonLockSet
			// 
			this.buttonLockSet.Location = new System.Drawing.Point(148, 153);
			this.buttonLockSet.Name = "buttonLockSet";
			this.buttonLockSet.Size = new System.Drawing.Size(72, 20);
			this.buttonLockSet.TabIndex = 9;
			this.buttonLockSet.Text = "Lock";
			this.buttonLockSet.Click += new System.EventHandler(this.buttonLockSet_Click);
			// 
			// comboLockType
			// 
			this.comboLockType.Location = new System.Drawing.Point(74, 123);
			this.comboLockType.Name = "comboLockType";
			this.comboLockType.Size = new System.Drawing.Size(146, 22);
			this.comboLockType.TabIndex = 8;
			// 
			// labelLockType
			// 
			this.labelLockType.Location = new System.Drawing.Point(8, 123);
			this.labelLockType.Name = "labelLockType";
			this.labelLockType.Size = new System.Drawing.Size(100, 20);
			this.labelLockType.Text = "Lock type:";
			// 
			// comboLockBank
			// 
			this.comboLockBank.Location = new System.Drawing.Point(74, 93);
			this.comboLockBank.Name = "comboLockBank";
			this.comboLockBank.Size = new System.Drawing.Size(100, 22);
			this.comboLockBank.TabIndex = 6;
			// 
			// labelLockBank
			// 
			this.labelLockBank.Location = new System.Drawing.Point(8, 93);
			this.labelLockBank.Name = "labelLockBank";
			this.labelLockBank.Size = new System.Drawing.Size(100, 20);
			this.labelLockBank.Text = "Bank:";
			// 
			// textLockPass
			// 
			this.textLockPass.Location = new System.Drawing.Point(74, 64);
			this.textLockPass.Name = "textLockPass";
			this.textLockPass.Size = new System.Drawing.Size(100, 21);
			this.textLockPass.TabIndex = 4;
			// 
			// labelLockPass
			// 
			this.labelLockPass.Location = new System.Drawing.Point(8, 64);
			this.labelLockPass.Name = "labelLockPass";
			this.labelLockPass.Size = new System.Drawing.Size(100, 20);
			this.labelLockPass.Text = "Pass:";
			// 
			// buttonLockScan
			// 
			this.buttonLockScan.Location = new System.Drawing.Point(148, 34);
			this.buttonLockScan.Name = "buttonLockScan";
			this.buttonLockScan.Size = new System.Drawing.Size(72, 20);
			this.buttonLockScan.TabIndex = 2;
			this.buttonLockScan.Text = "Scan";
			this.buttonLockScan.Click += new System.EventHandler(this.buttonRWScan_Click);
			// 
			// comboLockCardID
			// 
			this.comboLockCardID.Location = new System.Drawing.Point(74, 6);
			this.comboLockCardID.Name = "comboLockCardID";
			this.comboLockCardID.Size = new System.Drawing.Size(146, 22);
			this.comboLockCardID.TabIndex = 1;
			// 
			// labelLockCardID
			// 
			this.labelLockCardID.Location = new System.Drawing.Point(8, 8);
			this.labelLockCardID.Name = "labelLockCardID";
			this.labelLockCardID.Size = new System.Drawing.Size(100, 20);
			this.labelLockCardID.Text = "Card ID:";
			// 
			// Main
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.tabControlMain);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.mainMenu1;
			this.Name = "Main";
			this.Text = "UHF SDK .NET Demo";
			this.Load += new System.EventHandler(this.Main_Load);
			this.tabControlMain.ResumeLayout(false);
			this.tabPageInfo.ResumeLayout(false);
			this.tabPageSettings.ResumeLayout(false);
			this.tabPageScan.ResumeLayout(false);
			this.tabPageReadWrite.ResumeLayout(false);
			this.tabPageLock.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		/*==============================================================================*/
		private void buttonInfoGet_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			byte[] byData;
			uint nCount;

			// One handle and one 200-byte buffer serve all six queries below.
			hReader = Main.OpenReader();

			byData = new byte[200];
			// The call overwrites nCount with the returned length, so it is reset to the full
			// capacity before every query.
			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_SERIAL_NUMER, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				// Only the first nCount bytes are shown as hyphenated hex; for example, bytes 0x01
				// 0xA2 appear as "01-A2".
				textInfoSerialNr.Text = BitConverter.ToString( byData, 0, (int)nCount );
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_READER_TYPE, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				textInfoReaderType.Text = BitConverter.ToString( byData, 0, (int)nCount );
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_HARDWARE_REV, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				textInfoHardwareRev.Text = BitConverter.ToString( byData, 0, (int)nCount );
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_SOFTWARE_REV, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				textInfoSoftwareRev.Text = BitConverter.ToString( byData, 0, (int)nCount );
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_BOOTLOADER_REV, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				textInfoBootLoader.Text = BitConverter.ToString( byData, 0, (int)nCount );
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_CURRENT_STATE, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				// Only the first byte of the state is read: 0 shows "Idle" and any other value
				// shows "Unknown".
				if (byData[0] == 0x00)
				{
					textInfoCurrentStatus.Text = "Idle";
				}
				else
				{
					textInfoCurrentStatus.Text = "Unknown";
				}
			}

			Main.CloseReader( hReader );
		}

		private void buttonGetSettings_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			byte[] byData;
			uint nCount;

			hReader = Main.OpenReader();

			byData = new byte[200];
			nCount = 200;

			nCount = 200;
			// The raw reply is handed to Convertor.GetAttenuation, which yields the current value
			// and its maximum.
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_ATTENUATION, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				Convertor.ATTENUATION Attenuation;
				Convertor objConvertor = new Convertor();

				Attenuation = objConvertor.GetAttenuation( byData );

				// NumericUpDown throws ArgumentOutOfRangeException when Value lies outside
				// Minimum..Maximum, so the bounds are set before Value.
				numericSetAttenuation.Minimum = 0;
				numericSetAttenuation.Maximum = Attenuation.shMaxAttenuation;
				numericSetAttenuation.Value = Attenuation.shAttenuation;
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_SENSITIVITY, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				Convertor.SENSIVITY Sens;
				Convertor objConvertor = new Convertor();

				Sens = objConvertor.GetSensivity( byData );

				// The bounds are assigned from the Convertor result's fields exactly as written
				// here, and both are set before Value so the value stays in range.
				numericSetSensivity.Maximum = Sens.shMinSensivity;
				numericSetSensivity.Minimum = Sens.shMaxSensivity;
				numericSetSensivity.Value = Sens.shSensivity;
			}

			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_FREQUENCY, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				Convertor.FREQUENCY Freq;
				Convertor objConvertor = new Convertor();
			
				Freq = objConvertor.GetFreq( byData );

				comboSetFreq.Items.Clear();
				// bFreq is the number of valid entries in arrFreq; with bFreq 3, three decimal
				// strings are added. The stop test uses != against that count.
				for (byte bIndex = 0; bIndex != Freq.bFreq; bIndex++)
				{
					comboSetFreq.Items.Add( Freq.arrFreq[bIndex].ToString() );
				}

				// SelectedIndex 0 is set only when there are items, because selecting index 0 in
				// an empty combo throws.
				if (comboSetFreq.Items.Count > 0)
				{
					comboSetFreq.SelectedIndex = 0;
				}
			}
			
			Main.CloseReader( hReader );
		}

		private void buttonSetFreq_Click(object sender, System.EventArgs e)
		{
			Convertor objConvertor = new Convertor();
			Convertor.FREQUENCY Freq;
			Freq = new Convertor.FREQUENCY();
			Freq.bFreq = 0x00;
			// arrFreq has 16 slots. bFreq serves both as the next write index and as the final
			// count, so three combo items leave bFreq at 3.
			Freq.arrFreq = new uint[16];
                
			// Every item in the combo is sent, not only the selected one. The items are the
			// decimal strings written by buttonGetSettings_Click, which Convert.ToUInt32 reads back.
			foreach(string Item in comboSetFreq.Items)
			{
				Freq.arrFreq[Freq.bFreq++] = Convert.ToUInt32( Item );
			}
			
			{
				IntPtr hReader;
				byte[] byData;

				hReader = Main.OpenReader();

				{
					// This GetFreq overload packs the struct back into bytes, and the whole result
					// is sent as the frequency setting.
					byData = objConvertor.GetFreq( Freq );
					
					if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_FREQUENCY, 
						byData, (uint)byData.Length ) == (uint)EERROR.ER_OK )
					{
						Console.WriteLine( "Set Freq work !!!" );
					}

					Main.CloseReader( hReader );
				}
			}

		}

		private void buttonSetAttenuation_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			Int16 shTemp;
			byte[] byData;

			hReader = Main.OpenReader();

			// The decimal value is truncated to Int16, and GetBytes yields two bytes in the
			// platform's byte order; on little-endian hardware, 10 becomes 0A 00.
			shTemp = (Int16)numericSetAttenuation.Value;
			byData = BitConverter.GetBytes( shTemp );
					
			if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_ATTENUATION, 
				byData, (uint)byData.Length) == (uint)EERROR.ER_OK )
			{
				Console.WriteLine( "Set attenuation work !!!" );
			}

			Main.CloseReader( hReader );
		}

		private void buttonSetSensivity_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			Int16 shTemp;
			byte[] byData;

			hReader = Main.OpenReader();

			// Same two-byte encoding as attenuation, sent under ERD_SENSITIVITY.
			shTemp = (Int16)numericSetSensivity.Value;
			byData = BitConverter.GetBytes( shTemp );
					
			if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_SENSITIVITY, 
				byData, (uint)byData.Length) == (uint)EERROR.ER_OK )
			{
				Console.WriteLine( "Set Sensivity work !!!" );
			}

			Main.CloseReader( hReader );
		}

		private void buttonScanCards_Click(object sender, System.EventArgs e)
		{
			// The list is cleared before the reader is contacted, so a failed scan leaves it empty
			// rather than stale.
			listScanCards.Items.Clear();

			IntPtr hReader;
			byte[] byData;
			uint nCount;

			hReader = Main.OpenReader();

			byData = new byte[200];
			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_CARD, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				// Reply layout as parsed: byte 0 is the tag count, followed for each tag by a
				// length byte and that many ID bytes. For 02 03 11 22 33 02 44 55, nPos moves from
				// 1 to 5 to 8, and the rows are "11-22-33" and "44-55".
				int nPos = 1;

				for (uint i = 0; i < byData[0]; i++)
				{
					ListViewItem Item = new ListViewItem( new string[] { "UHF", 
						BitConverter.ToString( byData, nPos + 1, byData[nPos] ) } );
					listScanCards.Items.Add( Item );

					nPos += byData[nPos] + 1;
				}
			}

			Main.CloseReader( hReader );
		}

		private void buttonRWScan_Click(object sender, System.EventArgs e)
		{
			// Both Scan buttons are wired to this handler, and sender decides whether the Lock
			// tab's or the Read/Write tab's combo is refilled.
			ComboBox comboCardID = (sender == buttonLockScan) ? comboLockCardID : comboRWCardID;
			comboCardID.Items.Clear();

			IntPtr hReader;
			byte[] byData;
			uint nCount;

			hReader = Main.OpenReader();

			byData = new byte[200];
			nCount = 200;
			if (Main.GetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_CARD, byData, ref nCount ) 
				== (uint)EERROR.ER_OK )
			{
				int nPos = 1;

				for (uint i = 0; i < byData[0]; i++)
				{
					// Uses the same count/length/ID walk as buttonScanCards_Click, storing each ID
					// as hyphenated hex text.
					comboCardID.Items.Add( BitConverter.ToString( byData, nPos + 1, byData[nPos] ) );
					nPos += byData[nPos] + 1;
				}

				if (comboCardID.Items.Count > 0)
				{
					comboCardID.SelectedIndex = 0;
				}
			}
			Main.CloseReader( hReader );
		}

		private void buttonRWRead_Click(object sender, System.EventArgs e)
		{
			// Without a selected card and bank, nothing happens and no reader is opened.
			if ((comboRWCardID.SelectedIndex != -1) && (comboRWBank.SelectedIndex != -1) )
			{
				IntPtr hReader;

				hReader = Main.OpenReader();

				Convertor objConvertor = new Convertor();
				Convertor.READ_WRITE_INFO Info;
				byte[] byCardID;
                
				Info = new Convertor.READ_WRITE_INFO();
				// The card ID text from the scan combo is turned back into bytes by
				// Convertor.StringToHex.
				byCardID = objConvertor.StringToHex( comboRWCardID.Text );

				// The ID goes into a fixed 32-byte array, and bCardIdLen records how many of those
				// bytes are real; an ID longer than 32 bytes makes CopyTo throw.
				Info.arrCardId = new byte[32];
				byCardID.CopyTo( Info.arrCardId, 0 );
				Info.bCardIdLen = (byte)byCardID.Length;
				Info.arrPass = objConvertor.StringToHex( textRWPass.Text );
				// The bank byte is the combo index: Reserved 0, EPC 1, TID 2, USER 3.
				Info.bBank = (byte)comboRWBank.SelectedIndex;
				// The address is parsed as decimal text, so non-numeric input throws
				// FormatException.
				Info.nAddress = Convert.ToUInt32( textRWAddress.Text );

				{
					byte[] byData;
					
					byData = objConvertor.GetReadWriteInfo( Info );
					// The read runs in two steps on one handle: first the card, bank, password and
					// address are set, and only if that returns ER_OK does ReadData run.
					if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_READ_WRITE_PARAM,         
						byData, (uint)byData.Length ) == (uint)EERROR.ER_OK )
					{
						uint nCount;
                        
						// The byte count entered is decimal and sizes the buffer, and ReadData
						// then rewrites nCount with the number of bytes to display.
						nCount = (uint)System.Convert.ToInt32( textRWNrBytes.Text );
						byData = new byte[nCount];

						if (Main.ReadData( hReader, byData, ref nCount ) == (uint)EERROR.ER_OK)
						{
							// The bytes the reader returned are formatted, e.g. 0x12 0xAB as "12-AB".
							textRWData.Text = BitConverter.ToString( byData, 0, (int)nCount );
						}
					}
				}
				Main.CloseReader( hReader );
			}
		}

		private void buttonRWWrite_Click(object sender, System.EventArgs e)
		{
			// Same precondition and the same parameter setup as buttonRWRead_Click; WriteData runs
			// only after ERD_READ_WRITE_PARAM succeeds.
			if ((comboRWCardID.SelectedIndex != -1) && (comboRWBank.SelectedIndex != -1) )
			{
				IntPtr hReader;

				hReader = Main.OpenReader();

				Convertor objConvertor = new Convertor();
				Convertor.READ_WRITE_INFO Info;
				byte[] byCardID;
				byte[] byData;
                
				Info = new Convertor.READ_WRITE_INFO();
				byCardID = objConvertor.StringToHex( comboRWCardID.Text );
                
				Info.arrCardId = new byte[32];
				byCardID.CopyTo( Info.arrCardId, 0 );
				Info.bCardIdLen = (byte)byCardID.Length;
				Info.arrPass = objConvertor.StringToHex( textRWPass.Text );
				Info.bBank = (byte)comboRWBank.SelectedIndex;
				Info.nAddress = Convert.ToUInt32( textRWAddress.Text );

				byData = objConvertor.GetReadWriteInfo( Info );
				if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_READ_WRITE_PARAM,         
					byData, (uint)byData.Length ) == (uint)EERROR.ER_OK )
				{
					uint nCount;
					
					nCount = (uint)System.Convert.ToInt32( textRWNrBytes.Text );
					// The Data box is converted to bytes with StringToHex before the count is
					// capped.
					byData = objConvertor.StringToHex( textRWData.Text );
					nCount = Math.Min( nCount, (uint)byData.Length );

					// The count comes from the Nr. Bytes box, but no more bytes are sent than the
					// Data box holds.
					if (Main.WriteData( hReader, byData, nCount ) == (uint)EERROR.ER_OK)
					{
						// After a successful write, the box is rewritten with every parsed byte in
						// hyphenated form, including any beyond the nCount that was sent.
						textRWData.Text = BitConverter.ToString( byData, 0, byData.Length );
					}
				}
				Main.CloseReader( hReader );
			}
		}

		private void buttonWRKill_Click(object sender, System.EventArgs e)
		{
			// Needs the same card and bank selections as read and write before it opens the
			// reader.
			if ((comboRWCardID.SelectedIndex != -1) && (comboRWBank.SelectedIndex != -1) )
			{
				IntPtr hReader;

				hReader = Main.OpenReader();
                
				Convertor objConvertor = new Convertor();
				Convertor.KILL_TAG_INFO Info;
				byte[] byCardID;
                
				Info = new Convertor.KILL_TAG_INFO();
				byCardID = objConvertor.StringToHex( comboRWCardID.Text );
                
				Info.arrCardId = new byte[32];
				byCardID.CopyTo( Info.arrCardId, 0 );
				Info.bCardIdLen = (byte)byCardID.Length;
				Info.arrPass = objConvertor.StringToHex( textRWPass.Text );
				
				{
					byte[] byData;
					
					// The card ID, its length and the password are packed by
					// Convertor.GetKillTagInfo and sent under ERD_KILL_TAG.
					byData = objConvertor.GetKillTagInfo( Info );
					if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_KILL_TAG,         
						byData, (uint)byData.Length ) == (uint)EERROR.ER_OK )
					{
						Console.WriteLine( "Kill tag finish with no error !!!" );
					}
				}
				Main.CloseReader( hReader );
			}
		}

		private void buttonSetReboot_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			byte[] byData;

			hReader = Main.OpenReader();

			// A single 0x01 byte is the whole payload for the reboot command, and its length is
			// given as 1.
			byData = new byte[1];
			byData[0] = 0x01;
				
			if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_REBOOT, byData, 1 ) == (uint)EERROR.ER_OK )
			{
				Console.WriteLine( "Reboot correct done !!!" );
			}

			Main.CloseReader( hReader );
		}

		private void buttonSetRestoreSet_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			byte[] byData;

			hReader = Main.OpenReader();

			// Same one-byte 0x01 payload as reboot, sent under ERD_RESTORE_SETTINGS.
			byData = new byte[1];
			byData[0] = 0x01;
				
			if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_RESTORE_SETTINGS, 
				byData, 1 ) == (uint)EERROR.ER_OK )
			{
				Console.WriteLine( "Restore settings done !!!" );
			}

			Main.CloseReader( hReader );
		}

		private void buttonSetSaveSet_Click(object sender, System.EventArgs e)
		{
			IntPtr hReader;
			byte[] byData;

			hReader = Main.OpenReader();

			// Same one-byte 0x01 payload, sent under ERD_SAVE_SETTINGS.
			byData = new byte[1];
			byData[0] = 0x01;
				
			if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_SAVE_SETTINGS, 
				byData, 1 ) == (uint)EERROR.ER_OK )
			{
				Console.WriteLine( "Save settings done !!!" );
			}

			Main.CloseReader( hReader );
		}

		private void buttonLockSet_Click(object sender, System.EventArgs e)
		{
			// All three selections are required; otherwise the click does nothing.
			if ((comboLockCardID.SelectedIndex != -1) && (comboLockBank.SelectedIndex != -1) &&
				(comboLockType.SelectedIndex != -1) )
			{
				IntPtr hReader;

				hReader = Main.OpenReader();
                
				Convertor objConvertor = new Convertor();
				Convertor.LOCK_INFO Info;
				byte[] byCardID;
                
				Info = new Convertor.LOCK_INFO();
				byCardID = objConvertor.StringToHex( comboLockCardID.Text );
                
				Info.arrCardId = new byte[32];
				byCardID.CopyTo( Info.arrCardId, 0 );
				Info.bCardIdLen = (byte)byCardID.Length;
				Info.arrPass = objConvertor.StringToHex( textLockPass.Text );
				Info.bBank = (byte)comboLockBank.SelectedIndex;
				// The lock type byte is the combo index: Writable 0, Always writable 1, Secure
				// writable 2, Always not writable 3, No change 4.
				Info.bLockType = (byte)comboLockType.SelectedIndex;
				
				{
					byte[] byData;
					
					// The packed lock request goes out under ERD_LOCK_TAG in one SetReaderCaps
					// call.
					byData = objConvertor.GetLockInfo( Info );
					if (Main.SetReaderCaps( hReader, (uint)Main.EREADER_FEATURE.ERD_LOCK_TAG,         
						byData, (uint)byData.Length ) == (uint)EERROR.ER_OK )
					{
						Console.WriteLine( "Lock tag finish with no error !!!" );
					}
				}
				Main.CloseReader( hReader );
			}
		}

		private void Main_Load(object sender, System.EventArgs e)
		{
			// Defaults give the read/write handlers parseable input: address 0, one byte, and an
			// eight-character password string for StringToHex.
			textRWAddress.Text = "0";
			textRWPass.Text = "00000000";
			textRWNrBytes.Text = "1";

			// The order of these items defines the bank byte values that the read, write and lock
			// handlers send.
			comboRWBank.Items.Add( "Reserved" );
			comboRWBank.Items.Add( "EPC" );
			comboRWBank.Items.Add( "TID" );
			comboRWBank.Items.Add( "USER" );
			comboRWBank.SelectedIndex = 0;

			textLockPass.Text = "00000000";
			comboLockBank.Items.Add( "Reserved" );
			comboLockBank.Items.Add( "EPC" );
			comboLockBank.Items.Add( "TID" );
			comboLockBank.Items.Add( "USER" );
			comboLockBank.SelectedIndex = 0;

			comboLockType.Items.Add( "Writable" );
			comboLockType.Items.Add( "Always writable" );
			comboLockType.Items.Add( "Secure writable" );
			comboLockType.Items.Add( "Always not writable" );
			comboLockType.Items.Add( "No change" );
			comboLockType.SelectedIndex = 0;
		}
	}
}
