using System;


namespace LRScannerNet
{
    /// <summary>
    /// Enable flags for each symbology, passed by reference to the native library. Field order and
    /// the bool layout must match the native struct, so fields must not be reordered, added or
    /// removed here.
    /// </summary>
    public struct DECODER
    {
        public bool bAUSPOST;           // AUSTRALIAN POST ENABLE FLAG
        public bool bAZTEC;				// AZTEC CODE ENABLE FLAG
        public bool bBPO;				// BPO ENABLE FLAG
        public bool bCANADAPOST;		// CANADIAN POST ENABLE FLAG
        public bool bCODABAR;			// CODABAR  ENABLE FLAG
        public bool bCODABLOCK;			// CODABLOCK ENABLE FLAG
        public bool bCODE11;			// CODE 11 ENABLE FLAG
        public bool bCODE39;			// CODE 39 ENABLE FLAG
        public bool bCODE93;			// CODE 93 ENABLE
        public bool bCODE128;			// CODE 128 ENABLE
        public bool bDATAMATRIX;		// DATA MATRIX ENABLE FLAG
        public bool bDUTCHPOST;			// DUTCH POST ENABLE FLAG
        public bool bUPCA;				// UPCA ENABLE FLAG
        public bool bUPCE;				// UPCE ENABLE FLAG
        public bool bEAN8;				// EAN 8 ENABLE FLAG
        public bool bEAN13;				// EAN 13 ENABLE FLAG
        public bool bGS1_COMPOSITE;		// GS1 COMPOSITE  ENABLE FLAG
        public bool bGS1_DATABAR;		// GS1 DATABAR ENABLE FLAG
        public bool bINFOMAIL;			// INFOMAIL ENABLE FLAG
        public bool bINT25;				// INT25 ENABLE FLAG
        public bool bJAPANPOST;			// JAPAN POST ENABLE FLAG
        public bool bMATRIX2OF5;		// MATRIX 2 OF 5 ENABLE FLAG
        public bool bMAXICODE;			// MAXI CODE ENABLE FLAG
        public bool bMSI;				// MSI ENABLE FLAG
        public bool bPDF417;			// PDF 417 ENABLE FLAG
        public bool bMICRO_PDF417;		// MICRO PDF 417 ENABLE FLAG
        public bool bPLANET;			// PLANET CODE ENABLE FLAG
        public bool bPLESSEY;			// PLESSEY ENABLE FLAG
        public bool bPOSTNET;			// POSTNET CODE ENABLE FLAG
        public bool bQRCODE;			// QR CODE ENABLE FLAG
        public bool bSTANDARD2OF5;		// STANDARD 2 OF 5  ENABLE FLAG
        public bool bSWEDENPOST;		// SWEDEN POST ENABLE FLAG
        public bool bTELEPEN;			// TELEPEN ENABLE FGLAG
        public bool bTLC39;             // TLC39

        /// <summary>
        /// Arguments are assigned in declaration order. A positional call must list all 34 flags in
        /// exactly this order, or the wrong symbology gets enabled.
        /// </summary>
        public DECODER(bool bAUSPOST, bool bAZTEC, bool bBPO, bool bCANADAPOST,
            bool bCODABAR, bool bCODABLOCK, bool bCODE11, bool bCODE39,
            bool bCODE93, bool bCODE128, bool bDATAMATRIX, bool bDUTCHPOST,
            bool bUPCA, bool bUPCE, bool bEAN8, bool bEAN13, bool bGS1_COMPOSITE,
            bool bGS1_DATABAR, bool bINFOMAIL, bool bINT25, bool bJAPANPOST,
            bool bMATRIX2OF5, bool bMAXICODE, bool bMSI, bool bPDF417,
            bool bMICRO_PDF417, bool bPLANET, bool bPLESSEY, bool bPOSTNET,
            bool bQRCODE, bool bSTANDARD2OF5, bool bSWEDENPOST, bool bTELEPEN,
            bool bTLC39)
        {
            this.bAUSPOST = bAUSPOST;
            this.bAZTEC = bAZTEC;
            this.bBPO = bBPO;
            this.bCANADAPOST = bCANADAPOST;
            this.bCODABAR = bCODABAR;
            this.bCODABLOCK = bCODABLOCK;
            this.bCODE11 = bCODE11;
            this.bCODE39 = bCODE39;
            this.bCODE93 = bCODE93;
            this.bCODE128 = bCODE128;
            this.bDATAMATRIX = bDATAMATRIX;
            this.bDUTCHPOST = bDUTCHPOST;
            this.bUPCA = bUPCA;
            this.bUPCE = bUPCE;
            this.bEAN8 = bEAN8;
            this.bEAN13 = bEAN13;
            this.bGS1_COMPOSITE = bGS1_COMPOSITE;
            this.bGS1_DATABAR = bGS1_DATABAR;
            this.bINFOMAIL = bINFOMAIL;
            this.bINT25 = bINT25;
            this.bJAPANPOST = bJAPANPOST;
            this.bMATRIX2OF5 = bMATRIX2OF5;
            this.bMAXICODE = bMAXICODE;
            this.bMSI = bMSI;
            this.bPDF417 = bPDF417;
            this.bMICRO_PDF417 = bMICRO_PDF417;
            this.bPLANET = bPLANET;
            this.bPLESSEY = bPLESSEY;
            this.bPOSTNET = bPOSTNET;
            this.bQRCODE = bQRCODE;
            this.bSTANDARD2OF5 = bSTANDARD2OF5;
            this.bSWEDENPOST = bSWEDENPOST;
            this.bTELEPEN = bTELEPEN;
            this.bTLC39 = bTLC39;
        }
    };

