/*
 * Wraps the native M3System.dll so managed code can control device hardware: backlight, keypad,
 * vibration, sleep and reboot, volume, power and backlight timeouts, CPU clock, radios, battery,
 * G-sensor settings and identity strings. The enums and structs name the values and describe the
 * memory layouts that the native side reads or writes. The SystemNet class forwards each public
 * method to a private P/Invoke declaration. Most wrappers pass arguments and results through
 * unchanged. The four volume methods first call GetDeviceInfo and mirror the 0–5 scale on
 * DEVICE_M3BLACK units, and the string getters allocate a StringBuilder buffer for the native code
 * to fill. GetOSVersionInfo and GetVersionInfo both store their result in the shared m_strVersion
 * field.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace SystemNet
{
    /// <summary>
    /// Members run from 8 down to 0, with no members for 50 or 30 percent. SetBacklightlevel takes
    /// a plain int, so nothing in this file checks that a value belongs to this enum.
    /// </summary>
    public enum BACKLIGHTLEVEL
    {
        BACKLIGHT_100 = 8,
        BACKLIGHT_90 = 7,
        BACKLIGHT_80 = 6,
        BACKLIGHT_70 = 5,
        BACKLIGHT_60 = 4,
        BACKLIGHT_40 = 3,
        BACKLIGHT_20 = 2,
        BACKLIGHT_10 = 1,
        BACKLIGHT_05 = 0
    };
    
    // SkyBlack(BlackGlass)
    public enum BLACK_CPUTYPE
    {
        /// <summary>
        /// Values count up from 0 as the named clock speed rises, the reverse of SKY_CPUTYPE, so
        /// the same integer names a different speed depending on which enum it comes from.
        /// </summary>
        CLOCK_300MHz = 0,
        CLOCK_600MHz,
        CLOCK_800MHz,        
        CLOCK_1000MHz
    };

    /// <summary>
    /// Each ByValTStr field is marshalled as a fixed inline character array of SizeConst elements,
    /// so the native layout is one 16-element array followed by five 64-element arrays in
    /// declaration order. A longer string is truncated to fit, leaving room for the terminating
    /// null, and reordering or resizing fields changes that layout.
    /// </summary>
    public struct GPRS_ENTRY
    {
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 16)]
        public string tzIP;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string tzAPN;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string tzUserName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string tzPassword;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string tzPrimaryDNS;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string tzSecondDNS;
    };

    /// <summary>
    /// This struct is passed by out to SYSTEM_GetGSensorValue and by ref to SYSTEM_SetGSensorValue,
    /// so field order and types must match what the native side expects. The bool fields use
    /// default struct marshalling, which makes each one a 4-byte Win32 BOOL rather than a single
    /// byte.
    /// </summary>
    public struct GSensor_PARAMS
    {
        public Int32 GsensorEnable;
        public bool DisplayRotate;
        public bool MotionDisplayOff;
        public bool MotionDisplayWakeup;
        public bool MotionSleepOn;
        public bool MotionSleepWakeup;
        public bool MotionSleepOnPrevent;
        public bool MotionStateCheck;
        public bool DisPlayMenuCheck;
        public bool SuspendMenuCheck;
    };

    /// <summary>
    /// Seven levels from 0 to 6, one fewer than BACKLIGHTLEVEL and with no 70 percent member, so
    /// the same integer means a different level here than in BACKLIGHTLEVEL.
    /// </summary>
    public enum M3T_BACKLIGHTLEVEL
    {
        M3T_BACKLIGHT_100 = 6,
        M3T_BACKLIGHT_90 = 5,
        M3T_BACKLIGHT_80 = 4,
        M3T_BACKLIGHT_60 = 3,
        M3T_BACKLIGHT_40 = 2,
        M3T_BACKLIGHT_20 = 1,
        M3T_BACKLIGHT_05 = 0
    };
    
    // [UNIONXP]
    // CpuClockSpeedValue = 208:0:416:1:624:2:806:3,
    public enum M3T_CPUTYPE
    {
        CLOCK_208MHz = 0,
        CLOCK_416MHz,
        CLOCK_624MHz,
        CLOCK_806MHz
    };

    /// <summary>
    /// Members take implicit values from 0 in declaration order; DEVICE_M3BLACK, for example, is
    /// 10. GetDeviceInfo casts the native integer straight to this type, so inserting or reordering
    /// a member changes which model every returned number maps to.
    /// </summary>
    public enum MODEL_TYPE
    {
        DEVICE_M3SKY = 0,
        DEVICE_M3SKYSAM,
        DEVICE_M3ORANGE,
        DEVICE_M3SMARTCE,
        DEVICE_M3SMARTWM,
        DEVICE_M3T,
        DEVICE_M3ORANGEPLUS_WM,
        DEVICE_Pos,
        DEVICE_MM3,
        DEVICE_M3ORANGEPLUS_CE,
        DEVICE_M3BLACK, // M3BlackGlass
        DEVICE_M3UL10_CE,   // For 3N
        DEVICE_M3BLACK_CE,
        MODEL_MC3190Z_AIRIFLEX,
        MODEL_MC32N0_AIRIFLEX,
        MODEL_MC75A,
        MODEL_MC45_9MM,
        MODEL_MC3190_AIRIFLEX,
        MODEL_MC67_AIRIFLEX_MSP,
        MODEL_MC67_NA_AIRIFLEX,
        MODEL_MC67_NA_AIRIFLEX_MSP,
        MODEL_H20,
        MODEL_H27,
        MODEL_H30,
        MODEL_H12,
        MODEL_H11F10,
        MODEL_H40,
        MODEL_H50,
        MODEL_H70,
        MODEL_POS6102_MOBILE,
        MODEL_POS6102C,
        MODEL_POS6302
    };
  
    /// <summary>
    /// Starts at 1 rather than 0, so an int of 0 passed to SetCpuClock has no named member here.
    /// </summary>
    public enum ORANGEPLUSWM_CPUTYPE
    {
        CLOCK_333MHz = 1,
        CLOCK_666MHz = 2,
        CLOCK_833MHz = 3
    };
    
    // [UNIONXP]
    // CpuClockSpeedValue = 208:0:416:1:624:2:806:3,
    public enum ORANGE_CPUTYPE
    {
        CLOCK_208MHz = 0,
        CLOCK_416MHz,
        CLOCK_624MHz,
        CLOCK_806MHz        
    };
    
    // [UNIONXP]
    // CpuClockSpeedValue = 208:0:416:1:624:2:806:3,
    public enum POS_CPUTYPE
    {
        CLOCK_208MHz = 0,
        CLOCK_416MHz,
        CLOCK_624MHz,
        CLOCK_806MHz        
    };
    
    public enum POWERTYPE
    {
        EXTERNAL_POWER = 1,
        BATTERY_POWER = 0
    };
    
    /// <summary>
    /// GetScannerType casts the native result to this enum without a range check, so a value
    /// outside 0–3 yields an unnamed SCANNER_TYPE rather than an error.
    /// </summary>
    public enum SCANNER_TYPE
    {
        LR_SCANNER = 3,
        IMAGER_2D = 2,
        SCANNER_1D = 1,
        TYPE_NONE = 0
    };

    /// <summary>
    /// Values descend as the named clock rises: 0 is CLOCK_624MHz and 4 is CLOCK_208MHz.
    /// </summary>
    public enum SKY_CPUTYPE
    {
        CLOCK_208MHz = 4,
        CLOCK_312MHz = 3,
        CLOCK_416MHz = 2,
        CLOCK_520MHz = 1,
        CLOCK_624MHz = 0
    };
    
    /// <summary>
    /// Holds a reference to a StringBuilder, so copies of this struct share the same builder, and a
    /// change made through one copy is seen by all of them.
    /// </summary>
    public struct BOOT_OS_INFO
    {
        public System.Text.StringBuilder BootVer;
        public String szOSName;

        public BOOT_OS_INFO(System.Text.StringBuilder BootVer, String szOSName)
        {
            this.BootVer = BootVer;
            this.szOSName = szOSName;
        }
    };
}


namespace SystemNet
{
    public class SystemNet
    {
        /// <summary>
        /// Shared by GetOSVersionInfo and GetVersionInfo, and each of them overwrites it, so after
        /// both are called it holds only the result of whichever ran last.
        /// </summary>
        public string m_strVersion;
        /// <summary>
        /// Used as the capacity of every StringBuilder handed to the native string getters. The
        /// native side writes into that buffer, so the buffer must be at least as long as the
        /// longest string the native code returns.
        /// </summary>
        private const int MAX_PATH = 2711;
        /// <summary>
        /// GetVersionInfo appends this after the native version text. It starts with a CRLF, so the
        /// wrapper version appears on its own line.
        /// </summary>
        private const string SYSTEMNET_VERSION = "\r\nNetDLL Ver : " + "1.2.5" + " ("+ "20151002" +")";

        #region DLL impoprt

        /// <summary>
        /// Each import uses default P/Invoke marshalling: a bool return or argument is a 4-byte
        /// BOOL. A StringBuilder argument is passed as a writable buffer of its capacity, and its
        /// contents are copied back after the call.
        /// </summary>
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_BacklightOn(bool bOn);
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_KeypadLock(bool bOn);
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_SetSleepMode();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_Vibrate(bool bOn);
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_Reboot();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_Cleanboot(bool bOn);
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_VolumeMute();
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_SetVolumeLevel(int m_nVolume);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetVolumeLevel();
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_SetPhoneVolumeLevel(int m_nVolume);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetPhoneVolumeLevel();
        
        [DllImport("M3System.dll")]
        private static extern void SYSTEM_SetBacklightlevel(int m_dwBright);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetBacklightlevel();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetPowerTimeOut(int PowerType, Int32 nTimeOut);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetPowerTimeOut(int PowerType);
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetBackLightTimeOut(int PowerType, bool bCheck, Int32 nTimeOut);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetBackLightTimeOut(int PowerType);
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetCpuClock(int cpu);

        /// <summary>
        /// Returns an int and also hands back a pointer through the out parameter; the wrapper
        /// GetCpuClock passes both through without reading either.
        /// </summary>
        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetCpuClock(out IntPtr getclock);
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetWlan(bool bOn);

        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetWlan();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetBluetooth(bool bOn);

        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetBluetooth();


        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetBatteryState();
        
        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetBatteryLifePercent();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetSerialNumber(StringBuilder szSerial);
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetGUID(StringBuilder szGUID);
       
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetGSensorValue(out GSensor_PARAMS pGSensor_PARAMS);

        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_SetGSensorValue(ref GSensor_PARAMS pGSensor_PARAMS);

        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetOSVersionInfo(StringBuilder szVersionInfo);
        
        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetDeviceInfo();
        
        [DllImport("M3System.dll")]
        private static extern bool SYSTEM_GetVersionInfo(StringBuilder szVersion);

        [DllImport("M3System.dll")]
        private static extern int SYSTEM_GetScannerType();

        #endregion
		
        #region DLL Method

        public bool BacklightOn(bool bOn)
        {
            return SYSTEM_BacklightOn(bOn);
        }
        
        public bool KeypadLock(bool bOn)
        {
            return SYSTEM_KeypadLock(bOn);
        }
        
        public void SetSleepMode()
        {
            SYSTEM_SetSleepMode();
        }
        
        public bool Vibrate(bool bOn)
        {
            return SYSTEM_Vibrate(bOn);
        }

        public void Reboot()
        {
            SYSTEM_Reboot();
        }

        public bool Cleanboot(bool bOn)
        {
            return SYSTEM_Cleanboot(bOn);
        }

        public void VolumeMute()
        {
            SYSTEM_VolumeMute();
        }

        /// <summary>
        /// On DEVICE_M3BLACK the 0–5 level is mirrored before it reaches the native call, so a
        /// caller's 0 becomes 5 and 4 becomes 1. Every other model gets the value unchanged. The
        /// device model is read from native code on every call rather than cached.
        /// </summary>
        public void SetVolumeLevel(int m_nVolume)
        {
            // 1. DEVICE_M3BLACK_VolumeLevel = 0:5:1:4:2:3:3:2:4:1:5:0
            int newVolume = 0;

            MODEL_TYPE Device = GetDeviceInfo();

            if (MODEL_TYPE.DEVICE_M3BLACK == Device) //  M3BlackGlass
            {
                int inputVolume = m_nVolume;

                switch (inputVolume)
                {
                    case 0:
                        newVolume = 5;
                        break;
                    case 1:
                        newVolume = 4;
                        break;
                    case 2:
                        newVolume = 3;
                        break;
                    case 3:
                        newVolume = 2;
                        break;
                    case 4:
                        newVolume = 1;
                        break;
                    case 5:
                        newVolume = 0;
                        break;
                    // An input outside 0–5 falls here and leaves newVolume at its initial 0, so a
                    // request of 7, for example, sends level 0 to the native side.
                    default:
                        break;
                }

                SYSTEM_SetVolumeLevel(newVolume);
            }
            else
            {
                SYSTEM_SetVolumeLevel(m_nVolume);
            }
        }

        /// <summary>
        /// Applies on the way out the same mirror that SetVolumeLevel applies on the way in.
        /// Setting 1 on DEVICE_M3BLACK stores 4 natively, and reading it back maps 4 to 1 again.
        /// </summary>
        public int GetVolumeLevel()
        {
            // 1. DEVICE_M3BLACK_VolumeLevel = 0:5:1:4:2:3:3:2:4:1:5:0
            int newVolume = 0;

            MODEL_TYPE Device = GetDeviceInfo();

            if (MODEL_TYPE.DEVICE_M3BLACK == Device) //  M3BlackGlass
            {
                newVolume = SYSTEM_GetVolumeLevel();

                // newVolume already holds the native reading, so a value outside 0–5 skips every
                // case and is returned unchanged. SetVolumeLevel differs here: it turns
                // out-of-range input into 0.
                int inValidVolume = newVolume;

                switch (inValidVolume)
                {
                    case 0:
                        newVolume = 5;
                        break;
                    case 1:
                        newVolume = 4;
                        break;
                    case 2:
                        newVolume = 3;
                        break;
                    case 3:
                        newVolume = 2;
                        break;
                    case 4:
                        newVolume = 1;
                        break;
                    case 5:
                        newVolume = 0;
                        break;
                    default:
                        break;
                }

                return newVolume;
            }
            else
            {
                return SYSTEM_GetVolumeLevel();
            }
        }
        
        /// <summary>
        /// Uses the same mirroring, and the same fallback to 0 for out-of-range input, as
        /// SetVolumeLevel, applied to the phone volume instead.
        /// </summary>
        public void SetPhoneVolumeLevel(int m_nVolume)
        {
            // 1. DEVICE_M3BLACK_PhoneVolumeLevel = 0:5:1:4:2:3:3:2:4:1:5:0
            int newVolume = 0;

            MODEL_TYPE Device = GetDeviceInfo();

            if (MODEL_TYPE.DEVICE_M3BLACK == Device) //  M3BlackGlass
            {
                int inValidVolume = m_nVolume;

                switch (inValidVolume)
                {
                    case 0:
                        newVolume = 5;
                        break;
                    case 1:
                        newVolume = 4;
                        break;
                    case 2:
                        newVolume = 3;
                        break;
                    case 3:
                        newVolume = 2;
                        break;
                    case 4:
                        newVolume = 1;
                        break;
                    case 5:
                        newVolume = 0;
                        break;
                    default:
                        break;
                }

                SYSTEM_SetPhoneVolumeLevel(newVolume);
            }
            else
            {
                SYSTEM_SetPhoneVolumeLevel(m_nVolume);
            }
        }
        
        /// <summary>
        /// On DEVICE_M3BLACK, mirrors the native phone volume back onto the caller's scale; a
        /// native value outside 0–5 is returned as read.
        /// </summary>
        public int GetPhoneVolumeLevel()
        {
            // 1. DEVICE_M3BLACK_PhoneVolumeLevel = 0:5:1:4:2:3:3:2:4:1:5:0
            int newVolume = 0;

            MODEL_TYPE Device = GetDeviceInfo();

            if (MODEL_TYPE.DEVICE_M3BLACK == Device) //  M3BlackGlass
            {
                newVolume = SYSTEM_GetPhoneVolumeLevel();

                int inValidVolume = newVolume;

                switch (inValidVolume)
                {
                    case 0:
                        newVolume = 5;
                        break;
                    case 1:
                        newVolume = 4;
                        break;
                    case 2:
                        newVolume = 3;
                        break;
                    case 3:
                        newVolume = 2;
                        break;
                    case 4:
                        newVolume = 1;
                        break;
                    case 5:
                        newVolume = 0;
                        break;
                    default:
                        break;
                }

                return newVolume;
            }
            else
            {
                return SYSTEM_GetPhoneVolumeLevel();
            }
        }

        /// <summary>
        /// m_nBright is forwarded unchanged. BACKLIGHTLEVEL and M3T_BACKLIGHTLEVEL assign different
        /// levels to the same integer; 6, for example, is BACKLIGHT_80 in one and M3T_BACKLIGHT_100
        /// in the other.
        /// </summary>
        public void SetBacklightlevel(int m_nBright)
        {
            SYSTEM_SetBacklightlevel(m_nBright);
        }
        
        public int GetBacklightlevel()
        {
            return SYSTEM_GetBacklightlevel();
        }

        /// <summary>
        /// PowerType is a plain int. POWERTYPE gives 0 for battery and 1 for external power, and
        /// the value is forwarded without checking.
        /// </summary>
        public bool SetPowerTimeOut(int PowerType, Int32 nTimeOut)
        {
            return SYSTEM_SetPowerTimeOut(PowerType, nTimeOut);
        }

        public int GetPowerTimeOut(int PowerType)
        {
            return SYSTEM_GetPowerTimeOut(PowerType);
        }

        public bool SetBackLightTimeOut(int PowerType, bool bCheck, Int32 nTimeOut)
        {
            return SYSTEM_SetBackLightTimeOut(PowerType, bCheck, nTimeOut);
        }

        public int GetBackLightTimeOut(int PowerType)
        {
            return SYSTEM_GetBackLightTimeOut(PowerType);
        }

        /// <summary>
        /// cpu is forwarded as a raw int. The CPU enums give conflicting meanings to the same
        /// number, and nothing here picks one: 0 is CLOCK_624MHz in SKY_CPUTYPE but CLOCK_208MHz in
        /// ORANGE_CPUTYPE.
        /// </summary>
        public bool SetCpuClock(int cpu)
        {
            return SYSTEM_SetCpuClock(cpu);
        }

        public int GetCpuClock(out IntPtr getclock)
        {
            return SYSTEM_GetCpuClock(out getclock);
        }

        public bool SetWlan(bool bOn)
        {
            return SYSTEM_SetWlan(bOn);
        }

        public bool GetWlan()
        {
            return SYSTEM_GetWlan();
        }

        public bool SetBluetooth(bool bOn)
        {
            return SYSTEM_SetBluetooth(bOn);
        }

        public bool GetBluetooth()
        {
            return SYSTEM_GetBluetooth();
        }


        public bool GetBatteryState()
        {
            return SYSTEM_GetBatteryState();
        }

        public int GetBatteryLifePercent()
        {
            return SYSTEM_GetBatteryLifePercent();
        }

        /// <summary>
        /// The native success flag is not checked. The string returned is whatever the buffer holds
        /// after the call, which is empty if nothing was written.
        /// </summary>
        public string GetSerialNumber()
        {
            string szReturn;
            StringBuilder szBuffer = new StringBuilder(MAX_PATH);
            SYSTEM_GetSerialNumber(szBuffer);
            szReturn = szBuffer.ToString();
            return szReturn;
        }

        /// <summary>
        /// Follows the same buffer pattern as GetSerialNumber, with the native result likewise
        /// unchecked.
        /// </summary>
        public string GetGuid()
        {
            string szReturn;
            StringBuilder szBuffer = new StringBuilder(MAX_PATH);
            SYSTEM_GetGUID(szBuffer);
            szReturn = szBuffer.ToString();
            return szReturn;
        }

        public bool GetGSensorValue(out GSensor_PARAMS pGSensor_PARAMS)
        {
            return SYSTEM_GetGSensorValue(out pGSensor_PARAMS);
        }

        public bool SetGSensorValue(ref GSensor_PARAMS pGSensor_PARAMS)
        {
            return SYSTEM_SetGSensorValue(ref pGSensor_PARAMS);
        }


        /// <summary>
        /// Also stores the text in m_strVersion, replacing anything GetVersionInfo left there.
        /// </summary>
        public string GetOSVersionInfo()
        {
            StringBuilder szReturn = new StringBuilder(MAX_PATH);
            
            SYSTEM_GetOSVersionInfo(szReturn);

            m_strVersion = szReturn.ToString();

            return m_strVersion;
        }

        /// <summary>
        /// The cast has no range check, so an integer with no MODEL_TYPE member still becomes a
        /// MODEL_TYPE. In the volume methods such a value simply fails the DEVICE_M3BLACK test, so
        /// levels pass through unmirrored.
        /// </summary>
        public MODEL_TYPE GetDeviceInfo()
        {
            return (MODEL_TYPE)SYSTEM_GetDeviceInfo();
        }
        
        /// <summary>
        /// Combines the native version text with SYSTEMNET_VERSION and keeps the result in
        /// m_strVersion, overwriting what GetOSVersionInfo stored.
        /// </summary>
        public string GetVersionInfo()
        {
            StringBuilder szVersion = new StringBuilder(MAX_PATH);

            SYSTEM_GetVersionInfo(szVersion);

            m_strVersion = szVersion.ToString();

            m_strVersion += SYSTEMNET_VERSION;

            return m_strVersion;
        }

        /// <summary>
        /// The result comes only from SYSTEM_GetScannerType, cast to SCANNER_TYPE.
        /// </summary>
        public SCANNER_TYPE GetScannerType()
        {
            int nScannerType = 100;

            StringBuilder szScannerType = new StringBuilder(MAX_PATH);
            nScannerType = SYSTEM_GetScannerType();

            return (SCANNER_TYPE)nScannerType;
        }

        #endregion
    }
}
