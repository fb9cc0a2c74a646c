using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RFID_UHF_Net
{
    /// <summary>
    /// Thin wrapper over RFID_UHF.dll. Every driver call that takes a window handle gets the one
    /// from MessageClass, so results come back as UHFMessage events.
    /// </summary>
    public class RFIDUHF
    {
        /// <summary>
        /// Created with this object, so the message window exists before Init, Inventory or any tag
        /// command is called.
        /// </summary>
        public UHFMessage MessageClass = new UHFMessage();

        /// <summary>
        /// Must match the message numbers handled in UHFMsgWindow.
        /// </summary>
        protected const int WM_MSG_INVENTORY = 0x00005001;
        protected const int WM_MSG_ACCESS = 0x00005002;
        protected const int WM_MSG_POWER = 0x00005010;
        protected const string UHF_OPEN_EVENT = "UHF_OPEN_EVENT";		// Shared Event

        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetError")]
        private static extern RFIDErrorcode UHF_GetError();
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_IsReady")]
        private static extern bool UHF_IsReady();
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Init")]
        private static extern RFID_STATUS UHF_Init(IntPtr hDlgWnd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Close")]
        private static extern RFID_STATUS UHF_Close();
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetData")]
        private static extern int UHF_GetData(byte[] data);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetPowerMode")]
        private static extern RFID_STATUS UHF_GetPowerMode(ref RFID_RADIO_POWER_STATE powermode);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetPowerMode")]
        private static extern RFID_STATUS UHF_SetPowerMode(RFID_RADIO_POWER_STATE powermode);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetConfiguration")]
        private static extern RFID_STATUS UHF_GetConfiguration(ref RFID_Config config);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetConfiguration")]
        private static extern RFID_STATUS UHF_SetConfiguration(ref RFID_Config config);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetLinkProfile")]
        private static extern RFID_STATUS UHF_GetLinkProfile(ref uint linkprofilenum);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetLinkProfile")]
        private static extern RFID_STATUS UHF_SetLinkProfile(uint linkprofilenum);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetAlgorithm")]
        private static extern RFID_STATUS UHF_GetAlgorithm(ref RFID_Algorithm algo);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetAlgorithm")]
        private static extern RFID_STATUS UHF_SetAlgorithm(ref RFID_Algorithm algo);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetRegion")]
        private static extern RFID_STATUS UHF_SetRegion(RFIDRegion region, bool oemwrite);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_MakeRegionFrequency")]
        private static extern RFIDFrequency UHF_MakeRegionFrequency(RFIDRegion region);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_MacReadOemData")]
        private static extern RFID_STATUS UHF_MacReadOemData(uint handle, uint address, ref uint pCount, ref uint pData);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_MacWriteOemData")]
        private static extern RFID_STATUS UHF_MacWriteOemData(uint handle, uint address, ref uint pCount, ref uint pData);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_MacReadRegister")]
        private static extern RFID_STATUS UHF_MacReadRegister(uint handle, ushort address, ref uint pValue);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_MacWriteRegister")]
        private static extern RFID_STATUS UHF_MacWriteRegister(uint handle, ushort address, uint value);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetFrequency")]
        private static extern RFID_STATUS UHF_SetFrequency(ref RFIDFrequency freq);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetPower")]
        private static extern RFID_STATUS UHF_GetPower(ref uint plevel);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetPower")]
        private static extern RFID_STATUS UHF_SetPower(uint plevel);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_CarrierWaveOn")]
        private static extern RFID_STATUS UHF_CarrierWaveOn(uint freq, ref RFIDFrequency frequency);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_CarrierWaveOff")]
        private static extern RFID_STATUS UHF_CarrierWaveOff();
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetInterface")]
        private static extern RFID_STATUS UHF_SetInterface(RFIDInterface hwif);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetInterface")]
        private static extern RFID_STATUS UHF_GetInterface(ref RFIDInterface hwif);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetSelect")]
        private static extern RFID_STATUS UHF_SetSelect(ref RFIDSelectParam param);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Inventory")]
        private static extern void UHF_Inventory(IntPtr hWnd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_InventoryStop")]
        private static extern void UHF_InventoryStop();
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Read")]
        private static extern RFID_STATUS UHF_Read(ref RFIDReadCmd cmd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Write")]
        private static extern RFID_STATUS UHF_Write(ref RFIDWriteCmd cmd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Lock")]
        private static extern RFID_STATUS UHF_Lock(ref RFIDLockCmd cmd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Kill")]
        private static extern RFID_STATUS UHF_Kill(ref RFIDKillCmd cmd);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_ReadBattery")]
        private static extern RFID_STATUS UHF_ReadBattery(ref uint nADCValue, ref float fVolt);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_ReadBatteryStatus")]
        private static extern RFID_STATUS UHF_ReadBatteryStatus(ref BATTERY_STATUS step);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_Version")]
        private static extern bool UHF_Version(ref RFID_VERSION LibVer, ref RFID_VERSION MacVer, StringBuilder strDllVersion);
        [DllImport("Coredll.dll", EntryPoint = "PlaySound", CharSet = CharSet.Auto)]
        public static extern int PlaySound(string pszSound, int hmod, int flags);
        [DllImport("coredll.dll", EntryPoint = "SystemParametersInfo")]
        private static extern bool SystemParametersInfo(uint uiAction, uint uiParam, StringBuilder pvParam, bool fWinIni);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_SetRegionFrequency")]
        private static extern RFID_STATUS UHF_SetRegionFrequency(RFIDRegion region);
        [DllImport("RFID_UHF.dll", EntryPoint = "UHF_GetRegionFrequency")]
        private static extern RFIDRegion UHF_GetRegionFrequency();

        public RFIDUHF()
        {
        }

        public RFIDErrorcode GetError()
        {
            return UHF_GetError();
        }

        public bool IsReady()
        {
            return UHF_IsReady();
        }

        public RFID_STATUS Init()
        {
            // Gives the driver the message window handle; call this before other driver calls.
            return UHF_Init(MessageClass._MsgWnd);
        }

        public RFID_STATUS Close()
        {
            return UHF_Close();
        }

        public void Inventory()
        {
            // Starts inventory without waiting; each tag found is signalled by an InventoryFunc
            // event, and InventoryStop ends it.
            UHF_Inventory(MessageClass._MsgWnd);
        }

        public void InventoryStop()
        {
            UHF_InventoryStop();
        }

        /// <summary>Appends the tag data as hex text and returns its length in characters</summary>
        public int GetData(StringBuilder strTagData)
        {
            // The driver fills at most 260 bytes; a byteCount above 260 would overrun the indexing
            // below.
            byte[] tagBuffer = new byte[260];
            int byteCount = UHF_GetData(tagBuffer);
            // A zero or negative count appends nothing; for zero the result is 0.
            for (int i = 0; i < byteCount; i++)
            {
                strTagData.Append(string.Format("{0:X2}", tagBuffer[i]));
            }
            // Two hex characters per byte, e.g. 12 bytes give 24 characters. Existing text in
            // strTagData is kept, so the return value is not the builder's total length.
            return byteCount * 2;
        }

        public RFID_STATUS GetPowerMode(ref RFID_RADIO_POWER_STATE powermode)
        {
            return UHF_GetPowerMode(ref powermode);
        }

        public RFID_STATUS SetPowerMode(RFID_RADIO_POWER_STATE powermode)
        {
            return UHF_SetPowerMode(powermode);
        }

        public RFID_STATUS GetConfiguration(ref RFID_Config config)
        {
            return UHF_GetConfiguration(ref config);
        }

        public RFID_STATUS SetConfiguration(ref RFID_Config config)
        {
            return UHF_SetConfiguration(ref config);
        }

        public RFID_STATUS GetLinkProfile(ref uint linkprofilenum)
        {
            return UHF_GetLinkProfile(ref linkprofilenum);
        }

        public RFID_STATUS SetLinkProfile(uint linkprofilenum)
        {
            return UHF_SetLinkProfile(linkprofilenum);
        }

        public RFID_STATUS GetAlgorithm(ref RFID_Algorithm algo)
        {
            return UHF_GetAlgorithm(ref algo);
        }

        public RFID_STATUS SetAlgorithm(ref RFID_Algorithm algo)
        {
            return UHF_SetAlgorithm(ref algo);
        }

        /// <summary>
        /// oemwrite is passed straight to the driver together with the region.
        /// </summary>
        public RFID_STATUS SetRegion(RFIDRegion region, bool oemwrite)
        {
            return UHF_SetRegion(region, oemwrite);
        }

        public RFID_STATUS SetRegionFrequency(RFIDRegion region)
        {
            return UHF_SetRegionFrequency(region);
        }

        public RFIDRegion GetRegionFrequency()
        {
            return UHF_GetRegionFrequency();
        }

        public RFIDFrequency MakeRegionFrequency(RFIDRegion region)
        {
            return UHF_MakeRegionFrequency(region);
        }

        public RFID_STATUS MacReadOemData(uint handle, uint address, ref uint pCount, ref uint pData)
        {
            return UHF_MacReadOemData(handle, address, ref pCount, ref pData);
        }

        public RFID_STATUS MacWriteOemData(uint handle, uint address, ref uint pCount, ref uint pData)
        {
            return UHF_MacWriteOemData(handle, address, ref pCount, ref pData);
        }

        public RFID_STATUS MacReadRegister(uint handle, ushort address, ref uint pValue)
        {
            return UHF_MacReadRegister(handle, address, ref pValue);
        }

        public RFID_STATUS MacWriteRegister(uint handle, ushort address, uint value)
        {
            return UHF_MacWriteRegister(handle, address, value);
        }

        public RFID_STATUS SetFrequency(ref RFIDFrequency freq)
        {
            return UHF_SetFrequency(ref freq);
        }

        public RFID_STATUS GetPower(ref uint plevel)
        {
            return UHF_GetPower(ref plevel);
        }

        public RFID_STATUS SetPower(uint plevel)
        {
            return UHF_SetPower(plevel);
        }

        public RFID_STATUS CarrierWaveOn(uint freq, ref RFIDFrequency frequency)
        {
            return UHF_CarrierWaveOn(freq, ref frequency);
        }

        public RFID_STATUS CarrierWaveOff()
        {
            return UHF_CarrierWaveOff();
        }

        public RFID_STATUS SetInterface(RFIDInterface hwif)
        {
            return UHF_SetInterface(hwif);
        }

        public RFID_STATUS GetInterface(ref RFIDInterface hwif)
        {
            return UHF_GetInterface(ref hwif);
        }

        public RFID_STATUS SetSelect(ref RFIDSelectParam param)
        {
            return UHF_SetSelect(ref param);
        }

        public RFID_STATUS Read(ref RFIDReadCmd cmd)
        {
            // The caller cannot set hWnd, so every read reports to this object's message window
            // through AccessFunc.
            cmd.hWnd = MessageClass._MsgWnd;
            return UHF_Read(ref cmd);
        }

        public RFID_STATUS Write(ref RFIDWriteCmd cmd)
        {
            // Same as Read: the result comes back through the AccessFunc event.
            cmd.hWnd = MessageClass._MsgWnd;
            return UHF_Write(ref cmd);
        }

        public RFID_STATUS Lock(ref RFIDLockCmd cmd)
        {
            cmd.hWnd = MessageClass._MsgWnd;
            return UHF_Lock(ref cmd);
        }

        public RFID_STATUS Kill(ref RFIDKillCmd cmd)
        {
            // Gives the kill command the same message window as the other tag commands.
            cmd.hWnd = MessageClass._MsgWnd;
            return UHF_Kill(ref cmd);
        }

        public RFID_STATUS ReadBattery(ref uint nADCValue, ref float fVolt)
        {
            return UHF_ReadBattery(ref nADCValue, ref fVolt);
        }

        public RFID_STATUS ReadBatteryStatus(ref BATTERY_STATUS step)
        {
            return UHF_ReadBatteryStatus(ref step);
        }

        public bool Version(ref RFID_VERSION LibVer, ref RFID_VERSION MacVer, StringBuilder strDllVersion)
        {
            return UHF_Version(ref LibVer, ref MacVer, strDllVersion);
        }

        public int Sound(string pszSound, int hmod, int flags)
        {
            return PlaySound(pszSound, hmod, flags);
        }

        /// <summary>False on PocketPC and SmartPhone platforms, true otherwise</summary>
        public bool IsCEDevice()
        {
            bool isCE = false;
            StringBuilder platformType = new StringBuilder(256);
            // Action 257 asks for the platform type string; the return value is ignored, so on
            // failure the builder stays empty and the method returns true.
            SystemParametersInfo(257, 255, platformType, false);
            // The names must match exactly after trimming, and case counts.
            if (platformType.ToString().Trim() == "PocketPC" || platformType.ToString().Trim() == "SmartPhone")
            {
                isCE = false;
            }
            else
            {
                isCE = true;
            }
            return isCE;
        }

        public enum SND
        {
            SND_SYNC = 0x00000000,  /* play synchronously (default) */
            SND_ASYNC = 0x00000001,  /* play asynchronously */
            SND_NODEFAULT = 0x00000002,  /* silence not default, if sound not found */
            SND_MEMORY = 0x00000004,  /* pszSound points to a memory file */
            SND_LOOP = 0x00000008,  /* loop the sound until next sndPlaySound */
            SND_NOSTOP = 0x00000010,  /* don't stop any currently playing sound */

            SND_NOWAIT = 0x00002000, /* don't wait if the driver is busy */

            SND_ALIAS = 0x00010000, /* name is a registry alias */
            SND_ALIAS_ID = 0x00110000, /* alias is a predefined id */
            SND_FILENAME = 0x00020000, /* name is file name */
            /// <summary>
            /// Contains the SND_MEMORY bit, so these flags are not independent single bits.
            /// </summary>
            SND_RESOURCE = 0x00040004,  /* name is resource name or atom */

            SND_PURGE = 0x00000040,  /* purge non-static events for task */
            SND_APPLICATION = 0x00000080   /* look for application specific association */
        }

        //////////////////////////////////////////////////////////////////////////
        //Error code definition in RFIDERR.h

        //Identifier for access status
        public enum RFIDErrorcode
        {
            /// <summary>Generic Tag Error.</summary>
            TAG_OTHERERROR = 0
	        /// <summary>Success to tag command execution.</summary>
	        ,TAG_SUCCESS = 1
	        /// <summary>Memory pointed to is out memory range or block-write failure.</summary>
	        ,TAG_MEMORYOVERRUN = 3
	        /// <summary>Memory is locked and not writeable.</summary>
	        ,TAG_MEMORYLOCKED = 4
	        /// <summary>Tag too far from reader.</summary>
	        ,TAG_INSUFFICIENTPOWER = 11
	        /// <summary>Tag del returned generic error.</summary>
	        , TAG_NONSPECIFICERROR = 15

	        /// <summary>None Error</summary>
	        , MAC_NOERROR = 16
	        /// <summary>Different EPC code error.</summary>
	        , MAC_HANDLEMISSMATCH = 17
	        /// <summary>CRC Error.</summary>
	        , MAC_CRCERROR = 18
	        /// <summary>No Reply Tag.</summary>
	        , MAC_NOTAGREPLY = 19
	        /// <summary>The access password isn't all zeroes.</summary>
	        , MAC_INVALIDPASSWD = 20
	        /// <summary>The kill password is all zeroes.</summary>
	        , MAC_ZEROKILLPASSWD = 21
	        /// <summary>Tag lost</summary>
	        , MAC_TAGLOST = 22
	        /// <summary>The specified tag bank is not present on tag.</summary>
	        , MAC_COMMANDFORMATERROR = 23
	        /// <summary>readcount is invalid.</summary>
	        , MAC_READCOUNTINVALID = 24
	        /// <summary>Out of retries</summary>
	        , MAC_OUTOFRETRIES = 25
        }



        //////////////////////////////////////////////////////////////////////////
        //Battery Status Flags

        /// <summary>Battery Status Flags</summary>
        public enum BATTERY_STATUS
        {
            /// <summary>error reading battery.</summary>
            BATTERY_ERROR   = 0x0000,

            /// <summary>0-25%.</summary>
            BATTERY_0 =       0x0001,       

            /// <summary>26-50%.</summary>
            BATTERY_1 =       0x0002,

            /// <summary>51-75%.</summary>
            BATTERY_2 =       0x0003,       

            /// <summary>76-100%.</summary>
            BATTERY_3 =       0x0004,       

            /// <summary>exact full battery value.</summary>
            BATTERY_FULL =    0x0005,       
        }

        /// <summary>Rader Power Mode</summary>
        public enum RFID_RADIO_POWER_STATE
        {
            /// <summary>full power</summary>
            RFID_RADIO_POWER_STATE_FULL = 0x0000,

            /// <summary>low power</summary>
            RFID_RADIO_POWER_STATE_STANDBY = 0x0001,
        }

        /// <summary>Radar Frequency</summary>
        public struct RFIDFrequency
        {
            /// <summary>cahnnel frequency number</summary>
            public uint ch;
            /// <summary>startup frequency</summary>
            public uint start;
            /// <summary>frequency interval</summary>
            public uint step;
            /// <summary>region</summary>
            public uint region;
            /// <summary>pll coef : d</summary>
            public uint div;
            /// <summary>pll coef : plldac, ctl</summary>
            public uint plldacctl;
            /// <summary>save OEMAPI Module</summary>
            public bool oemwrite;
        }

        /// <summary>Hardware interface</summary>
        public enum RFIDInterface
        {
            RFID_USB = 0,
            RFID_UART = 1
        }

        /// <summary>Frequency region</summary>
        public enum RFIDRegion
        {
            RFID_REGION_KOREA_NEW = 0,
            RFID_REGION_KOREA_WEAK = 1,
            RFID_REGION_KOREA_OLD = 2,
            RFID_REGION_USA = 3,
            RFID_REGION_EURO = 4,
            RFID_REGION_EURO_NEW = 5,
            RFID_REGION_JAPAN = 6,
            RFID_REGION_CHINA = 7,
            RFID_REGION_AUSTRALIA = 8,
            RFID_REGION_BRAZIL = 9,
            RFID_REGION_MALAYSIA = 10,
            RFID_REGION_TAIWAN = 11,
            KOREAN_NEW = RFID_REGION_KOREA_NEW,
            USA = RFID_REGION_USA,
            EURO_NEW = RFID_REGION_EURO_NEW,
            JAPAN = RFID_REGION_JAPAN,
            CHINA = RFID_REGION_CHINA,
            AUSTRAILIA = RFID_REGION_AUSTRALIA,
            BRAZIL = RFID_REGION_BRAZIL,
            MALAYSIA = RFID_REGION_MALAYSIA,
            TAIWAN = RFID_REGION_TAIWAN
        }

        /// <summary>Tag Area</summary>
        public enum RFIDTagBank
        {
            /// <summary>Kill password,Access password</summary>
		    TAG_RESERVED	= 0,
            /// <summary>Tag ID</summary>
		    TAG_EPC			= 1,
            /// <summary>Tag Serial number</summary>
		    TAG_TID			= 2,
            /// <summary>User data</summary>
		    TAG_USER		= 3
        }


        /// <summary>Special Options of counter</summary>
        public enum RFIDQuerySel
        {
            /// <summary>Read always regardless of session flag</summary>
		    QUERY_ALL = 1,
		    /// <summary>Only read when deflging session. (tag culster)</summary>
		    QUERY_DEASSERTED = 2,
		    /// <summary>Only read when asserting session. (tag culster)</summary>
		    QUERY_ASSERTED = 3
        }


        /// <summary>Special Options of Reder</summary>
        public enum RFIDQuerySession
        {
            QUERY_SESSION_S0 = 0,
            QUERY_SESSION_S1 = 1,
            QUERY_SESSION_S2 = 2,
            QUERY_SESSION_S3 = 3
        }

        /// <summary>Special Options of target setup</summary>
        public enum RFIDQueryTarget
        { 
            /// <summary>Read when A flag is inventoried.</summary>
            QUERY_TARGET_A = 0,

            /// <summary>Read when B flag is inventoried.</summary>
            QUERY_TARGET_B = 1
        }

        /// <summary>Instructions for Lockting</summary>
        public enum RFIDLockPermission
        {
            PERMISSION_ACCESSIBLE                = 0,
            PERMISSION_ALWAYS_ACCESSIBLE         = 1,
            PERMISSION_SECURED_ACCESSIBLE        = 2,
            PERMISSION_ALWAYS_NOT_ACCESSIBLE     = 3,
            PERMISSION_NO_CHANGE                 = 4
        }

        /// <summary>Reader and Antenna Setup</summary>
        public enum RFID_RADIO_OPERATION_MODE
        {
            RFID_RADIO_OPERATION_MODE_CONTINUOUS               = 0,
            RFID_RADIO_OPERATION_MODE_NONCONTINUOUS            = 1
        }

        /// <summary>Taq Serch Algorithm</summary>
        public enum RFID_18K6C_SINGULATION_ALGORITHM
        {
            /// <summary>Search after fxing interval</summary>
            RFID_18K6C_SINGULATION_ALGORITHM_FIXEDQ = 0,
	        /// <summary>Search after changing interval controllably</summary>
	        RFID_18K6C_SINGULATION_ALGORITHM_DYNAMICQ = 1
        }

        /// <summary>Parameters of Search Function when change sizing interval for search</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_18K6C_SINGULATION_DYNAMICQ_PARMS
        {
            /// <summary>Structure length</summary>
            public uint length;
            /// <summary>Initial Qvalue</summary>
	        public uint startQValue; 
            /// <summary>Minimum Qvalue</summary>
	        public uint minQValue; 
            /// <summary>Maximum Qvalue</summary>
	        public uint maxQValue; 
            /// <summary>Number of retries</summary>
	        public uint retryCount; 
            /// <summary>When retries reach max, change target or not</summary>
	        public int toggleTarget;
            /// <summary>Timeout value</summary>
	        public uint thresholdMultiplier;
        }

        /// <summary>Parameters of regular fixed value setting search function</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_18K6C_SINGULATION_FIXEDQ_PARMS
        {
            /// <summary>Structure length</summary>
            public uint length;
	        /// <summary>Fixed interval value to set</summary>
	        public uint qValue; 
            /// <summary>Number of retries</summary>
	        public uint retryCount; 
            /// <summary>When retries reach max, change target or not</summary>
	        public int toggleTarget;
            /// <summary>Special option to repeat until there's no tag</summary>
	        public int repeatUntilNoTags;
        }

        /// <summary>Antenna Terminal Setup</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_ANTENNA_PORT_CONFIG
        {
            /// <summary>Structure length</summary>
	        public uint length;
	        /// <summary>Antenna Power</summary>
	        public uint powerLevel;
	        /// <summary>Reserved field</summary>
	        public uint dwellTime;
	        /// <summary>Reserved field</summary>
	        public uint numberInventoryCycles;
	        /// <summary>Receive Antenna Terminal physical port number used here</summary>
	        public uint physicalRxPort;
	        /// <summary>Send Antenna Terminal physical port number used here</summary>
	        public uint physicalTxPort;
	        /// <summary>Reserved field</summary>
	        public uint antennaSenseThreshold;
        };


        /// <summary>Saved Rader Config</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_Config
        {
            /// <summary>Reader Operation Mode</summary>
	        public RFID_RADIO_OPERATION_MODE opmode;
            /// <summary>Reader Power Mode</summary>
            public RFID_RADIO_POWER_STATE powerstate;
            /// <summary>Physical terminal of Antenna in use and related setup</summary>
	        public RFID_ANTENNA_PORT_CONFIG anpcfg;
        }

        /// <summary>
        /// Field order and types must match the native struct, since it is passed by reference
        /// as-is.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDKillCmd
        {
	        /// <summary>
	        /// Set by Kill just before the call; anything put here earlier is overwritten.
	        /// </summary>
	        internal IntPtr hWnd;

            public uint killpwd;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDLockCmd
        {
 	        /// <summary>
 	        /// Set by Lock just before the call.
 	        /// </summary>
 	        internal IntPtr hWnd;

	        /// <summary>
	        /// One permission per memory area; PERMISSION_NO_CHANGE leaves that area as it is.
	        /// </summary>
	        public RFIDLockPermission lockkillpwd;
	        public RFIDLockPermission lockaccesspwd;
	        public RFIDLockPermission lockepc;
	        public RFIDLockPermission locktid;
	        public RFIDLockPermission lockuser;

	        public uint accpwd;
        }


        /// <summary>
        /// Laid out in the order of the native select parameter, after RFIDSelect.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDQuery
        {
	        public RFIDQuerySel selected;
	        public RFIDQuerySession session;
	        public RFIDQueryTarget target;
        }


        public enum RFIDSelectActoin
        {
	        SELECT_ASLINVA_DSLINVB = 0,
	        SELECT_ASLINVA_NOTHING = 1,
	        SELECT_NOTHING_DSLINVB = 2,
	        SELECT_NSLINVS_NOTHING = 3,
	        SELECT_DSLINVB_ASLINVA = 4,
	        SELECT_DSLINVB_NOTHING = 5,
	        SELECT_NOTHING_ASLINVA = 6,
	        SELECT_NOTHING_NSLINVS = 7
        }

        public enum RFIDSelectBank
        {
	        SELECT_EPC = 1,
	        SELECT_TID = 2,
	        SELECT_USER = 3
        }

        /// <summary>
        /// mask is always marshalled as 32 bytes. It must be non-null and hold at least 32 elements
        /// before SetSelect, or marshalling fails.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDSelect
        {
	        public RFIDSelectBank bank;
	        public uint offset;
	        /// <summary>
	        /// count is passed unchecked next to the 32-byte mask; how its units relate to the mask
	        /// is decided by the driver.
	        /// </summary>
	        public uint count;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
	        public byte[] mask;
	        public RFIDSelectTarget target;
	        public RFIDSelectActoin action;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDSelectParam
        {
	        public RFIDSelect select;
	        public RFIDQuery query;
        }

        public enum RFIDSelectTarget
        {
	        SELECT_INVENTORY_S0 = 0,
	        SELECT_INVENTORY_S1 = 1,
	        SELECT_INVENTORY_S2 = 2,
	        SELECT_INVENTORY_S3 = 3,
	        SELECT_SELECTED = 4
        }

        /// <summary>
        /// Filled in by Read; read data arrives later through AccessFunc and GetData.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDReadCmd
        {
	        internal IntPtr hWnd;

	        public RFIDTagBank bank;
	        /// <summary>
	        /// wlength and offset are single bytes, so each is limited to 0–255.
	        /// </summary>
	        public byte wlength;
	        public byte offset;
	        public uint accpwd;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct RFIDWriteCmd
        {
	        internal IntPtr hWnd;

	        public RFIDTagBank bank;
	        public byte wlength;
	        public byte offset;
            /// <summary>
            /// wdata is always marshalled as 32 ushorts and must have at least 32 elements, even
            /// when wlength is smaller.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
	        public ushort[] wdata;
	        public uint accpwd;
        }

        /// <summary>
        /// Both parameter blocks are always sent, whatever algorithm is chosen, so the struct size
        /// stays fixed.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_Algorithm
        {
	        public RFID_18K6C_SINGULATION_ALGORITHM algorithm;
	        public RFID_18K6C_SINGULATION_FIXEDQ_PARMS fixedQparam;
	        public RFID_18K6C_SINGULATION_DYNAMICQ_PARMS dynamicQparam;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct RFID_VERSION
        {
            /// <summary>OEM module version</summary>
            public uint major;
	        public uint minor;
	        public uint maintenance;
	        public uint release;
        }

        /// <summary>Radar Options</summary>
        public enum RFID_STATUS
        {
            /// <summary>Success</summary>
            RFID_STATUS_OK = 0,
            _OK_ = RFID_STATUS_OK,
            RFID_OK = RFID_STATUS_OK,
		    /// <summary> An attempt was made to open an element that is already open.</summary>
		    RFID_ERROR_ALREADY_OPEN = -9999,
		    /// <summary>A buffer is insufficiently-large to hold requested data,</summary>
		    RFID_ERROR_BUFFER_TOO_SMALL = -9998,
		    /// <summary>A general-purpose “loosely defined” error.</summary>
		    RFID_ERROR_FAILURE = -9997,
		    /// <summary>A device driver could not be loaded.</summary>
		    RFID_ERROR_DRIVER_LOAD = -9996,
		    /// <summary>A device driver version mismatch is detected an element that is already open.</summary>
		    RFID_ERROR_DRIVER_MISMATCH = -9995,
		    /// <summary>Reserved1.</summary>
		    RFID_ERROR_RESERVED_01 = -9994,
		    /// <summary>Anantenna specification is not valid.</summary>
		    RFID_ERROR_INVALID_ANTENNA = -9993,
		    /// <summary>A handle is not valid.</summary>
		    RFID_ERROR_INVALID_HANDLE = -9992,
		    /// <summary>A parameter value is not valid</summary>
		    RFID_ERROR_INVALID_PARAMETER = -9991,
		    /// <summary>Access is denied for the specified radio.</summary>
		    RFID_ERROR_NO_SUCH_RADIO = -9990,
		    /// <summary>This operation cannot be complete because the specified radio is not initialized</summary>
		    RFID_ERROR_NOT_INITIALIZED = -9989,
		    /// <summary>An operation is not supported.</summary>
		    RFID_ERROR_NOT_SUPPORTED = -9988,
		    /// <summary>The current operation was cancelled as directed by administrator.</summary>
		    RFID_ERROR_OPERATION_CANCELLED = -9987,
		    /// <summary>heap memory is insufficient for successful completion of the operation.</summary>
		    RFID_ERROR_OUT_OF_MEMORY = -9986,
		    /// <summary>The radio is busy.</summary>
		    RFID_ERROR_RADIO_BUSY = -9985,
		    /// <summary>The radio failed during execution of the operation.</summary>
		    RFID_ERROR_RADIO_FAILURE = -9984,
		    /// <summary>The radio is missing.</summary>
		    RFID_ERROR_RADIO_NOT_PRESENT = -9983,
		    /// <summary>The current operation is not allowed</summary>
		    RFID_ERROR_CURRENTLY_NOT_ALLOWED = -9982,
		    /// <summary>Radio is not responding.</summary>
		    RFID_ERROR_RADIO_NOT_RESPONDING = -9981,
		    /// <summary>Failure at initialization of non-volatile memory.</summary>
		    RFID_ERROR_NONVOLATILE_INIT_FAILED = -9980,
		    /// <summary>Internal out-of-range error while non-volatile memory.</summary>
		    RFID_ERROR_NONVOLATILE_OUT_OF_BOUNDS = -9979,
		    /// <summary>Failed while writing on non-volatile memory.</summary>
		    RFID_ERROR_NONVOLATILE_WRITE_FAILED = -9978,
		    /// <summary>reception Overflow.</summary>
		    RFID_ERROR_RECEIVE_OVERFLOW = -9977,
		    /// <summary>Reception received unexpected value.</summary>
		    RFID_ERROR_UNEXPECTED_VALUE = -9976,
		    /// <summary>The calculated CRC was not as stored in non-volatile.</summary>
		    RFID_ERROR_NONVOLATILE_CRC_FAILED = -9975,
		    /// <summary>A packet was found in non-volatile memory with a matching key, but it was not formatted as expected.</summary>
		    RFID_ERROR_NONVOLATILE_PACKET_HEADER = -9974,
		    /// <summary>A packet was found in nonvolatile memory with a matching key, but it was too long to be returned in the caller buffer.</summary>
		    RFID_ERROR_NONVOLATILE_MAX_PACKET_LENGTH = -9973
        }

    }
}
