/*
 * Lets managed code read and change the device's barcode scanner settings by passing each public
 * method straight to the matching Scanner.dll export through P/Invoke. One flag struct, DECODER,
 * switches symbologies on and off, and each symbology has its own options struct. Each group has a
 * Set that takes its struct by ref and a Get that fills it through out. The wrappers add no
 * checks, locking or caching, so a call's effect and any failure come only from the native
 * library.
 */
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

        /// <summary>
        /// Like every bool return in this class, the result is marshaled by default as a 4-byte
        /// Win32 BOOL, so any nonzero native value reads as true.
        /// </summary>
        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbologyAll();

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbologyDefault();

        /// <summary>
        /// ref marshals the whole struct into the native call, so every field is sent, not only the
        /// ones a caller changed.
        /// </summary>
        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetSymbology(ref DECODER pSym);

        /// <summary>
        /// With out, the caller's earlier contents are not passed in; the native side supplies the
        /// whole struct.
        /// </summary>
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

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetUPCA(ref UPCA_PARAMS pUpca);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetUPCA(out UPCA_PARAMS pUpca);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetUPCE(ref UPCE_PARAMS pUpce);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetUPCE(out UPCE_PARAMS pUpce);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetEAN13(ref EAN13_PARAMS pEan13);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetEAN13(out EAN13_PARAMS pEan13);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetEAN8(ref EAN8_PARAMS pEan8);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetEAN8(out EAN8_PARAMS pEan8);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODE128(ref CODE128_PARAMS pCode128);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODE128(out CODE128_PARAMS pCode128);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODE93(ref CODE93_PARAMS pCode93);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODE93(out CODE93_PARAMS pCode93);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODE11(ref CODE11_PARAMS pCode11);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODE11(out CODE11_PARAMS pCode11);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetCODABAR(ref CODABAR_PARAMS pCodabar);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetCODABAR(out CODABAR_PARAMS pCodabar);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetGS1(ref GS1_PARAMS pGs1);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetGS1(out GS1_PARAMS pGs1);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_SetTELEPEN(ref TELEPEN_PARAMS pTelepen);

        [DllImport("Scanner.dll")]
        private static extern bool SCAN_GetTELEPEN(out TELEPEN_PARAMS pTelepen);

        //The scan engine built into the device
        public SCAN_ENGINE_TYPE GetEngineType()
        {
            // The enum is int-based, so the native int lands in it unchanged. A value the enum
            // does not list, for example 7, still comes back as an unnamed SCAN_ENGINE_TYPE, so
            // any switch over it needs a default branch.
            return SCAN_GetEngineType();
        }

        //bool값을 반환하는 함수로 호출을 성공하면 true(1)을 반환, 실패하면 false(0)를 반환

        //Set all symbology
        public bool SetSymbologyAll()
        {
            // Takes no parameters: which symbologies change is decided inside Scanner.dll. Read
            // the result back with GetSymbology.
            return SCAN_SetSymbologyAll();
        }

        //Set All symbology to default
        public bool SetSymbologyDefault()
        {
            // This changes every symbology at once, so any struct read earlier with a Get method
            // may be out of date afterwards.
            return SCAN_SetSymbologyDefault();
        }

        /// <summary>
        /// A new DECODER has every flag false, and the whole struct is sent. To switch one
        /// symbology and keep the others, call GetSymbology first, change that one flag, then pass
        /// the same struct here.
        /// </summary>
        public bool SetSymbology(ref DECODER pSym)
        {
            return SCAN_SetSymbology(ref pSym);
        }
        /// <summary>
        /// The wrapper returns the native bool as is and never looks at the filled struct, so check
        /// the result before using pSym.
        /// </summary>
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
        /// <summary>
        /// nCDV takes 0, 1 or 2, as the MSI_PARAMS field comment lists. This method passes any
        /// other int through unchanged, and does the same with nMinLen and nMaxLen.
        /// </summary>
        public bool SetMSI(ref MSI_PARAMS pMsi)
        {
            return SCAN_SetMSI(ref pMsi);
        }
        public bool GetMSI(out MSI_PARAMS pMsi)
        {
            return SCAN_GetMSI(out pMsi);
        }
        /// <summary>
        /// The length bounds are sent exactly as set, so the caller must keep nMinLen at or below
        /// nMaxLen.
        /// </summary>
        public bool SetCODE25(ref CODE25_PARAMS pCode25)
        {
            return SCAN_SetCODE25(ref pCode25);
        }
        public bool GetCODE25(out CODE25_PARAMS pCode25)
        {
            return SCAN_GetCODE25(out pCode25);
        }
        /// <summary>
        /// nFormat is a single number from 0 to 4, per the field comment, not a set of flags, so
        /// one call selects one Code 39 form.
        /// </summary>
        public bool SetCODE39(ref CODE39_PARAMS pCode39)
        {
            return SCAN_SetCODE39(ref pCode39);
        }
        public bool GetCODE39(out CODE39_PARAMS pCode39)
        {
            return SCAN_GetCODE39(out pCode39);
        }
        /// <summary>
        /// As with every Set/Get pair here, the struct must keep the field order of
        /// ScannerStruct.cs, because a C# struct is laid out sequentially and its fields map by
        /// position onto the native struct.
        /// </summary>
        public bool SetUPCA(ref UPCA_PARAMS pUpca)
        {
            return SCAN_SetUPCA(ref pUpca);
        }
        public bool GetUPCA(out UPCA_PARAMS pUpca)
        {
            return SCAN_GetUPCA(out pUpca);
        }
        public bool SetUPCE(ref UPCE_PARAMS pUpce)
        {
            return SCAN_SetUPCE(ref pUpce);
        }
        public bool GetUPCE(out UPCE_PARAMS pUpce)
        {
            return SCAN_GetUPCE(out pUpce);
        }
        public bool SetEAN13(ref EAN13_PARAMS pEan13)
        {
            return SCAN_SetEAN13(ref pEan13);
        }
        public bool GetEAN13(out EAN13_PARAMS pEan13)
        {
            return SCAN_GetEAN13(out pEan13);
        }
        public bool SetEAN8(ref EAN8_PARAMS pEan8)
        {
            return SCAN_SetEAN8(ref pEan8);
        }
        public bool GetEAN8(out EAN8_PARAMS pEan8)
        {
            return SCAN_GetEAN8(out pEan8);
        }
        public bool SetCODE128(ref CODE128_PARAMS pCode128)
        {
            return SCAN_SetCODE128(ref pCode128);
        }
        public bool GetCODE128(out CODE128_PARAMS pCode128)
        {
            return SCAN_GetCODE128(out pCode128);
        }
        public bool SetCODE93(ref CODE93_PARAMS pCode93)
        {
            return SCAN_SetCODE93(ref pCode93);
        }
        public bool GetCODE93(out CODE93_PARAMS pCode93)
        {
            return SCAN_GetCODE93(out pCode93);
        }
        public bool SetCODE11(ref CODE11_PARAMS pCode11)
        {
            return SCAN_SetCODE11(ref pCode11);
        }
        public bool GetCODE11(out CODE11_PARAMS pCode11)
        {
            return SCAN_GetCODE11(out pCode11);
        }
        public bool SetCODABAR(ref CODABAR_PARAMS pCodabar)
        {
            return SCAN_SetCODABAR(ref pCodabar);
        }
        public bool GetCODABAR(out CODABAR_PARAMS pCodabar)
        {
            return SCAN_GetCODABAR(out pCodabar);
        }
        public bool SetGS1(ref GS1_PARAMS pGs1)
        {
            return SCAN_SetGS1(ref pGs1);
        }
        public bool GetGS1(out GS1_PARAMS pGs1)
        {
            return SCAN_GetGS1(out pGs1);
        }
        public bool SetTELEPEN(ref TELEPEN_PARAMS pTelepen)
        {
            return SCAN_SetTELEPEN(ref pTelepen);
        }
        public bool GetTELEPEN(out TELEPEN_PARAMS pTelepen)
        {
            // To add a symbology, declare its struct in ScannerStruct.cs, add a private DllImport
            // pair, and add a public pair that forwards to it, as this last pair does.
            return SCAN_GetTELEPEN(out pTelepen);
        }
    }
}