    /// <summary>
    /// General decoder options exchanged with the native library. Field order and types must match
    /// the native struct.
    /// </summary>
    public struct DECODER_PARAMS
    {
        /// <summary>
        /// Read by the native library. The trigger handling in the message window uses
        /// LRScanner.m_bContinueMode instead, so the two must be kept in step by the caller.
        /// </summary>
        public bool bContinueMode;       // Continuous Mode On/Off
        public bool bXmitAimID;          // AIM ID On/Off
        public bool bVibrate;            // Vibrate On/Off
        public bool b1DDecodeMode;		// ONED_DECODE_MODE_FAST (FALSE) / SLOW TRUE
        public bool bCenterDecode;		// CENTER_DECODE_TRUE / FALSE
        /// <summary>
        /// The range is defined by the native library. No check is done here.
        /// </summary>
        public int nSound;               // Beep Volume
        /// <summary>
        /// The unit and range are defined by the native library. No check is done here.
        /// </summary>
        public int nTimeOut;             // Beam On Duration
        /// <summary>
        /// Passed through as an int. The meaning of each value is defined by the native library.
        /// </summary>
        public int nSecurityLevel;       // Level of Scanning for Data( NO/LOW/MEDIUM/HIGH)

        /// <summary>
        /// Arguments map one to one onto the fields in declaration order.
        /// </summary>
        public DECODER_PARAMS(bool bContinueMode, bool bXmitAimID, bool bVibrate,
            bool b1DDecodeMode, bool bCenterDecode, int nSound, int nTimeOut,
            int nSecurityLevel)
        {
            this.bContinueMode = bContinueMode;
            this.bXmitAimID = bXmitAimID;
            this.bVibrate = bVibrate;
            this.b1DDecodeMode = b1DDecodeMode;
            this.bCenterDecode = bCenterDecode;
            this.nSound = nSound;
            this.nTimeOut = nTimeOut;
            this.nSecurityLevel = nSecurityLevel;
        }
    };

    /// <summary>
    /// Codabar settings passed to LRSCAN_SetCODABAR/GetCODABAR. The layout must match the native
    /// struct.
    /// </summary>
    public struct CODABAR_PARAMS
    {
        public bool bEnable;          // enable Codabar
        public bool bXSS;             // enable if this is a Codabar ABCD
        public bool bCDV;             // enable Codabar check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public CODABAR_PARAMS(bool bEnable, bool bXSS, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bXSS = bXSS;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// Codablock settings for LRSCAN_SetCODABLOCK/GetCODABLOCK. The layout must match the native
    /// struct.
    /// </summary>
    public struct CODABLOCK_PARAMS
    {
        public bool bEnable;          // enable Codablock
        public bool bCodaBlock_F;     // CODABLOCK_F on/off
        public CODABLOCK_PARAMS(bool bEnable, bool bCodaBlock_F)
        {
            this.bEnable = bEnable;
            this.bCodaBlock_F = bCodaBlock_F;
        }
    };

