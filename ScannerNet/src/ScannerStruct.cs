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

    /// <summary>
    /// UPC-A settings for SCAN_SetUPCA/GetUPCA. The layout must match the native struct.
    /// </summary>
    public struct UPCA_PARAMS
    {
        public bool bEnable;          // enable UPC-A
        public bool bXNum;            // enable transmission of the number system
        public bool bXCD;             // enable transmission of the check digit
        public bool bAddOn;           // Addon(2digit/5digit) on/off
        public bool bUPCA_AS_EAN13;   // convert UPCA to EAN
    };

    /// <summary>
    /// UPC-E settings for SCAN_SetUPCE/GetUPCE. The layout must match the native struct.
    /// </summary>
    public struct UPCE_PARAMS
    {
        public bool bEnable;          // enable UPC-E
        public bool bXNum;            // enable transmission of the number system
        public bool bXCD;             // enable transmission of the check digit
        public bool bUPCE_AS_UPCA;    // convert UPCE to UPCA
    };

    /// <summary>
    /// EAN-13 settings for SCAN_SetEAN13/GetEAN13. The layout must match the native struct.
    /// </summary>
    public struct EAN13_PARAMS
    {
        public bool bEnable;          // enable EAN-13
        public bool bXCD;             // enable transmission of the check digit
        public bool bAddOn;           // enable add-on
        public bool bISxN;            // enable ISBN , ISMN, ISSN mode
    };

    /// <summary>
    /// EAN-8 settings for SCAN_SetEAN8/GetEAN8. The layout must match the native struct.
    /// </summary>
    public struct EAN8_PARAMS
    {
        public bool bEnable;          // enable EAN-8
        public bool bXCD;             // enable transmission of the check digit
        public bool bEAN8_AS_EAN13;   // convert EAN 8 to EAN 13
    };

    /// <summary>
    /// Code 128 settings for SCAN_SetCODE128/GetCODE128. The layout must match the native struct.
    /// </summary>
    public struct CODE128_PARAMS
    {
        public bool bEnable;          // enable Code 128
        public bool bGs1_128;         // enable if this is a gs1 128 label
        public bool bIsbt128;         // enable if this is a isbt label
    };

    /// <summary>
    /// Code 93 settings for SCAN_SetCODE93/GetCODE93. The layout must match the native struct.
    /// </summary>
    public struct CODE93_PARAMS
    {
        public bool bEnable;          // enable Code 93
        public int nMinLen;           // minimum length
        public int nMaxLen;           // maximum length
    };

    /// <summary>
    /// Code 11 settings for SCAN_SetCODE11/GetCODE11. The layout must match the native struct.
    /// </summary>
    public struct CODE11_PARAMS
    {
        public bool bEnable;          // enable Code 11
        public bool bCDV;             // enable Code 11 check digit verification
        public bool bXCD;             // enable transmission of the check digit
    };

    /// <summary>
    /// Codabar settings for SCAN_SetCODABAR/GetCODABAR. The layout must match the native struct.
    /// </summary>
    public struct CODABAR_PARAMS
    {
        public bool bEnable;          // enable Codabar
        public bool bXSS;             // enable if this is a Codabar ABCD
        public bool bCDV;             // enable Codabar check digit verification
        public bool bXCD;             // enable transmission of the check digit
    };

    /// <summary>
    /// GS1 DataBar settings for SCAN_SetGS1/GetGS1. The layout must match the native struct.
    /// </summary>
    public struct GS1_PARAMS
    {
        public bool bEnable;          // enable GS1 Databar
        public bool bGS1LIM;          // GS1 Databar Limited
        public bool bGS1EXP;          // GS1 Databar Extended
    };

    /// <summary>
    /// Telepen settings for SCAN_SetTELEPEN/GetTELEPEN. The layout must match the native struct.
    /// </summary>
    public struct TELEPEN_PARAMS
    {
        public bool bEnable;          // enable TELEPEN
        public bool bNumeric;         // enable NUMERIC the sequence should be numeric
    };
}
