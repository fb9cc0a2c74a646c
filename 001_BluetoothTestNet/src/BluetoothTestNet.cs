/*
 * Drives a Bluetooth test screen: each button calls one method on a BlueToothNet wrapper, shows
 * the results in listView_Info, and then enables only the buttons that fit the next step. The
 * handlers share state through fields. m_ConnectionInfo gathers the address picked in the list,
 * the profile data from a service search and the connection ID. m_ListType tells the selection
 * handler which list the rows came from, and the g_b flags gate the handlers. The expected order
 * is Open, Device Find, select a device, Service Find, select a service, Create Conn. Separately,
 * Conn Find and a selected row come before Connect, Disconnect or Delete Conn. A native result of
 * 1 means success, and a search loop that ends with 4 is treated as a normal end.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using System.Runtime.InteropServices;

using BluetoothNet;

namespace BluetoothTestNet
{
	public class BluetoothTestNet : System.Windows.Forms.Form
	{
		/// <summary>
		/// Set by each listing handler before it fills listView_Info, so
		/// listView_Info_SelectedIndexChanged knows whether a row index points into m_DeviceItem,
		/// into m_ConnectionItem, or into neither list (service and local rows are not stored).
		/// </summary>
		public enum ListType
		{
			DeviceFind = 1,
			ServiceFind = 2,
			ConnectionFind = 3,
			LocalInfo = 4
		}
        /// <summary>
        /// 장치 정보 리스트
        /// </summary>
		public System.Collections.Generic.List<BlueToothNet.BT_Device_Info_t> m_DeviceItem = new System.Collections.Generic.List<BlueToothNet.BT_Device_Info_t>();

        /// <summary>
        /// 연결 정보 리스트
        /// </summary>
		public System.Collections.Generic.List<BlueToothNet.BT_Connection_Info_t> m_ConnectionItem = new System.Collections.Generic.List<BlueToothNet.BT_Connection_Info_t>();

		private const uint GENERIC_READ         = 0x80000000;
		private const uint GENERIC_WRITE        = 0x40000000;
		private const uint OPEN_EXISTING        = 3;					
		/// <summary>
		/// Compared with serviceUUID in button_Service_Find_Click to choose between a 128-bit and a
		/// 16-bit service UUID.
		/// </summary>
		private const uint FILE_ATTRIBUTE_NORMAL = 0x00000080;
	   
		/// <summary>
		/// Required designer variable.
		/// </summary>
        private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Label label_State;
		private System.Windows.Forms.Label label_State_View;
		private System.Windows.Forms.ListView listView_Info;
		private System.Windows.Forms.Button button_Open;
		private System.Windows.Forms.Button button_Device_Find;
		private System.Windows.Forms.Button button_Service_Find;
		private System.Windows.Forms.Button button_Connect;
		private System.Windows.Forms.Button button_Conn_Find;
		private System.Windows.Forms.Button button_Create_Connection;
		private System.Windows.Forms.Button button_Close;
		private System.Windows.Forms.Button button_Delete_Connection;
		private System.Windows.Forms.Button button_Disconnect;
		private System.Windows.Forms.Button button_Local_Info;
		private System.Windows.Forms.Button button_All_Of_Delete_Device;
		private System.Windows.Forms.Button button_Version;
		private System.Windows.Forms.Button BTN_CLOSE;
		/// <summary>
		/// Created in the constructor and used by every handler; the adapter itself is opened only
		/// by button_Open_Click.
		/// </summary>
		private BlueToothNet Bluetooth;

		/// <summary>
		/// Working record for one connection, filled step by step: Device Find sets its size and
		/// profile, a device or connection selection sets BD_ADDR and ConnectionID, Service Find
		/// copies profile, version and RFCOMM data, and Create Conn sets attributes and the COM
		/// port.
		/// </summary>
		public BlueToothNet.BT_Connection_Info_Ex_t m_ConnectionInfo = new BlueToothNet.BT_Connection_Info_Ex_t();
		/// <summary>
		/// Filled through a ref argument by FindLocalDevice in button_Local_Info_Click.
		/// </summary>
		public BlueToothNet.BT_Find_Local_Device_From_BTE_t m_LocalInfo;

		/// <summary>
		/// Remains at its default value until the first listing handler runs, so selections made
		/// before then are ignored by the selection handler.
		/// </summary>
		public ListType m_ListType;
	
		/// <summary>
		/// Holds the result of the most recent native call and is shared by all handlers; `new
		/// int()` starts it at 0.
		/// </summary>
		public int hResult = new int();

		[MarshalAs(UnmanagedType.ByValArray, SizeConst=16)]
		
		public Byte[] incomingPIN;
		
		public uint incomingPINLen = new uint();

		[MarshalAs(UnmanagedType.ByValArray,SizeConst=16)]
		
		public Byte[] outgoingPIN;

		public uint outgoingPINLen = new uint();

		/// <summary>
		/// With this default of 0x0010 the comparison against FILE_ATTRIBUTE_NORMAL (0x80) fails,
		/// so Service Find builds a 16-bit UUID entry; setting it to 0x80 switches to the 128-bit
		/// entry.
		/// </summary>
		public uint serviceUUID = 0x0010;

		/// <summary>
		/// True between a successful Open and the next Close click; nearly every handler does
		/// nothing while it is false.
		/// </summary>
		private bool g_bBluetoothOpen = false;
		/// <summary>
		/// Set after a successful delete-all and cleared by Device Find; while true, Service Find
		/// refuses to run and asks for a new device search.
		/// </summary>
		private bool g_bAllDelDevice   = false;
		/// <summary>
		/// Set when a row is selected while the device list is shown; Service Find needs it because
		/// the device address only reaches m_ConnectionInfo through that selection.
		/// </summary>
		private bool g_bListDevice     = false;
		/// <summary>
		/// Set when a row is selected while the service list is shown; Create Conn needs it before
		/// it runs.
		/// </summary>
		private bool g_bListService    = false;
		/// <summary>
		/// Set when a row is selected while the connection list is shown; Connect needs it, because
		/// the ConnectionID it uses comes from that selection.
		/// </summary>
		private bool g_bListConnection = false;

      
        public BluetoothTestNet()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// The wrapper is only constructed here; no adapter is open until the Open button
			// succeeds.
			Bluetooth = new BlueToothNet();

			// Device rows fill the first two columns, connection rows put the connection ID under
			// Name with the address next to it, and the local-info row fills all three.
			listView_Info.Columns.Add("Name", 100, HorizontalAlignment.Left);
			listView_Info.Columns.Add("MAC Address", 125, HorizontalAlignment.Left);
			listView_Info.Columns.Add("Class Of Device", 125, HorizontalAlignment.Left);
					
			// Starting state: only Open is usable among the managed buttons; Version and Exit are
			// never switched by any handler, so they stay enabled throughout.
			button_Open.Enabled = true;
			button_Device_Find.Enabled = false; 
			button_Service_Find.Enabled = false; 
			button_Create_Connection.Enabled = false;  
			button_Conn_Find.Enabled  = false;  
			button_Connect.Enabled = false;  
			button_Disconnect.Enabled = false;  
			button_Delete_Connection.Enabled = false;  
			button_Close.Enabled = false;  
			button_All_Of_Delete_Device.Enabled = false;  
			button_Local_Info.Enabled = false;  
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
			// Ends the application's message loops whenever this form is disposed, so closing the
			// main form also closes the program.
			Application.Exit();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.label_State = new System.Windows.Forms.Label();
            this.label_State_View = new System.Windows.Forms.Label();
            this.listView_Info = new System.Windows.Forms.ListView();
            this.button_Open = new System.Windows.Forms.Button();
            this.button_Device_Find = new System.Windows.Forms.Button();
            this.button_Service_Find = new System.Windows.Forms.Button();
            this.button_Connect = new System.Windows.Forms.Button();
            this.button_Conn_Find = new System.Windows.Forms.Button();
            this.button_Create_Connection = new System.Windows.Forms.Button();
            this.button_Close = new System.Windows.Forms.Button();
            this.button_Delete_Connection = new System.Windows.Forms.Button();
            this.button_Disconnect = new System.Windows.Forms.Button();
            this.button_Local_Info = new System.Windows.Forms.Button();
            this.button_All_Of_Delete_Device = new System.Windows.Forms.Button();
            this.button_Version = new System.Windows.Forms.Button();
            this.BTN_CLOSE = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label_State
            // 
            this.label_State.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
            this.label_State.Location = new System.Drawing.Point(7, 4);
            this.label_State.Name = "label_State";
            this.label_State.Size = new System.Drawing.Size(47, 16);
            this.label_State.Text = "STATUS";
            // 
            // label_State_View
            // 
            this.label_State_View.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.label_State_View.Location = new System.Drawing.Point(60, 4);
            this.label_State_View.Name = "label_State_View";
            this.label_State_View.Size = new System.Drawing.Size(172, 16);
            // 
            // listView_Info
            // 
            this.listView_Info.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.listView_Info.FullRowSelect = true;
            this.listView_Info.Location = new System.Drawing.Point(7, 21);
            this.listView_Info.Name = "listView_Info";
            this.listView_Info.Size = new System.Drawing.Size(225, 122);
            this.listView_Info.TabIndex = 3;
            this.listView_Info.View = System.Windows.Forms.View.Details;
            this.listView_Info.SelectedIndexChanged += new System.EventHandler(this.listView_Info_SelectedIndexChanged);
            // 
            // button_Open
            // 
            this.button_Open.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Open.Location = new System.Drawing.Point(7, 146);
            this.button_Open.Name = "button_Open";
            this.button_Open.Size = new System.Drawing.Size(70, 21);
            this.button_Open.TabIndex = 4;
            this.button_Open.Text = "Open";
            this.button_Open.Click += new System.EventHandler(this.button_Open_Click);
            // 
            // button_Device_Find
            // 
            this.button_Device_Find.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Device_Find.Location = new System.Drawing.Point(84, 146);
            this.button_Device_Find.Name = "button_Device_Find";
            this.button_Device_Find.Size = new System.Drawing.Size(70, 21);
            this.button_Device_Find.TabIndex = 5;
            this.button_Device_Find.Text = "Device Find";
            this.button_Device_Find.Click += new System.EventHandler(this.button_Device_Find_Click);
            // 
            // button_Service_Find
            // 
            this.button_Service_Find.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Service_Find.Location = new System.Drawing.Point(160, 146);
            this.button_Service_Find.Name = "button_Service_Find";
            this.button_Service_Find.Size = new System.Drawing.Size(70, 21);
            this.button_Service_Find.TabIndex = 6;
            this.button_Service_Find.Text = "Service Find";
            this.button_Service_Find.Click += new System.EventHandler(this.button_Service_Find_Click);
            // 
            // button_Connect
            // 
            this.button_Connect.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Connect.Location = new System.Drawing.Point(160, 169);
            this.button_Connect.Name = "button_Connect";
            this.button_Connect.Size = new System.Drawing.Size(70, 21);
            this.button_Connect.TabIndex = 9;
            this.button_Connect.Text = "Connect";
            this.button_Connect.Click += new System.EventHandler(this.button_Connect_Click);
            // 
            // button_Conn_Find
            // 
            this.button_Conn_Find.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Conn_Find.Location = new System.Drawing.Point(84, 169);
            this.button_Conn_Find.Name = "button_Conn_Find";
            this.button_Conn_Find.Size = new System.Drawing.Size(70, 21);
            this.button_Conn_Find.TabIndex = 8;
            this.button_Conn_Find.Text = "Conn Find";
            this.button_Conn_Find.Click += new System.EventHandler(this.button_Conn_Find_Click);
            // 
            // button_Create_Connection
            // 
            this.button_Create_Connection.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Create_Connection.Location = new System.Drawing.Point(7, 169);
            this.button_Create_Connection.Name = "button_Create_Connection";
            this.button_Create_Connection.Size = new System.Drawing.Size(70, 21);
            this.button_Create_Connection.TabIndex = 7;
            this.button_Create_Connection.Text = "Create Conn";
            this.button_Create_Connection.Click += new System.EventHandler(this.button_Create_Connection_Click);
            // 
            // button_Close
            // 
            this.button_Close.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Close.Location = new System.Drawing.Point(160, 193);
            this.button_Close.Name = "button_Close";
            this.button_Close.Size = new System.Drawing.Size(70, 21);
            this.button_Close.TabIndex = 12;
            this.button_Close.Text = "Close";
            this.button_Close.Click += new System.EventHandler(this.button_Close_Click);
            // 
            // button_Delete_Connection
            // 
            this.button_Delete_Connection.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Delete_Connection.Location = new System.Drawing.Point(84, 193);
            this.button_Delete_Connection.Name = "button_Delete_Connection";
            this.button_Delete_Connection.Size = new System.Drawing.Size(70, 21);
            this.button_Delete_Connection.TabIndex = 11;
            this.button_Delete_Connection.Text = "Delete Conn";
            this.button_Delete_Connection.Click += new System.EventHandler(this.button_Delete_Connection_Click);
            // 
            // button_Disconnect
            // 
            this.button_Disconnect.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Disconnect.Location = new System.Drawing.Point(7, 193);
            this.button_Disconnect.Name = "button_Disconnect";
            this.button_Disconnect.Size = new System.Drawing.Size(70, 21);
            this.button_Disconnect.TabIndex = 10;
            this.button_Disconnect.Text = "Disconnect";
            this.button_Disconnect.Click += new System.EventHandler(this.button_Disconnect_Click);
            // 
            // button_Local_Info
            // 
            this.button_Local_Info.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Local_Info.Location = new System.Drawing.Point(122, 217);
            this.button_Local_Info.Name = "button_Local_Info";
            this.button_Local_Info.Size = new System.Drawing.Size(56, 21);
            this.button_Local_Info.TabIndex = 15;
            this.button_Local_Info.Text = "Local Info";
            this.button_Local_Info.Click += new System.EventHandler(this.button_Local_Info_Click);
            // 
            // button_All_Of_Delete_Device
            // 
            this.button_All_Of_Delete_Device.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_All_Of_Delete_Device.Location = new System.Drawing.Point(7, 217);
            this.button_All_Of_Delete_Device.Name = "button_All_Of_Delete_Device";
            this.button_All_Of_Delete_Device.Size = new System.Drawing.Size(110, 21);
            this.button_All_Of_Delete_Device.TabIndex = 14;
            this.button_All_Of_Delete_Device.Text = "All Of Delete Devices";
            this.button_All_Of_Delete_Device.Click += new System.EventHandler(this.button_All_Of_Delete_Device_Click);
            // 
            // button_Version
            // 
            this.button_Version.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.button_Version.Location = new System.Drawing.Point(183, 217);
            this.button_Version.Name = "button_Version";
            this.button_Version.Size = new System.Drawing.Size(47, 21);
            this.button_Version.TabIndex = 18;
            this.button_Version.Text = "Version";
            this.button_Version.Click += new System.EventHandler(this.button_Version_Click);
            // 
            // BTN_CLOSE
            // 
            this.BTN_CLOSE.Location = new System.Drawing.Point(6, 240);
            this.BTN_CLOSE.Name = "BTN_CLOSE";
            this.BTN_CLOSE.Size = new System.Drawing.Size(225, 16);
            this.BTN_CLOSE.TabIndex = 21;
            this.BTN_CLOSE.Text = "Exit";
            this.BTN_CLOSE.Click += new System.EventHandler(this.BTN_CLOSE_Click);
            // 
            // BluetoothTestNet
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(238, 275);
            this.Controls.Add(this.BTN_CLOSE);
            this.Controls.Add(this.button_Version);
            this.Controls.Add(this.button_Local_Info);
            this.Controls.Add(this.button_All_Of_Delete_Device);
            this.Controls.Add(this.button_Close);
            this.Controls.Add(this.button_Delete_Connection);
            this.Controls.Add(this.button_Disconnect);
            this.Controls.Add(this.button_Connect);
            this.Controls.Add(this.button_Conn_Find);
            this.Controls.Add(this.button_Create_Connection);
            this.Controls.Add(this.button_Service_Find);
            this.Controls.Add(this.button_Device_Find);
            this.Controls.Add(this.button_Open);
            this.Controls.Add(this.listView_Info);
            this.Controls.Add(this.label_State_View);
            this.Controls.Add(this.label_State);
            this.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BluetoothTestNet";
            this.Text = "BluetoothTestNet";
            this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Declared with SetLastError so that after a call the Win32 error code can be read through
		/// Marshal.GetLastWin32Error.
		/// </summary>
		[DllImport("Coredll.dll", SetLastError=true)]
        static extern IntPtr CreateFile(string FileName, UInt32 DesiredAccess, UInt32 ShareMode, UInt32 SecurityAttributes, UInt32 CreationDisposition, UInt32 FlagsAndAttributes, int hTemplateFile);

		/// <summary>
		/// Button state for "adapter open, nothing selected". It is used after a successful Open
		/// and also as the fallback after a failed Create Conn or Connect, or a missing selection.
		/// </summary>
		private void SetButtonStatusOpen()
		{
			button_Open.Enabled = false;  
			button_Device_Find.Enabled = true; 
			button_Service_Find.Enabled = false; 
			button_Create_Connection.Enabled = false;  
			button_Conn_Find.Enabled  = true;  
			button_Connect.Enabled = false;  
			button_Disconnect.Enabled = false;  
			button_Delete_Connection.Enabled = false;  
			button_Close.Enabled = true;  
			button_All_Of_Delete_Device.Enabled = true;  
			button_Local_Info.Enabled = true;  
		}
		
		/// <summary>
		/// A failed Open changes only the status text, so the flag and the buttons keep their
		/// previous state.
		/// </summary>
		private void button_Open_Click(object sender, System.EventArgs e)
		{
			if (Bluetooth.Open() == true) 
			{
				listView_Info.Items.Clear();
				label_State_View.Text = "Open Success";
				g_bBluetoothOpen = true;
			    this.SetButtonStatusOpen();

			}
			else label_State_View.Text = "Open Fail";
		}
        
		private void button_Close_Click(object sender, System.EventArgs e)
		{
			// The list, device cache and buttons are reset only if the adapter was open, but the
			// flag is cleared in either case.
			if (g_bBluetoothOpen == true)
			{
				listView_Info.Items.Clear();
				m_DeviceItem.Clear();

				// The cursor is restored before the native Close, so a wait cursor left by an
				// earlier search does not stay on screen.
				Cursor.Current = System.Windows.Forms.Cursors.Default;
				Bluetooth.Close();
				label_State_View.Text = "Close Success";

				button_Open.Enabled = true;  
				button_Device_Find.Enabled = false; 
				button_Service_Find.Enabled = false; 
				button_Create_Connection.Enabled = false;  
				button_Conn_Find.Enabled  = false;  
				button_Connect.Enabled = false;  
				button_Disconnect.Enabled = false;  
				button_Delete_Connection.Enabled = false;  
				button_Close.Enabled = false;  
				button_All_Of_Delete_Device.Enabled = false;  
				button_Local_Info.Enabled = false;  
			}
			g_bBluetoothOpen = false;
		}
        /// <summary>
        /// Returns the index of the first zero byte, which callers use as the text length of a
        /// zero-padded native buffer. For example, {0x41, 0x42, 0x00, 0x43} gives 2, so only the
        /// first two bytes are decoded. With no zero byte the result is 0 and nothing is decoded; a
        /// null array throws.
        /// </summary>
        private int GetByteLength(byte[] btByteArray)
        {
            int nIdx = 0;
            for (int i = 0; i < btByteArray.Length; i++)
            {
                if (btByteArray[i] == 0x00)
                {
                    nIdx = i;
                    break;
                }
            }
            return nIdx;
        }

        private void button_Device_Find_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {

                m_ListType = ListType.DeviceFind;
                listView_Info.Items.Clear();
                m_DeviceItem.Clear();

                IntPtr phFind;
                phFind = new IntPtr();
                BlueToothNet.BT_Device_Info_t pDeviceInfo = new BlueToothNet.BT_Device_Info_t();
                BlueToothNet.BT_Device_Query_Ex_t pQuery = new BlueToothNet.BT_Device_Query_Ex_t();

                // Profile and size are set before the query is built, because the DeviceType
                // choice just below reads ProfileType.
                m_ConnectionInfo.Size = (UInt16)Marshal.SizeOf(typeof(BlueToothNet.BT_Connection_Info_Ex_t));
                m_ConnectionInfo.ProfileType = BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL;
                
                pQuery.Size = (UInt16)Marshal.SizeOf(typeof(BlueToothNet.BT_Device_Query_Ex_t));
                pQuery.DeviceAttributes = 0x08000; // 0x8000 Paired Devices Only
                // ProfileType was set to generic serial two lines above, so this picks
                // BT_DEVTYPE_SERIAL on this path.
                pQuery.DeviceType = (m_ConnectionInfo.ProfileType == BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL) ? BlueToothNet.BT_DeviceType_t.BT_DEVTYPE_SERIAL : BlueToothNet.BT_DeviceType_t.BT_DEVTYPE_BLUETOOTH;
                pQuery.InquiryTimeout = 10; // Search Limit : 10 sec (Max : 60 sec) 

                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

                // Fills phFind with a search handle and pDeviceInfo with the first match; 1 means
                // a device was returned, and the loop then pulls the rest until the result is no
                // longer 1.
                hResult = Bluetooth.FindFirstDeviceEx(ref phFind, ref pDeviceInfo, ref pQuery);

                if (1 == hResult)
                {
                    do
                    {
                        BlueToothNet.BT_Device_Info_t lv_deviceInfo = pDeviceInfo;
                        // Inserting at the front stores the devices in reverse discovery order:
                        // finding A, B, C gives m_DeviceItem = [C, B, A].
                        m_DeviceItem.Insert(0, lv_deviceInfo);
                        hResult = Bluetooth.FindNextDevice(phFind, ref pDeviceInfo);

                    } while (1 == hResult);
                }

                // Runs whether or not the first call succeeded, releasing whatever phFind holds.
                Bluetooth.FindDeviceClose(phFind);

                string sMACAddr, sItem;

                // Traverse List
                for (int i = m_DeviceItem.Count - 1; i >= 0; i--)
                {
                    // Walking backwards and inserting each row at the top keeps the rows in the
                    // same order as the list. For [C, B, A], i=2 gives A, then B goes above it,
                    // then C, so the rows read C, B, A. The selection handler depends on this,
                    // because it uses the row index directly as an m_DeviceItem index.
                    pDeviceInfo =m_DeviceItem[i];
                    // The name is decoded with the system default code page, up to the first zero
                    // byte.
                    sItem = string.Format("{0:G}", Encoding.Default.GetString(pDeviceInfo.Name, 0, this.GetByteLength(pDeviceInfo.Name)));
                    // Prints BD_ADDR5 first and BD_ADDR0 last, each as two upper-case hex digits;
                    // for example BD_ADDR5=0x00 and BD_ADDR0=0x1F give "00:…:1F".
                    sMACAddr = string.Format("{0:X2}:{1:X2}:{2:X2}:{3:X2}:{4:X2}:{5:X2}", pDeviceInfo.BD_ADDR.BD_ADDR5, pDeviceInfo.BD_ADDR.BD_ADDR4, pDeviceInfo.BD_ADDR.BD_ADDR3, pDeviceInfo.BD_ADDR.BD_ADDR2, pDeviceInfo.BD_ADDR.BD_ADDR1, pDeviceInfo.BD_ADDR.BD_ADDR0);

                    ListViewItem pItem = new ListViewItem(sItem);
                    pItem.SubItems.Add(sMACAddr);
                    listView_Info.Items.Insert(0, pItem);
                }

                label_State_View.Text = "Device Found";
                // A new device list lifts the block that delete-all placed on Service Find.
                g_bAllDelDevice = false;

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                // Service Find is enabled even when no device was found; that handler checks for a
                // device selection itself.
                button_Service_Find.Enabled = true;
                button_Create_Connection.Enabled = false;
                button_Conn_Find.Enabled = true;
                button_Connect.Enabled = false;
                button_Disconnect.Enabled = false;
                button_Delete_Connection.Enabled = false;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = true;
                button_Local_Info.Enabled = true;

                Cursor.Current = System.Windows.Forms.Cursors.Default; 

            }
        }

        private void button_Service_Find_Click(object sender, System.EventArgs e)
        {
            // Requires an open adapter, no delete-all since the last device search, and a device
            // selection, because pQuery.BD_ADDR comes from m_ConnectionInfo.
            if ((g_bBluetoothOpen == true) && (g_bAllDelDevice == false) && ((g_bListDevice == true) ))
            {
                m_ListType = ListType.ServiceFind;
                listView_Info.Items.Clear();

                IntPtr phFind;
                phFind = new IntPtr();
                BlueToothNet.BT_Service_Info_Ex_t pServiceInfo = new BlueToothNet.BT_Service_Info_Ex_t();
                BlueToothNet.BT_Service_Query_t pQuery = new BlueToothNet.BT_Service_Query_t();
                BlueToothNet.SDP_UUID_Entry_t pUUID = new BlueToothNet.SDP_UUID_Entry_t();

                pServiceInfo.Size = (UInt16)Marshal.SizeOf(typeof(BlueToothNet.BT_Service_Info_Ex_t));
                // The address was copied into m_ConnectionInfo when a device row was selected.
                pQuery.BD_ADDR = m_ConnectionInfo.BD_ADDR;
                pQuery.NumberServiceUUID = 1;

                // Defaults to a 16-bit UUID; only the 128-bit branch below changes the element
                // type.
                pUUID.SDP_Data_Element_Type = BlueToothNet.SDP_Data_Element_Type_t.SDP_ELEMENT_TYPE_UUID_16;

                /* SET UUIDs */
                switch (m_ConnectionInfo.ProfileType)
                {
                    case BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL:

                        // Chooses by the value of serviceUUID; with its default 0x0010 the else
                        // branch runs and the 16-bit entry gets the two bytes 0x11, 0x01.
                        if (FILE_ATTRIBUTE_NORMAL == serviceUUID)
                        {
                            // We are connecting to a channel based service, swith the
                            // entry type to 128 bit UUID and use the channel based 
                            // service UUID.
                            pUUID.SDP_Data_Element_Type = BlueToothNet.SDP_Data_Element_Type_t.SDP_ELEMENT_TYPE_UUID_128;
                            // The wrapper writes these sixteen bytes, in the order listed, into
                            // the 128-bit UUID field.
                            Bluetooth.ASSIGN_UUID_128(ref pUUID.value.UUID_128,
                                    0x85, 0x60, 0xCA, 0x18,
                                    0x62, 0x3F, 0x4A, 0x77,
                                    0x9F, 0x5E, 0x3C, 0x52,
                                    0x66, 0x68, 0x05, 0x1A);
                        }
                        else
                        {
                            Bluetooth.ASSIGN_UUID_16(ref pUUID.value.UUID_16, 0x11, 0x01);
                        }

                        break;

                    // Both profiles share one 16-bit UUID. ProfileType can hold either value here
                    // because each search result at the loop below overwrites it, so a later
                    // Service Find may take this branch. Profiles without a case leave the UUID
                    // field untouched.
                    case BlueToothNet.BT_Profile_Type.BT_PROFILE_SPORTS_AND_FITNESS:
                    case BlueToothNet.BT_Profile_Type.BT_PROFILE_NAP:

                        Bluetooth.ASSIGN_UUID_16(ref pUUID.value.UUID_16, 0x11, 0x24);
                        break;
                }

                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

                // The query carries a pointer rather than an embedded entry, so the entry is
                // copied into unmanaged memory first; false is right because the block is new and
                // holds no old structure to release. The block is freed after the search, whether
                // or not it succeeded.
                pQuery.Service = Marshal.AllocCoTaskMem(Marshal.SizeOf(pUUID));
                Marshal.StructureToPtr(pUUID, pQuery.Service, false);

                hResult = Bluetooth.FindFirstServiceEx(ref phFind, ref pServiceInfo, ref pQuery);

                if (1 == hResult)
                {
                    do
                    {
                        // Each returned service overwrites the profile and version, so after the
                        // loop m_ConnectionInfo holds the values of the last service returned,
                        // which is the top row of the list.
                        m_ConnectionInfo.ProfileType = pServiceInfo.ProfileType;
                        m_ConnectionInfo.MajorVersion = pServiceInfo.MajorVersion;
                        m_ConnectionInfo.MinorVersion = pServiceInfo.MinorVersion;

                        switch (m_ConnectionInfo.ProfileType)
                        {
                            case BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL:

                                // These RFCOMM settings stay in m_ConnectionInfo for
                                // CreateConnectionEx; only generic serial services are copied and
                                // listed.
                                m_ConnectionInfo._profileinformation.RemoteSerialPortProfileInfo.RFCOMMServerPort = pServiceInfo._profileinformation.RemoteSerialPortProfileInfo.RFCOMMServerPort;
                                m_ConnectionInfo._profileinformation.RemoteSerialPortProfileInfo.UseActiveSync = pServiceInfo._profileinformation.RemoteSerialPortProfileInfo.UseActiveSync;

                                string sItem = string.Format("{0:G}", Encoding.Default.GetString(pServiceInfo.ServiceName, 0, this.GetByteLength(pServiceInfo.ServiceName)));
                                ListViewItem pItem = new ListViewItem(sItem);										
                                listView_Info.Items.Insert(0, pItem);									
                                break;		
                        }
                        hResult = Bluetooth.FindNextServiceEx(phFind, ref pServiceInfo);					

                    } while (1 == hResult);

                    // A final result of 4 is taken as the normal end of the results; any other
                    // value shows a failure message, and the label check below then keeps that
                    // message.
                    if (4 != hResult)
                    {
                        label_State_View.Text = "Failed to find next service";
                    }

                    // The search handle is closed only when the first call succeeded.
                    Bluetooth.FindServiceClose(phFind);

                    Cursor.Current = System.Windows.Forms.Cursors.Default;
                }
                Marshal.FreeCoTaskMem(pQuery.Service);

                // With rows present, "Service Found" is shown only for a normal end; otherwise the
                // earlier failure text stays, but Create Conn is enabled in either case.
                if (listView_Info.Items.Count > 0)
                {
                    if (4 == hResult)
                        label_State_View.Text = "Service Found";
                    button_Create_Connection.Enabled = true;

                }
                else
                {
                    label_State_View.Text = "Only Support SPP Profile.";
                    button_Create_Connection.Enabled = true;

                    // A placeholder row is shown in place of results, and Create Conn ends up
                    // disabled on this path.
                    ListViewItem pItem = new ListViewItem("Did not find the SPP Profile.");								
                    listView_Info.Items.Insert(0, pItem);

                    button_Create_Connection.Enabled = false;
                }

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                button_Conn_Find.Enabled = true;
                button_Connect.Enabled = false;
                button_Disconnect.Enabled = false;
                button_Delete_Connection.Enabled = false;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = false;
                button_Local_Info.Enabled = true;
            }
            else
            {
                // Hint messages are checked in order: the delete-all block first, then the missing
                // device selection.
                if (g_bAllDelDevice == true)
                {
                    label_State_View.Text = "Please,Click the 'Device Find' button.";
                }
                else if (g_bListDevice == false)
                {
                    label_State_View.Text = "Please, Make a list of selection.";
                }
            }

            Cursor.Current = System.Windows.Forms.Cursors.Default; 
        }

        private void button_Create_Connection_Click(object sender, System.EventArgs e)
        {
            // Needs a service selection; the address, RFCOMM port and profile data were already
            // gathered in m_ConnectionInfo by the earlier steps.
            if ((g_bBluetoothOpen == true) && (g_bListService == true))
            {
                listView_Info.Items.Clear();

                // Combines the remove-on-disconnect and authenticate flags into one attribute
                // mask.
                m_ConnectionInfo.ConnectionAttributes = (UInt32)BlueToothNet.BT_ConnectionFlag.BT_CONN_REMOVE_ON_DISC | (UInt32)BlueToothNet.BT_ConnectionFlag.BT_CONN_AUTHENTICATE;
                // The local COM port is fixed at 9 for every connection created here.
                m_ConnectionInfo.LocalCOMPort =9;
                // Forces generic serial whatever profile the last service search left in
                // m_ConnectionInfo.
                m_ConnectionInfo.ProfileType =  BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL;

                // Passed by ref, so the wrapper can write back into the shared m_ConnectionInfo
                // record.
                hResult = Bluetooth.CreateConnectionEx(ref m_ConnectionInfo);



                if (1 == hResult)
                {
                    label_State_View.Text = "Success";
                    ListViewItem pItem = new ListViewItem("Connection was created");
                    listView_Info.Items.Insert(0, pItem);
                    button_Open.Enabled = false;
                    button_Device_Find.Enabled = true;
                    button_Service_Find.Enabled = true;
                    button_Create_Connection.Enabled = false;
                    button_Conn_Find.Enabled = true;
                    button_Connect.Enabled = false;
                    button_Disconnect.Enabled = false;
                    button_Delete_Connection.Enabled = false;
                    button_Close.Enabled = true;
                    button_All_Of_Delete_Device.Enabled = false;
                    button_Local_Info.Enabled = true;
                }
                else
                {
                    label_State_View.Text = "Create Connection Error";
                    this.SetButtonStatusOpen();
                }
            }	
            else
            {
                // When the adapter is closed but a service was selected, the click does nothing.
                if (g_bListService == false)
                {
                    label_State_View.Text = "Please, Make a list of selection.";

                    this.SetButtonStatusOpen();
                }

            }
        }

        private void button_Delete_Connection_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {
                listView_Info.Items.Clear();

                // Uses the ConnectionID taken from the last row selected in the connection list;
                // the buttons below are reset whatever the result.
                hResult = Bluetooth.DeleteConnection(m_ConnectionInfo.ConnectionID);

                if (1 == hResult)
                {
                    label_State_View.Text = "Delete Connection";
                }
                else
                {
                    label_State_View.Text = "Delete Connection Error";
                }

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                button_Service_Find.Enabled = false;
                button_Create_Connection.Enabled = false;
                button_Conn_Find.Enabled = true;
                button_Connect.Enabled = false;
                button_Disconnect.Enabled = false; 
                button_Delete_Connection.Enabled = false;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = true;
                button_Local_Info.Enabled = true;
            }
        }

        private void button_Conn_Find_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {
                m_ListType = ListType.ConnectionFind;

                listView_Info.Items.Clear();
                m_ConnectionItem.Clear();

                string sConnectionID, sMACAddr;

                IntPtr phFind;
                phFind = new IntPtr();
                BlueToothNet.BT_Connection_Info_t pConnectionInfo = new BlueToothNet.BT_Connection_Info_t();
                BlueToothNet.BT_Connection_Query_t pQuery = new BlueToothNet.BT_Connection_Query_t();

                // Only connections matching the multiplex flag are requested.
                pQuery.ConnectionAttributes = (UInt32)BlueToothNet.BT_ConnectionFlag.BT_CONN_MULTIPLEX;

                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

                hResult = Bluetooth.FindFirstConnection(ref phFind, ref pConnectionInfo, ref pQuery);

                if (1 == hResult)
                {
                    // The cursor is restored before walking the results, and again on each exit
                    // path below.
                    Cursor.Current = System.Windows.Forms.Cursors.Default;

                    do
                    {
                        BlueToothNet.BT_Connection_Info_t lv_connectionInfo = pConnectionInfo;
                        // Reverse insertion plus the backward loop below keep the rows in the same
                        // order as m_ConnectionItem, as in Device Find, so a row index selects the
                        // matching connection.
                        m_ConnectionItem.Insert(0, lv_connectionInfo);
                        hResult = Bluetooth.FindNextConnection(phFind, ref pConnectionInfo);
                    } while (1 == hResult);

                    if (4 != hResult)
                    {
                        Cursor.Current = System.Windows.Forms.Cursors.Default;
                        label_State_View.Text = "Failed to find next connection.";
                    }

                    Bluetooth.FindConnectionClose(phFind);
                }
                else
                {
                    // With no first result, the handler returns here, leaving the list empty and
                    // every button as it was.
                    Cursor.Current = System.Windows.Forms.Cursors.Default;
                    label_State_View.Text = " No connections were found.";
                    return;
                }

                // Traverse List
                for (int i = m_ConnectionItem.Count - 1; i >= 0; i--)
                {
                    pConnectionInfo = m_ConnectionItem[i];
                    // The empty format spec prints the ID with default formatting.
                    sConnectionID = string.Format("{0:}", pConnectionInfo.ConnectionID);
                    sMACAddr = string.Format("{0:X2}:{1:X2}:{2:X2}:{3:X2}:{4:X2}:{5:X2}", pConnectionInfo.BD_ADDR.BD_ADDR5, pConnectionInfo.BD_ADDR.BD_ADDR4, pConnectionInfo.BD_ADDR.BD_ADDR3, pConnectionInfo.BD_ADDR.BD_ADDR2, pConnectionInfo.BD_ADDR.BD_ADDR1, pConnectionInfo.BD_ADDR.BD_ADDR0);

                    ListViewItem pItem = new ListViewItem(sConnectionID);
                    pItem.SubItems.Add(sMACAddr);
                    listView_Info.Items.Insert(0, pItem);
                }

                // Only a normal end (4) replaces the status; otherwise the "Failed to find next
                // connection." text stays on screen.
                if (4 == hResult)
                    label_State_View.Text = "Connection Found";

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                button_Service_Find.Enabled = false;
                button_Create_Connection.Enabled = false;
                button_Conn_Find.Enabled = false;
                // After a listing, Connect and Delete Conn become available, and Conn Find is
                // disabled until another action enables it again.
                button_Connect.Enabled = true;
                button_Disconnect.Enabled = false;
                button_Delete_Connection.Enabled = true;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = false;
                button_Local_Info.Enabled = true;
            }

        }

        private void button_Connect_Click(object sender, System.EventArgs e)
        {
            if ((g_bBluetoothOpen == true) && (g_bListConnection == true))
            {
                listView_Info.Items.Clear();

                // ConnectionID was set when a row of the connection list was selected.
                hResult = Bluetooth.Connect(m_ConnectionInfo.ConnectionID);

                // 1 means connected and 2 means an invalid parameter; every other value is
                // reported as a generic error.
                if (1 == hResult)
                {
                    label_State_View.Text = "Connected";

                    // While connected, only Disconnect, Close and Local Info stay enabled among
                    // the managed buttons.
                    button_Open.Enabled = false;
                    button_Device_Find.Enabled = false;
                    button_Service_Find.Enabled = false;
                    button_Create_Connection.Enabled = false;
                    button_Conn_Find.Enabled = false;
                    button_Connect.Enabled = false;
                    button_Disconnect.Enabled = true;
                    button_Delete_Connection.Enabled = false;
                    button_Close.Enabled = true;
                    button_All_Of_Delete_Device.Enabled = false;
                    button_Local_Info.Enabled = true;
                }
                else if (2 == hResult)
                {
                    label_State_View.Text = "Error Invalid parameter";
                    this.SetButtonStatusOpen();	
                }
                else
                {
                    label_State_View.Text = "Connect Error";
                    this.SetButtonStatusOpen();
                }
            }
            else
            {
                if (g_bListConnection == false)
                {
                    label_State_View.Text = "Please, Make a list of selection.";

                    this.SetButtonStatusOpen();
                }
            }

        }

        private void button_Disconnect_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {
                listView_Info.Items.Clear();

                // Result codes are read as in Connect; the buttons are reset to the post-open
                // layout with Conn Find enabled, whatever the result.
                hResult = Bluetooth.Disconnect(m_ConnectionInfo.ConnectionID);

                if (1 == hResult)
                {
                    label_State_View.Text = "Disconnected";

                }
                else if (2 == hResult)
                {
                    label_State_View.Text = "Error Invalid parameter";
                }
                else
                {
                    label_State_View.Text = "Disconnect Error";
                }

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                button_Service_Find.Enabled = false;
                button_Create_Connection.Enabled = false;
                button_Conn_Find.Enabled = true;
                button_Connect.Enabled = false;
                button_Disconnect.Enabled = false;
                button_Delete_Connection.Enabled = false;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = false;
                button_Local_Info.Enabled = true;
            }	
        }

        private void button_Local_Info_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {
                m_ListType = ListType.LocalInfo;
                listView_Info.Items.Clear();

                hResult = Bluetooth.FindLocalDevice(ref m_LocalInfo);

                if (1 == hResult)
                {
                    UInt32 class_Of_Device = 0;
                    // Packs the three class bytes into one number with Class_of_Device0 as the
                    // high byte. For example, bytes 0x5A, 0x02, 0x0C give 0x5A020C, which is
                    // 5898764.
                    class_Of_Device = (UInt32)m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device0 << 16 | //little endian
                        (UInt32)m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device1 << 8 | //little endian
                        (UInt32)m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device2;

                    string sItem = string.Format("{0:G}", Encoding.Default.GetString(m_LocalInfo.DeviceInfo.Name, 0, this.GetByteLength(m_LocalInfo.DeviceInfo.Name)));
                    string sMACAddr = string.Format("{0:X2}:{1:X2}:{2:X2}:{3:X2}:{4:X2}:{5:X2}", m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR5, m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR4, m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR3, m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR2, m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR1, m_LocalInfo.DeviceInfo.BD_ADDR.BD_ADDR0);
                    // Shows the packed value in decimal followed by the same three bytes in hex,
                    // for example "5898764 (0x5A020C)".
                    string sDeviceType = string.Format("{0:G} (0x{1:X2}{2:X2}{3:X2})", class_Of_Device, m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device0, m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device1, m_LocalInfo.DeviceInfo.ClassOfDevice.Class_of_Device2);

                    ListViewItem pItem = new ListViewItem(sItem);
                    pItem.SubItems.Add(sMACAddr);
                    pItem.SubItems.Add(sDeviceType);
                    listView_Info.Items.Insert(0, pItem);
                }

                // The status text and buttons change even when FindLocalDevice fails; in that case
                // the list stays empty.
                label_State_View.Text = "Local Information";

                button_Open.Enabled = false;
                button_Device_Find.Enabled = true;
                button_Service_Find.Enabled = false;
                button_Create_Connection.Enabled = false;
                button_Conn_Find.Enabled = true;
                button_Connect.Enabled = false;
                button_Disconnect.Enabled = false;
                button_Delete_Connection.Enabled = false;
                button_Close.Enabled = true;
                button_All_Of_Delete_Device.Enabled = true;
                button_Local_Info.Enabled = true;
            }

        }

        private void button_All_Of_Delete_Device_Click(object sender, System.EventArgs e)
        {
            if (g_bBluetoothOpen == true)
            {
                listView_Info.Items.Clear();

                // Asks the stack to delete all devices, with no secondary action, control or
                // connection flags, under the generic serial profile.
                hResult = Bluetooth.PerformAction( (uint)BlueToothNet.BT_LocalActions.BT_LOCAL_ACTION_DELETE_ALL_DEVICES,
                            (uint)BlueToothNet.BT_LocalActions.BT_LOCAL_ACTION_NONE,
                            (uint)BlueToothNet.BT_ControlFlags.BT_CTRL_NONE,
                            (uint)BlueToothNet.BT_ConnectionFlag.BT_CONN_NONE,
                            (uint)BlueToothNet.BT_Profile_Type.BT_PROFILE_GENERIC_SERIAL);

                if (1 == hResult)
                {
                    label_State_View.Text = "All Of Delete Devices Success";

                    button_Open.Enabled = false;
                    button_Device_Find.Enabled = true;
                    button_Service_Find.Enabled = false;
                    button_Create_Connection.Enabled = false;
                    button_Conn_Find.Enabled = false;
                    button_Connect.Enabled = false;
                    button_Disconnect.Enabled = false;
                    button_Delete_Connection.Enabled = false;
                    button_Close.Enabled = true;
                    button_All_Of_Delete_Device.Enabled = false;
                    button_Local_Info.Enabled = true;

                    // Blocks Service Find until Device Find runs again, because the listed devices
                    // are assumed gone.
                    g_bAllDelDevice = true;
                }
                else
                {
                    string ErrorCode = string.Format("BTPerformAction - {0:}", hResult);
                    // On failure the raw result code is shown in a message box, and the buttons
                    // keep their previous state.
                    MessageBox.Show(ErrorCode);
                }
            }
        }

        private void listView_Info_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            this.listView_Info.Refresh();

            // The event also fires when the selection is cleared, leaving no selected index, so
            // the handler returns early in that case.
            if (listView_Info.SelectedIndices.Count < 1)
            {
                return;
            }

            int select_item = this.listView_Info.SelectedIndices[0];

            if (m_ListType == ListType.DeviceFind)
            {
                if (select_item > 0 || select_item == 0)
                {
                    // Rows mirror m_DeviceItem order, as set up in Device Find, so the row index
                    // maps directly into the list.
                    BlueToothNet.BT_Device_Info_t pDeviceInfo =  m_DeviceItem[select_item];
                    m_ConnectionInfo.BD_ADDR = pDeviceInfo.BD_ADDR;

                    g_bListDevice = true;
                }
            }
            else if (m_ListType == ListType.ServiceFind)
            {						
                if (select_item > 0 || select_item == 0)
                {
                    // Service rows are not stored, so the selection only records that a choice was
                    // made; the profile data was already copied during the search.
                    g_bListService = true;
                }
            }
            else if (m_ListType == ListType.ConnectionFind)
            {				
                if (select_item > 0 || select_item == 0)
                {
                    // Both address and ID are taken, so Connect, Disconnect and Delete Conn act on
                    // this connection.
                    BlueToothNet.BT_Connection_Info_t pConnectionInfo = m_ConnectionItem[select_item];

                    m_ConnectionInfo.BD_ADDR = pConnectionInfo.BD_ADDR;
                    m_ConnectionInfo.ConnectionID = pConnectionInfo.ConnectionID;

                    g_bListConnection = true;
                }
            }

        }

        private void button_Version_Click(object sender, System.EventArgs e)
        {
            // A 128-character buffer is passed to the wrapper to fill with its version text;
            // nothing happens unless the adapter is open.
            StringBuilder chVersionInfo = new StringBuilder(128);

            if (g_bBluetoothOpen == true)
            {
                if (true == Bluetooth.GetVersionInfo(chVersionInfo))
                {
                    string strVersionInfo = string.Format("[ BLUETOOTH NET ]\n - {0} \n \n- EXE : 1.0.1", chVersionInfo);
                    MessageBox.Show(strVersionInfo, "Version");
                }
                else
                {
                    MessageBox.Show("Fail");
                }
            }
        }

        private void BTN_CLOSE_Click(object sender, System.EventArgs e)
        {
            // Closing the main form disposes it, and Dispose then calls Application.Exit.
            Close();
        }
    }
}
