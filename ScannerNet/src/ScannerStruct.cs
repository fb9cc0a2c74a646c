using System;


namespace ScannerNet
{
    /// <summary>
    /// Enable flags for each symbology, passed by reference to Scanner.dll. Field order and the
    /// bool layout must match the native struct.
    /// </summary>
    public struct DECODER
    {
        public bool bUPCA;              // UPCA ENABLE FLAG
        public bool bUPCE;              // UPCE ENABLE FLAG
        public bool bEAN13;             // EAN 13 ENABLE FLAG
        public bool bEAN8;              // EAN 8 ENABLE FLAG
        public bool bCODE39;            // CODE 39 ENABLE FLAG
        public bool bCODE128;           // CODE 128 ENABLE FLAG
        public bool bCODE93;            // CODE 93 ENABLE FLAG
        public bool bCODE11;            // CODE 11 ENABLE FLAG
        public bool bCODE25;            // CODE 2 OF 5 ENABLE FLAG
        public bool bCODABAR;           // CODABAR ENABLE FLAG
        public bool bKOREAPOST;         // KOREA POST ENABLE FLAG
        public bool bMSI;               // MSI ENABLE FLAG
        public bool bGS1;               // GS1 ENABLE FLAG
        public bool bTELEPEN;           // TELEPEN ENABLE FLAG
    };

    /// <summary>
    /// Korea Post settings for SCAN_SetKOREAPOST/GetKOREAPOST. The layout must match the native
    /// struct.
    /// </summary>
    public struct KOREAPOST_PARAMS
    {
        public bool bEnable;          // enable Korea Post
    };

    /// <summary>
    /// MSI settings for SCAN_SetMSI/GetMSI. The layout must match the native struct.
    /// </summary>
    public struct MSI_PARAMS
    {
        public bool bEnable;          // enable MSI
        public bool bXCD;             // enable transmission of the check digit
        public int nCDV;              // check digit verification: 0 MOD 10, 1 MOD 10/10, 2 MOD 10/11
        public int nMinLen;           // minimum length
        public int nMaxLen;           // maximum length
    };

    /// <summary>
    /// Code 2 of 5 family settings for SCAN_SetCODE25/GetCODE25. The layout must match the
    /// native struct.
    /// </summary>
    public struct CODE25_PARAMS
    {
        public bool bI2OF5;           // enable Interleaved 2 of 5
        public bool bS2OF5;           // enable Standard 2 of 5
        public bool bITF14;           // enable ITF-14
        public bool bMATRIX2OF5;      // enable Matrix 2 of 5
        public bool bCHINAPOST;       // enable China Post
        public bool bINDUSTRY;        // enable Industrial 2 of 5
        public bool bIATA;            // enable IATA 2 of 5
        public bool bCDV;             // enable check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public int nMinLen;           // minimum length
        public int nMaxLen;           // maximum length
    };

    /// <summary>
    /// Code 39 settings for SCAN_SetCODE39/GetCODE39. The layout must match the native struct.
    /// </summary>
    public struct CODE39_PARAMS
    {
        public bool bEnable;          // enable Code 39
        public bool bCDV;             // enable Code 39 check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public int nFormat;           // 0 STANDARD, 1 CODE32, 2 PZN, 3 TRIOPTIC, 4 FULL ASCII
        public int nMinLen;           // minimum length
        public int nMaxLen;           // maximum length
    };
}