    /// <summary>
    /// Code 11 settings for LRSCAN_SetCODE11/GetCODE11. The layout must match the native struct.
    /// </summary>
    public struct CODE11_PARAMS
    {
        public bool bEnable;          // enable Code 11
        public bool bCDV;             // enable Code 11 check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public CODE11_PARAMS(bool bEnable, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// Code 39 settings for LRSCAN_SetCODE39/GetCODE39. The layout must match the native struct.
    /// </summary>
    public struct CODE39_PARAMS
    {
        public bool bEnable;          // enable Code 39
        public bool bCDV;             // enable Code 39 check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public bool bFullASCII;       // enable if this is a Full ASCII Code 39 label
        public CODE39_PARAMS(bool bEnable, bool bCDV, bool bXCD, bool bFullASCII)
        {
            this.bEnable = bEnable;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
            this.bFullASCII = bFullASCII;
        }
    };

    /// <summary>
    /// Code 128 settings for LRSCAN_SetCODE128/GetCODE128. The layout must match the native struct.
    /// </summary>
    public struct CODE128_PARAMS
    {
        public bool bEnable;          // enable Code 128
        public bool bGs1_128;         // enable if this is a gs1 128 label
        public bool bIsbt128;         // enable if this is a isbt label
        public CODE128_PARAMS(bool bEnable, bool bGs1_128, bool bIsbt128)
        {
            this.bEnable = bEnable;
            this.bGs1_128 = bGs1_128;
            this.bIsbt128 = bIsbt128;
        }
    };

    /// <summary>
    /// UPC-A settings for LRSCAN_SetUPCA/GetUPCA. The layout must match the native struct.
    /// </summary>
    public struct UPCA_PARAMS
    {
        public bool bEnable;          // enable UPC-A
        public bool bXNum;            // enable transmission of the number system
        public bool bXCD;             // enable transmission of the check digit
        public bool bAddOn;           // Addon(2digit/5digit) on/off
        public bool bUPCA_AS_EAN13;	  // convert UPCA to EAN
        public UPCA_PARAMS(bool bEnable, bool bXNum, bool bXCD, bool bAddOn, bool bUPCA_AS_EAN13)
        {
            this.bEnable = bEnable;
            this.bXNum = bXNum;
            this.bXCD = bXCD;
            this.bAddOn = bAddOn;
            this.bUPCA_AS_EAN13 = bUPCA_AS_EAN13;
        }
    };

    /// <summary>
    /// UPC-E settings for LRSCAN_SetUPCE/GetUPCE. The layout must match the native struct.
    /// </summary>
    public struct UPCE_PARAMS
    {
        public bool bEnable;          // enable UPC-E
        public bool bXNum;            // enable transmission of the number system
        public bool bXCD;             // enable transmission of the check digit
        public bool bUPCE_AS_UPCA;    // convert UPCE to UPCA
        public UPCE_PARAMS(bool bEnable, bool bXNum, bool bXCD, bool bUPCE_AS_UPCA)
        {
            this.bEnable = bEnable;
            this.bXNum = bXNum;
            this.bXCD = bXCD;
            this.bUPCE_AS_UPCA = bUPCE_AS_UPCA;
        }
    };

    /// <summary>
    /// EAN-8 settings for LRSCAN_SetEAN8/GetEAN8. The layout must match the native struct.
    /// </summary>
    public struct EAN8_PARAMS
    {
        public bool bEnable;          // enable EAN-8
        public bool bXCD;             // enable transmission of the check digit
        public bool bEAN8_AS_EAN13;   // convert EAN 8 to EAN 13

        public EAN8_PARAMS(bool bEnable, bool bXCD, bool bEAN8_AS_EAN13)
        {
            this.bEnable = bEnable;
            this.bXCD = bXCD;
            this.bEAN8_AS_EAN13 = bEAN8_AS_EAN13;
        }
    };

    /// <summary>
    /// EAN-13 settings for LRSCAN_SetEAN13/GetEAN13. The layout must match the native struct.
    /// </summary>
    public struct EAN13_PARAMS
    {
        public bool bEnable;          // enable EAN-13
        public bool bXCD;             // enable transmission of the check digit
        public bool bAddOn;           // enable add-on
        public bool bISxN;            // enable ISBN , ISMN, ISSN mode
        public EAN13_PARAMS(bool bEnable, bool bXCD, bool bAddOn, bool bISxN)
        {
            this.bEnable = bEnable;
            this.bXCD = bXCD;
            this.bAddOn = bAddOn;
            this.bISxN = bISxN;
        }
    };

