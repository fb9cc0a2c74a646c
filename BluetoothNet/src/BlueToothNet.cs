using System;
using System.Text;
using System.Runtime.InteropServices;

namespace BluetoothNet
{
    /// <summary>
    /// Wrapper over the native Bluetooth stack library (Bluetooth.dll). Every call returns the
    /// stack's result: 1 success or an item returned, 2 invalid parameter, 4 end of the list.
    /// The structs below are laid out as the native ones, field for field, so their order and
    /// sizes must not change.
    /// </summary>
    public class BlueToothNet
    {
        #region enum definition

        public enum BT_Profile_Type
        {
            BT_PROFILE_GENERIC_SERIAL = 1,
            BT_PROFILE_SPORTS_AND_FITNESS = 2,
            BT_PROFILE_NAP = 3
        };

        /// <summary>
        /// BT_DEVTYPE_BLUETOOTH finds any device; BT_DEVTYPE_SERIAL only devices offering a serial
        /// port service.
        /// </summary>
        public enum BT_DeviceType_t
        {
            BT_DEVTYPE_BLUETOOTH = 0,
            BT_DEVTYPE_SERIAL = 1
        };

        public enum SDP_Data_Element_Type_t
        {
            SDP_ELEMENT_TYPE_UUID_16 = 1,
            SDP_ELEMENT_TYPE_UUID_128 = 2
        };

        /// <summary>
        /// Bit flags of a connection. With BT_CONN_REMOVE_ON_DISC the connection is removed when it
        /// disconnects; with BT_CONN_AUTHENTICATE it connects only to a paired device.
        /// </summary>
        public enum BT_ConnectionFlag
        {
            BT_CONN_NONE = 0x0000,
            BT_CONN_REMOVE_ON_DISC = 0x0001,
            BT_CONN_AUTHENTICATE = 0x0002,
            BT_CONN_MULTIPLEX = 0x0004
        };

        public enum BT_LocalActions
        {
            BT_LOCAL_ACTION_NONE = 0,
            BT_LOCAL_ACTION_DELETE_ALL_DEVICES = 1
        };

        public enum BT_ControlFlags
        {
            BT_CTRL_NONE = 0
        };

        #endregion

        #region struct definition

        /// <summary>
        /// BD_ADDR0 is the least significant byte, shown last.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BD_ADDR_t
        {
            public byte BD_ADDR0;
            public byte BD_ADDR1;
            public byte BD_ADDR2;
            public byte BD_ADDR3;
            public byte BD_ADDR4;
            public byte BD_ADDR5;
        };

        /// <summary>
        /// Class_of_Device0 is the most significant byte.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct Class_of_Device_t
        {
            public byte Class_of_Device0;
            public byte Class_of_Device1;
            public byte Class_of_Device2;
        };

        /// <summary>
        /// UUID bytes in the order they are written, most significant first.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct UUID_16_t
        {
            public byte UUID_Byte0;
            public byte UUID_Byte1;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct UUID_128_t
        {
            public byte UUID_Byte0;
            public byte UUID_Byte1;
            public byte UUID_Byte2;
            public byte UUID_Byte3;
            public byte UUID_Byte4;
            public byte UUID_Byte5;
            public byte UUID_Byte6;
            public byte UUID_Byte7;
            public byte UUID_Byte8;
            public byte UUID_Byte9;
            public byte UUID_Byte10;
            public byte UUID_Byte11;
            public byte UUID_Byte12;
            public byte UUID_Byte13;
            public byte UUID_Byte14;
            public byte UUID_Byte15;
        };

        /// <summary>
        /// A union: SDP_Data_Element_Type of the entry tells which member holds the UUID.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        public struct SDP_UUID_Value_t
        {
            [FieldOffset(0)]
            public UUID_16_t UUID_16;
            [FieldOffset(0)]
            public UUID_128_t UUID_128;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct SDP_UUID_Entry_t
        {
            public SDP_Data_Element_Type_t SDP_Data_Element_Type;
            public SDP_UUID_Value_t value;
        };

        /// <summary>
        /// Name is a zero-terminated string of up to 247 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Device_Info_t
        {
            public BD_ADDR_t BD_ADDR;
            public Class_of_Device_t ClassOfDevice;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 248)]
            public byte[] Name;
        };

