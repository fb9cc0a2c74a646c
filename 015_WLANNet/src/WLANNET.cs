/*
 * Wraps a native wireless-LAN library loaded from WLAN.dll for managed callers. Most public
 * methods of WLANNet forward to one P/Invoke entry in NativeMethods and turn its integer status
 * into a bool. The two list readers instead copy a native array into a managed one. The structs
 * and classes at the end mirror the native layouts, so their field order and fixed sizes must
 * match the library's. WLANNet keeps no fields, so its methods share no state and can be called in
 * any order the library accepts.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace WLANNet
{
    public class WLANNet
    {
        public bool Init()
        {
            return true; 
        }

        public bool Close()
        {
            return true;
        }

        /// <summary>
        /// The library reports success here with 1, and any other value, such as 0 or a negative
        /// code, becomes false. PowerOff, GetPowerStatus, DeleteConfig, ActivateConfig,
        /// ExportConfig, ImportConfig and GetVersion read their result the same way.
        /// </summary>
        public bool PowerOn()
        {
            int iRet = NativeMethods.WLAN_PowerOn(); 
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        public bool PowerOff()
        {
            int iRet = NativeMethods.WLAN_PowerOff(); 
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reads the scan list that the library fills in and returns managed copies of its entries
        /// through pstSsidList. A count of 0 gives an empty array and skips the loop, and the
        /// method returns 0 in every case.
        /// </summary>
        public int GetBssidList(ref WLAN_SSID[] pstSsidList)
        {
            WLAN_SSID_LIST tList = new WLAN_SSID_LIST(); 
            NativeMethods.WLAN_GetBssidList(ref tList); 
            WLAN_SSID[] tempList = new WLAN_SSID[ tList.count ]; 
            // One instance is reused as the target of every PtrToStructure call, which overwrites
            // its fields in place. Each step therefore copies those fields into a fresh WLAN_SSID,
            // because storing element itself would leave every slot pointing at the last entry
            // read.
            WLAN_SSID element = new WLAN_SSID();
            int iNum = 0; 
            for (int i = 0; i < tList.count; ++i)
            {
                // Entries are laid out back to back from SSID_list, so entry i starts i *
                // SizeOf(WLAN_SSID) bytes past it; with a 40-byte entry, the third (i = 2) is at
                // base + 80. ToInt64 keeps the whole address, so this holds in a 64-bit process
                // too.
                IntPtr ptr = new IntPtr(tList.SSID_list.ToInt64() + i * Marshal.SizeOf(element));
                Marshal.PtrToStructure(ptr, element);
                tempList[iNum] = new WLAN_SSID();
                tempList[iNum].SSIDName = element.SSIDName;
                tempList[iNum].privacy = element.privacy;
                tempList[iNum++].Rssi = element.Rssi;
            }
            // Clone copies only the array, so the caller receives the same WLAN_SSID objects built
            // in the loop above.
            pstSsidList = (WLAN_SSID[])tempList.Clone();
            return 0; 
        }

        /// <summary>
        /// Works like GetBssidList, but on the saved profile list: it returns one WLAN_CONFIG_NAME
        /// per profile and returns 0 in every case.
        /// </summary>
        public int GetAllConfigName(ref WLAN_CONFIG_NAME[] pstConfigList)
        {
            WLAN_CONFIG_NAME_LIST tList = new WLAN_CONFIG_NAME_LIST();
            NativeMethods.WLAN_GetAllConfigName(ref tList);
            WLAN_CONFIG_NAME[] tempList = new WLAN_CONFIG_NAME[ tList.count ];
            WLAN_CONFIG_NAME element = new WLAN_CONFIG_NAME();
            int iNum = 0;
            for (int i = 0; i < tList.count; ++i)
            {
                // This uses the same stride walk as the scan list, one WLAN_CONFIG_NAME per step
                // from m_ConfigName, and likewise keeps the whole address.
                IntPtr ptr = new IntPtr(tList.m_ConfigName.ToInt64() + i * Marshal.SizeOf(element)); 
                Marshal.PtrToStructure(ptr, element);
                tempList[iNum] = new WLAN_CONFIG_NAME();
                tempList[iNum++].ConfigName = element.ConfigName;
            }
            pstConfigList = (WLAN_CONFIG_NAME[])tempList.Clone();
            return 0;
        }

        public bool GetPowerStatus()
        {
            int iRet = NativeMethods.WLAN_GetPowerStatus();
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// The connect calls and GetCurrentAPInfo treat 0 as success, the opposite of the power and
        /// profile calls, so a native return of 1 here gives false.
        /// </summary>
        public bool ConnectAP(string szBssid, string szPassword, int iEncryptionType)
        {
            int iRet = NativeMethods.WLAN_ConnectAP(szBssid, szPassword, iEncryptionType);
            if (0 == iRet)
            {
                return true;
            }
            return false; 
        }

        public bool ConnectAPEX(string szBssid, string szPassword, int iEncryptionType, int iWepKeyType)
        {
	        int iRet = NativeMethods.WLAN_ConnectAPEX(szBssid, szPassword, iEncryptionType, iWepKeyType);
            if (0 == iRet)
            {
                return true;
            }
            return false;
        }

        public bool ConnectAP(string szBssid)
        {
            // Forwards to ConnectAPEX with an empty password, encryption type 0 and key type 2,
            // which go to the library unchanged.
            int iRet = NativeMethods.WLAN_ConnectAPEX(szBssid, "", 0, 2); 
            if (0 == iRet)
            {
                return true;
            }
            return false;
        }
         
        /// <summary>
        /// The marshaler copies the native record back into pstStatus, creating its fixed-size
        /// arrays, so a caller should read the fields only when this returns true.
        /// </summary>
        public bool GetCurrentAPInfo(ref WLAN_STATUS pstStatus)
        {
            int iRet = NativeMethods.WLAN_GetCurrentAPInfo(ref pstStatus); 
            if (0 == iRet)
            {
                return true;
            }
            return false;
        }

        public bool DeleteConfig(string szConfigName)
        {
            int iRet = NativeMethods.WLAN_DeleteConfig(szConfigName);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        public bool ActivateConfig(string szConfigName)
        {
            int iRet = NativeMethods.WLAN_ActivateConfig(szConfigName);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        public bool ExportConfig(string szExportPath)
        {
            int iRet = NativeMethods.WLAN_ExportConfig(szExportPath);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        public bool ImportConfig(string szImportPath)
        {
            int iRet = NativeMethods.WLAN_ImportConfig(szImportPath);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Both builders must already have enough capacity, because the marshaler hands the library
        /// a buffer sized to each builder's capacity and reads the text back after the call.
        /// </summary>
        public bool GetVersion(StringBuilder tzDllVersion, StringBuilder tzDllRelease)
        {
            int iRet = NativeMethods.WLAN_GetVersion(tzDllVersion, tzDllRelease);
            if (1 != iRet)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns fixed text describing this wrapper without calling the library; GetVersion is
        /// the method that asks the native side.
        /// </summary>
        public bool GetNetVersion(out string tzDllVersion, out string tzDllRelease)
        {
            tzDllVersion = "1.0.2";
            tzDllRelease = "2014-10-22";
            return true;
        }

    }

    /// <summary>
    /// P/Invoke declarations for WLAN.dll, which is loaded at the first call, so a missing library
    /// shows up as a DllNotFoundException there rather than at start-up. With no CharSet given,
    /// string parameters cross as 8-bit text.
    /// </summary>
    internal static class NativeMethods
    {
		#region library api for main.h 
        [DllImport("WLAN.dll")]  
        public static extern int WLAN_Init();

        [DllImport("WLAN.dll")]
        public static extern int WLAN_Close();

        [DllImport("WLAN.dll")]
        public static extern int WLAN_PowerOn(); 

        [DllImport("WLAN.dll")]
        public static extern int WLAN_PowerOff();

        [DllImport("WLAN.dll")]
        public static extern int WLAN_GetBssidList(ref WLAN_SSID_LIST pstSsidList);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_GetPowerStatus();

        [DllImport("WLAN.dll")]
        public static extern int WLAN_ConnectAP(string szBssid, string szPassword, int iEncryptionType);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_ConnectAPEX(string szBssid, string szPassword, int iEncryptionType, int iWepKeyType);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_GetCurrentAPInfo(ref WLAN_STATUS pstStatus); 

        [DllImport("WLAN.dll")]
        public static extern int WLAN_DeleteConfig(string szConfigName);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_ActivateConfig(string szConfigName);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_GetAllConfigName(ref WLAN_CONFIG_NAME_LIST pstConfigList);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_ExportConfig(string szExportPath); 
        
        [DllImport("WLAN.dll")]
        public static extern int WLAN_ImportConfig(string szImportPath);

        [DllImport("WLAN.dll")]
        public static extern int WLAN_GetVersion(StringBuilder tzDllVersion, StringBuilder tzDllRelease);
		#endregion 
    }

    #region struct definition 
    /// <summary>
    /// Mirrors the library's status record field for field, and each SizeConst sets an inline array
    /// length, so changing one moves every later field. GetCurrentAPInfo passes it by ref, so it is
    /// marshaled in both directions.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet= CharSet.Auto)]
    public struct WLAN_STATUS
    {
        public int     Channel;
        public int     Rssi; 
        public double  BitRate; 
        public int     txPower;
        public int     DTIM; 
        public int     BeaconPeriod;
        public int     BeaconReceived; 
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)] 
        public char[] SSID;           
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 36)] 
        public char[] CardState;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)] 
        public byte[] Client_Mac; 
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)] 
        public byte[] Client_IP; 
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)] 
        public byte[] AP_Mac; 
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)] 
        public byte[] AP_IP; 
    }

    /// <summary>
    /// One network of the scan list. A class, since GetBssidList fills it with PtrToStructure.
    /// The name is the 32-byte SSID as 8-bit text, so an entry takes 40 bytes.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public class WLAN_SSID
    {
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string  SSIDName;
        public int     privacy;
        public int     Rssi;
    }

    /// <summary>
    /// The scan list: count entries back to back from SSID_list, kept by the native side.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct WLAN_SSID_LIST
    {
        /// <summary>
        /// Sequential layout keeps count first, and in a 64-bit process default packing adds 4
        /// bytes after it, so SSID_list starts at offset 8, as it would in a native struct of an
        /// int and a pointer.
        /// </summary>
        public int     count;
        public IntPtr  SSID_list;
    }

    /// <summary>
    /// One saved profile's name. A class, since GetAllConfigName fills it with PtrToStructure.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public class WLAN_CONFIG_NAME
    {
        /// <summary>
        /// ByValTStr reads the name as text up to the first null within the 32 inline bytes.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string  ConfigName;
    }

    /// <summary>
    /// The profile list: count names back to back from m_ConfigName, kept by the native side.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct WLAN_CONFIG_NAME_LIST
    {
        /// <summary>
        /// Laid out like WLAN_SSID_LIST, with an int count and then the pointer to the first name,
        /// padded the same way in a 64-bit process.
        /// </summary>
        public int     count;
        public IntPtr  m_ConfigName;
    }
    #endregion

}