    /// <summary>
    /// GS1 Composite settings for LRSCAN_SetGS1COMPOSITE/GetGS1COMPOSITE. The layout must match the
    /// native struct.
    /// </summary>
    public struct GS1COMPOSITE_PARAMS
    {
        public bool bEnable;          // enable GS1 Composite
        public bool bCC_C;            // enable Companion code
        public GS1COMPOSITE_PARAMS(bool bEnable, bool bCC_C)
        {
            this.bEnable = bEnable;
            this.bCC_C = bCC_C;
        }
    };

    /// <summary>
    /// GS1 DataBar settings for LRSCAN_SetGS1DATABAR/GetGS1DATABAR. The layout must match the
    /// native struct.
    /// </summary>
    public struct GS1DATABAR_PARAMS
    {
        public bool bEnable;          // enable GS1 Databar
        public bool bGS1LIM;          // GS1 Databar Limited 
        public bool bGS1EXP;          // GS1 Databar Extended
        public GS1DATABAR_PARAMS(bool bEnable, bool bGS1LIM, bool bGS1EXP)
        {
            this.bEnable = bEnable;
            this.bGS1LIM = bGS1LIM;
            this.bGS1EXP = bGS1EXP;
        }
    };

    /// <summary>
    /// Interleaved 2 of 5 settings for LRSCAN_SetINT25/GetINT25. The layout must match the native
    /// struct.
    /// </summary>
    public struct INT25_PARAMS
    {
        public bool bEnable;          // enable Interleaved 2 of 5
        public bool bCDV;             // enable Interleaved 2 of 5 check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public INT25_PARAMS(bool bEnable, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// MSI settings for LRSCAN_SetMSI/GetMSI. The layout must match the native struct.
    /// </summary>
    public struct MSI_PARAMS
    {
        public bool bEnable;          // enable MSI
        public bool bCDV;             // enable MSI check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public MSI_PARAMS(bool bEnable, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// Plessey settings for LRSCAN_SetPLESSEY/GetPLESSEY. The layout must match the native struct.
    /// </summary>
    public struct PLESSEY_PARAMS
    {
        public bool bEnable;          // enable Plessey
        public bool bXSS;             // enable if this is a Plessey ABCD
        public bool bCDV;             // enable Check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public PLESSEY_PARAMS(bool bEnable, bool bXSS, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bXSS = bXSS;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// POSTNET settings for LRSCAN_SetPOSTNET/GetPOSTNET. The layout must match the native struct.
    /// </summary>
    public struct POSTNET_PARAMS
    {
        public bool bEnable;          // enable POSTNET
        public bool bXCD;             // enable transmission of the check digit
        public POSTNET_PARAMS(bool bEnable, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// Standard 2 of 5 settings for LRSCAN_SetSTANDARD2OF5/GetSTANDARD2OF5. The layout must match
    /// the native struct.
    /// </summary>
    public struct STANDARD2OF5_PARAMS
    {
        public bool bEnable;          // enable Standard 2 of 5
        public bool bCDV;             // enable Standard 2 of 5 check digit verification
        public bool bXCD;             // enable transmission of the check digit
        public STANDARD2OF5_PARAMS(bool bEnable, bool bCDV, bool bXCD)
        {
            this.bEnable = bEnable;
            this.bCDV = bCDV;
            this.bXCD = bXCD;
        }
    };

    /// <summary>
    /// Telepen settings for LRSCAN_SetTELEPEN/GetTELEPEN. The layout must match the native struct.
    /// </summary>
    public struct TELEPEN_PARAMS
    {
        public bool bEnable;          // enable TELEPEN
        public bool bNumeric;         // enable NUMERIC the sequence should be numeric
        public TELEPEN_PARAMS(bool bEnable, bool bNumeric)
        {
            this.bEnable = bEnable;
            this.bNumeric = bNumeric;
        }
    };

    /// <summary>
    /// Read-only payload of LRScannerDataEvent. Both strings are fixed when it is constructed.
    /// </summary>
    public class LRScannerDataArgs : EventArgs
    {
        private string stScanData;
        private string stScanType;

        /// <summary>
        /// Stores exactly what it is given. OnScanDataMsg always passes non-null strings, which may
        /// be empty if the native call filled nothing.
        /// </summary>
        public LRScannerDataArgs(string stScanData, string stScanType)
        {
            this.stScanData = stScanData;
            this.stScanType = stScanType;
        }

        public string ScanData { get { return this.stScanData; } }
        public string ScanType { get { return this.stScanType; } }
    }
}
