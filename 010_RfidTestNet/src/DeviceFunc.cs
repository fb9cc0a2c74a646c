using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RfidTestNet
{
    /// <summary>
    /// Platform test shared by every form: the menus are removed on a plain CE device.
    /// </summary>
    public static class DeviceFunc
    {
        [DllImport("coredll.dll", EntryPoint = "SystemParametersInfo")]
        private static extern bool SystemParametersInfo(uint uiAction, uint uiParam, StringBuilder pvParam, bool fWinIni);

        /// <summary>False on PocketPC and SmartPhone platforms, true otherwise</summary>
        public static bool IsCEDevice()
        {
            StringBuilder platformType = new StringBuilder(256);
            // Action 257 asks for the platform type string.
            SystemParametersInfo(257, 255, platformType, false);
            if (platformType.ToString().Trim() == "PocketPC" || platformType.ToString().Trim() == "SmartPhone")
            {
                return false;
            }
            return true;
        }
    }
}
