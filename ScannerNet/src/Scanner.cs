using System;
using System.Runtime.InteropServices;

namespace ScannerNet
{
    /// <summary>
    /// Wrapper over the native scanner library Scanner.dll: the engine type and the symbology
    /// settings. The native library keeps the settings; each Scanner reads and writes the same.
    /// </summary>
    public class Scanner
    {
        //Scanner.dll의 Export function을 사용하기 위해 import.
        [DllImport("Scanner.dll")]
        private static extern SCAN_ENGINE_TYPE SCAN_GetEngineType();

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbologyAll();

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbologyDefault();

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbology(ref DECODER pSym);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetSymbology(out DECODER pSym);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetKOREAPOST(ref KOREAPOST_PARAMS pKoreaPost);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetKOREAPOST(out KOREAPOST_PARAMS pKoreaPost);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetMSI(ref MSI_PARAMS pMsi);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetMSI(out MSI_PARAMS pMsi);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODE25(ref CODE25_PARAMS pCode25);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODE25(out CODE25_PARAMS pCode25);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODE39(ref CODE39_PARAMS pCode39);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODE39(out CODE39_PARAMS pCode39);

        //The scan engine built into the device
        public SCAN_ENGINE_TYPE GetEngineType()
        {
            return SCAN_GetEngineType();
        }

        //bool값을 반환하는 함수로 호출을 성공하면 true(1)을 반환, 실패하면 false(0)를 반환

        //Set all symbology
        public bool SetSymbologyAll()
        {
            return SCAN_SetSymbologyAll();
        }

        //Set All symbology to default
        public bool SetSymbologyDefault()
        {
            return SCAN_SetSymbologyDefault();
        }

        public bool SetSymbology(ref DECODER pSym)
        {
            return SCAN_SetSymbology(ref pSym);
        }
        public bool GetSymbology(out DECODER pSym)
        {
            return SCAN_GetSymbology(out pSym);
        }
        public bool SetKOREAPOST(ref KOREAPOST_PARAMS pKoreaPost)
        {
            return SCAN_SetKOREAPOST(ref pKoreaPost);
        }
        public bool GetKOREAPOST(out KOREAPOST_PARAMS pKoreaPost)
        {
            return SCAN_GetKOREAPOST(out pKoreaPost);
        }
        public bool SetMSI(ref MSI_PARAMS pMsi)
        {
            return SCAN_SetMSI(ref pMsi);
        }
        public bool GetMSI(out MSI_PARAMS pMsi)
        {
            return SCAN_GetMSI(out pMsi);
        }
        public bool SetCODE25(ref CODE25_PARAMS pCode25)
        {
            return SCAN_SetCODE25(ref pCode25);
        }
        public bool GetCODE25(out CODE25_PARAMS pCode25)
        {
            return SCAN_GetCODE25(out pCode25);
        }
        public bool SetCODE39(ref CODE39_PARAMS pCode39)
        {
            return SCAN_SetCODE39(ref pCode39);
        }
        public bool GetCODE39(out CODE39_PARAMS pCode39)
        {
            return SCAN_GetCODE39(out pCode39);
        }
    }
}