        /// <summary>
        /// Size must be Marshal.SizeOf of this struct. DeviceAttributes 0x8000 finds paired devices
        /// only. InquiryTimeout is in seconds.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Device_Query_Ex_t
        {
            public UInt16 Size;
            public UInt32 DeviceAttributes;
            public BT_DeviceType_t DeviceType;
            public UInt32 InquiryTimeout;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct BT_RemoteSerialPortProfileInfo_t
        {
            public byte RFCOMMServerPort;
            [MarshalAs(UnmanagedType.Bool)]
            public bool UseActiveSync;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct BT_ProfileInformation_t
        {
            public BT_RemoteSerialPortProfileInfo_t RemoteSerialPortProfileInfo;
        };

        /// <summary>
        /// Size must be Marshal.SizeOf of this struct. ServiceName is a zero-terminated string.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Service_Info_Ex_t
        {
            public UInt16 Size;
            public BT_Profile_Type ProfileType;
            public byte MajorVersion;
            public byte MinorVersion;
            public BT_ProfileInformation_t _profileinformation;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
            public byte[] ServiceName;
        };

        /// <summary>
        /// Service points to NumberServiceUUID SDP_UUID_Entry_t entries in unmanaged memory; a
        /// service is returned when its UUID matches one of them.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Service_Query_t
        {
            public BD_ADDR_t BD_ADDR;
            public UInt32 NumberServiceUUID;
            public IntPtr Service;
        };

        /// <summary>
        /// Size must be Marshal.SizeOf of this struct. CreateConnectionEx writes the new
        /// connection's ID into ConnectionID.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Connection_Info_Ex_t
        {
            public UInt16 Size;
            public BD_ADDR_t BD_ADDR;
            public BT_Profile_Type ProfileType;
            public byte MajorVersion;
            public byte MinorVersion;
            public BT_ProfileInformation_t _profileinformation;
            public UInt32 ConnectionAttributes;
            public UInt32 LocalCOMPort;
            public UInt32 ConnectionID;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Connection_Info_t
        {
            public UInt32 ConnectionID;
            public BD_ADDR_t BD_ADDR;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Connection_Query_t
        {
            public UInt32 ConnectionAttributes;
        };

        [StructLayout(LayoutKind.Sequential)]
        public struct BT_Find_Local_Device_From_BTE_t
        {
            public BT_Device_Info_t DeviceInfo;
        };

        #endregion

        #region DLL import

        [DllImport("Bluetooth.dll")]
        private static extern int BTOpen();

        [DllImport("Bluetooth.dll")]
        private static extern int BTClose();

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindFirstDeviceEx(ref IntPtr phFind, ref BT_Device_Info_t pDeviceInfo, ref BT_Device_Query_Ex_t pQuery);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindNextDevice(IntPtr hFind, ref BT_Device_Info_t pDeviceInfo);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindDeviceClose(IntPtr hFind);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindFirstServiceEx(ref IntPtr phFind, ref BT_Service_Info_Ex_t pServiceInfo, ref BT_Service_Query_t pQuery);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindNextServiceEx(IntPtr hFind, ref BT_Service_Info_Ex_t pServiceInfo);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindServiceClose(IntPtr hFind);

        [DllImport("Bluetooth.dll")]
        private static extern int BTCreateConnectionEx(ref BT_Connection_Info_Ex_t pConnectionInfo);

        [DllImport("Bluetooth.dll")]
        private static extern int BTDeleteConnection(UInt32 ConnectionID);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindFirstConnection(ref IntPtr phFind, ref BT_Connection_Info_t pConnectionInfo, ref BT_Connection_Query_t pQuery);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindNextConnection(IntPtr hFind, ref BT_Connection_Info_t pConnectionInfo);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindConnectionClose(IntPtr hFind);

        [DllImport("Bluetooth.dll")]
        private static extern int BTConnect(UInt32 ConnectionID);

        [DllImport("Bluetooth.dll")]
        private static extern int BTDisconnect(UInt32 ConnectionID);

        [DllImport("Bluetooth.dll")]
        private static extern int BTFindLocalDevice(ref BT_Find_Local_Device_From_BTE_t pLocalDevice);

        [DllImport("Bluetooth.dll")]
        private static extern int BTPerformAction(UInt32 Action, UInt32 SubAction, UInt32 ControlFlags, UInt32 ConnectionFlags, UInt32 ProfileType);

        [DllImport("Bluetooth.dll")]
        private static extern int BTGetVersionInfo(StringBuilder szVersion);

        #endregion

        #region DLL Method

        /// <summary>
        /// Starts the stack. Every other call fails until Open succeeds.
        /// </summary>
        public bool Open()
        {
            int iRet = BTOpen();
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        public int Close()
        {
            return BTClose();
        }

        /// <summary>
        /// Returns 1 with the first matching device in pDeviceInfo and a search handle in phFind,
        /// which FindDeviceClose must release.
        /// </summary>
        public int FindFirstDeviceEx(ref IntPtr phFind, ref BT_Device_Info_t pDeviceInfo, ref BT_Device_Query_Ex_t pQuery)
        {
            return BTFindFirstDeviceEx(ref phFind, ref pDeviceInfo, ref pQuery);
        }

        public int FindNextDevice(IntPtr hFind, ref BT_Device_Info_t pDeviceInfo)
        {
            return BTFindNextDevice(hFind, ref pDeviceInfo);
        }

        public int FindDeviceClose(IntPtr hFind)
        {
            return BTFindDeviceClose(hFind);
        }

        public int FindFirstServiceEx(ref IntPtr phFind, ref BT_Service_Info_Ex_t pServiceInfo, ref BT_Service_Query_t pQuery)
        {
            return BTFindFirstServiceEx(ref phFind, ref pServiceInfo, ref pQuery);
        }

        public int FindNextServiceEx(IntPtr hFind, ref BT_Service_Info_Ex_t pServiceInfo)
        {
            return BTFindNextServiceEx(hFind, ref pServiceInfo);
        }

        public int FindServiceClose(IntPtr hFind)
        {
            return BTFindServiceClose(hFind);
        }

        public int CreateConnectionEx(ref BT_Connection_Info_Ex_t pConnectionInfo)
        {
            return BTCreateConnectionEx(ref pConnectionInfo);
        }

        public int DeleteConnection(UInt32 ConnectionID)
        {
            return BTDeleteConnection(ConnectionID);
        }

        public int FindFirstConnection(ref IntPtr phFind, ref BT_Connection_Info_t pConnectionInfo, ref BT_Connection_Query_t pQuery)
        {
            return BTFindFirstConnection(ref phFind, ref pConnectionInfo, ref pQuery);
        }

        public int FindNextConnection(IntPtr hFind, ref BT_Connection_Info_t pConnectionInfo)
        {
            return BTFindNextConnection(hFind, ref pConnectionInfo);
        }

        public int FindConnectionClose(IntPtr hFind)
        {
            return BTFindConnectionClose(hFind);
        }

        public int Connect(UInt32 ConnectionID)
        {
            return BTConnect(ConnectionID);
        }

        public int Disconnect(UInt32 ConnectionID)
        {
            return BTDisconnect(ConnectionID);
        }

        public int FindLocalDevice(ref BT_Find_Local_Device_From_BTE_t pLocalDevice)
        {
            return BTFindLocalDevice(ref pLocalDevice);
        }

        public int PerformAction(UInt32 Action, UInt32 SubAction, UInt32 ControlFlags, UInt32 ConnectionFlags, UInt32 ProfileType)
        {
            return BTPerformAction(Action, SubAction, ControlFlags, ConnectionFlags, ProfileType);
        }

        /// <summary>
        /// szVersion must come with room for the version text (128 characters).
        /// </summary>
        public bool GetVersionInfo(StringBuilder szVersion)
        {
            int iRet = BTGetVersionInfo(szVersion);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        #endregion

        #region UUID Method

        /// <summary>
        /// These only fill the UUID they are given, most significant byte first; no native call.
        /// </summary>
        public void ASSIGN_UUID_16(ref UUID_16_t uuid, byte b0, byte b1)
        {
            uuid.UUID_Byte0 = b0;
            uuid.UUID_Byte1 = b1;
        }

        public void ASSIGN_UUID_128(ref UUID_128_t uuid, byte b0, byte b1, byte b2, byte b3, byte b4, byte b5, byte b6, byte b7,
            byte b8, byte b9, byte b10, byte b11, byte b12, byte b13, byte b14, byte b15)
        {
            uuid.UUID_Byte0 = b0;
            uuid.UUID_Byte1 = b1;
            uuid.UUID_Byte2 = b2;
            uuid.UUID_Byte3 = b3;
            uuid.UUID_Byte4 = b4;
            uuid.UUID_Byte5 = b5;
            uuid.UUID_Byte6 = b6;
            uuid.UUID_Byte7 = b7;
            uuid.UUID_Byte8 = b8;
            uuid.UUID_Byte9 = b9;
            uuid.UUID_Byte10 = b10;
            uuid.UUID_Byte11 = b11;
            uuid.UUID_Byte12 = b12;
            uuid.UUID_Byte13 = b13;
            uuid.UUID_Byte14 = b14;
            uuid.UUID_Byte15 = b15;
        }

        #endregion
    }
}
