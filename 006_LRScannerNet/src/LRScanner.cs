/*
 * Wraps the native LRScanner.dll exports in a managed class, so callers drive the scanner through
 * plain C# methods that return the native success flags unchanged. The constructor creates an
 * LRScannerMessageWindow tied to this instance. When that window gets a WM_SCAN_DATA message it
 * calls OnScanDataMsg, which pulls the bar type and data from the native library and raises
 * LRScannerDataEvent. RegHotKey points the trigger key's hotkey messages at the same window, whose
 * WndProc starts and cancels reads based on the shared public flags m_bSyncMode and
 * m_bContinueMode. The per-symbology Set/Get pairs copy fixed-layout structs to and from the
 * native side.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace LRScannerNet
{
    public class LRScanner
    {
        /// <summary>
        /// Appended to the native version text in GetVersionInfo; the leading carriage return and
        /// line feed put the NetDLL version on its own line.
        /// </summary>
        private const string LRSCANNERNET_VERSION = "\r\nNetDLL : 1.0.1 (20141106)";

        //LRScanner.dll의 Export function을 사용하기 위해 import.
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_Open();
        
        /// <summary>
        /// Each import uses default P/Invoke marshalling: a bool return is read as a 4-byte Win32
        /// BOOL, where any nonzero value becomes true.
        /// </summary>
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_Close();

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_Read();

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_ReadCancel();

        /// <summary>
        /// The native side writes into the caller's StringBuilders, so their capacity must already
        /// cover the longest text expected; OnScanDataMsg uses 8192 characters for data and 256 for
        /// type.
        /// </summary>
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetScanData(StringBuilder pszBarType, StringBuilder pszBarData);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetVersionInfo(StringBuilder pszVersion);

        /// <summary>
        /// The native integer result is marshalled straight into SCAN_DEVICE_TYPE, so a value that
        /// no member names still comes through as an unnamed enum value.
        /// </summary>
        [DllImport("LRScanner.dll")]
        private static extern SCAN_DEVICE_TYPE LRSCAN_GetDeviceType();

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetSymbologyAll();

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetSymbologyDefault();
        
        /// <summary>
        /// Passing the struct by ref hands the native side a pointer to it, so DECODER's field
        /// order and its 4-byte bool fields must match the native layout exactly.
        /// </summary>
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetSymbology(ref DECODER pSym);

        /// <summary>
        /// With out, the native call fills the whole struct; the caller's earlier contents are not
        /// sent in.
        /// </summary>
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetSymbology(out DECODER pSym);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetOption(ref DECODER_PARAMS pOption);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetOption(out DECODER_PARAMS pOption);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetCODABAR(ref CODABAR_PARAMS pCodabar);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetCODABAR(out CODABAR_PARAMS pCodabar);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetCODABLOCK(ref CODABLOCK_PARAMS pCodablock);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetCODABLOCK(out CODABLOCK_PARAMS pCodablock);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetCODE11(ref CODE11_PARAMS pCode11);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetCODE11(out CODE11_PARAMS pCode11);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetCODE39(ref CODE39_PARAMS pCode39);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetCODE39(out CODE39_PARAMS pCode39);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetCODE128(ref CODE128_PARAMS pCode128);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetCODE128(out CODE128_PARAMS pCode128);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetUPCA(ref UPCA_PARAMS pUpca);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetUPCA(out UPCA_PARAMS pUpca);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetUPCE(ref UPCE_PARAMS pUpce);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetUPCE(out UPCE_PARAMS pUpce);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetEAN8(ref EAN8_PARAMS pEan8);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetEAN8(out EAN8_PARAMS pEan8);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetEAN13(ref EAN13_PARAMS pEan13);
      
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetEAN13(out EAN13_PARAMS pEan13);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetGS1COMPOSITE(ref GS1COMPOSITE_PARAMS pGs1Composite);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetGS1COMPOSITE(out GS1COMPOSITE_PARAMS pGs1Composite);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetGS1DATABAR(ref GS1DATABAR_PARAMS pGs1Databar);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetGS1DATABAR(out GS1DATABAR_PARAMS pGs1Databar);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetINT25(ref INT25_PARAMS pInt25);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetINT25(out INT25_PARAMS pInt25);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetMSI(ref MSI_PARAMS pMsi);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetMSI(out MSI_PARAMS pMsi);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetPLESSEY(ref PLESSEY_PARAMS pPlessey);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetPLESSEY(out PLESSEY_PARAMS pPlessey);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetPOSTNET(ref POSTNET_PARAMS pPostNet);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetPOSTNET(out POSTNET_PARAMS pPostNet);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetSTANDARD2OF5(ref STANDARD2OF5_PARAMS pStandard2of5);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetSTANDARD2OF5(out STANDARD2OF5_PARAMS pStandard2of5);

        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_SetTELEPEN(ref TELEPEN_PARAMS pTelepen);
        
        [DllImport("LRScanner.dll")]
        private static extern bool LRSCAN_GetTELEPEN(out TELEPEN_PARAMS pTelepen);

        //Hot Key를 자유롭게 사용을 위해 coredll.dll, winbase.h에 Export 되있는 RegisterHotKey(), UnregisterHotKey()를 import한다.
        [DllImport("coredll.dll")]
        private static extern UInt32 RegisterHotKey(IntPtr hWnd, int id, UInt32 fsModifiers, UInt32 vk);

        /// <summary>
        /// Like RegisterHotKey, this returns nonzero on success, which UnRegHotKey tests.
        /// </summary>
        [DllImport("coredll.dll")]
        private static extern UInt32 UnregisterHotKey(IntPtr hWnd, int id);

        //Asynchronous Mode일때 발생하는 Event의 핸들러를 설정
        public event LRScannerDataDelegate LRScannerDataEvent;

        //bool값을 반환하는 함수로 호출을 성공하면 true(1)을 반환, 실패하면 false(0)를 반환
        public bool Open()
        {
            // The native result is passed through with no managed state changed, so a failed Open
            // leaves nothing to undo here.
            return LRSCAN_Open();
        }

        public bool Close()
        {
            return LRSCAN_Close();
        }

        public bool Read()
        {
            return LRSCAN_Read();
        }

        public bool ReadCancel()
        {
            return LRSCAN_ReadCancel();
        }

        /// <summary>
        /// The caller owns both buffers and must size them before the call, because the native code
        /// cannot grow them.
        /// </summary>
        public bool GetScanData(StringBuilder szBarType, StringBuilder szBarData)
        {
            return LRSCAN_GetScanData(szBarType, szBarData);
        }

        public SCAN_DEVICE_TYPE GetDeviceType()
        {  
            return LRSCAN_GetDeviceType();
        }

        /// <summary>
        /// Created once in the constructor and never replaced; its Hwnd is the target of every
        /// hotkey registration, and it calls back into this instance for scan data and trigger
        /// handling.
        /// </summary>
        private LRScannerMessageWindow msgWinCall;

        /// <summary>
        /// RegHotKey sets this only when registration succeeds, and UnRegHotKey clears it. The
        /// message window reads it on trigger release: when it is true, releasing the trigger does
        /// not cancel the read.
        /// </summary>
        public bool m_bSyncMode;

        /// <summary>
        /// Nothing in this class sets this flag; callers set it. When it is true, the message
        /// window treats each trigger press as a toggle, with the first press calling Read and the
        /// next calling ReadCancel.
        /// </summary>
        public bool m_bContinueMode;
    
        /// <summary>
        /// Holds the last string built by GetVersionInfo; it stays null until that method is
        /// called.
        /// </summary>
        public string m_strVersion;
             
        public string GetVersionInfo()
        {
            // The native call writes into this builder, so its capacity is the most version text
            // it can hold.
            StringBuilder OUT_szVersion = new StringBuilder(2711);
            // The boolean result is not checked, so the managed suffix is appended whatever the
            // native call returns.
            LRSCAN_GetVersionInfo(OUT_szVersion);
            // If the native text is "X", the result is "X", a line break, then the NetDLL line.
            this.m_strVersion = OUT_szVersion.ToString() + LRSCANNERNET_VERSION;
            return this.m_strVersion;
        }

        //Set all symbology
        public bool SetSymbologyAll()
        {
            return LRSCAN_SetSymbologyAll();
        }

        //Set All symbology to default
        public bool SetSymbologyDefault()
        {
            return LRSCAN_SetSymbologyDefault();
        }
        
        /// <summary>
        /// Each Set/Get pair forwards its struct by reference; a Get overwrites the caller's
        /// variable entirely with the values the native side holds.
        /// </summary>
        public bool SetSymbology(ref DECODER pSym)
        {
            return LRSCAN_SetSymbology(ref pSym);
        }
        public bool GetSymbology(out DECODER pSym)
        {
            return LRSCAN_GetSymbology(out pSym);
        }
        public bool SetOption(ref DECODER_PARAMS pOption)
        {
            return LRSCAN_SetOption(ref pOption);
        }
        public bool GetOption(out DECODER_PARAMS pOption)
        {
            return LRSCAN_GetOption(out pOption);
        }
        public bool SetCODABAR(ref CODABAR_PARAMS pCodabar)
        {
            return LRSCAN_SetCODABAR(ref pCodabar);
        }
        public bool GetCODABAR(out CODABAR_PARAMS pCodabar)
        {
            return LRSCAN_GetCODABAR(out pCodabar);
        }
        public bool SetCODABLOCK(ref CODABLOCK_PARAMS pCodablock)
        {
            return LRSCAN_SetCODABLOCK(ref pCodablock);
        }
        public bool GetCODABLOCK(out CODABLOCK_PARAMS pCodablock)
        {
            return LRSCAN_GetCODABLOCK(out pCodablock);
        }
        public bool SetCODE11(ref CODE11_PARAMS pCode11)
        {
            return LRSCAN_SetCODE11(ref pCode11);
        }
        public bool GetCODE11(out CODE11_PARAMS pCode11)
        {
            return LRSCAN_GetCODE11(out pCode11);
        }
        public bool SetCODE39(ref CODE39_PARAMS pCode39)
        {
            return LRSCAN_SetCODE39(ref pCode39);
        }
        public bool GetCODE39(out CODE39_PARAMS pCode39)
        {
            return LRSCAN_GetCODE39(out pCode39);
        }
        public bool SetCODE128(ref CODE128_PARAMS pCode128)
        {
            return LRSCAN_SetCODE128(ref pCode128);
        }
        public bool GetCODE128(out CODE128_PARAMS pCode128)
        {
            return LRSCAN_GetCODE128(out pCode128);
        }
        public bool SetUPCA(ref UPCA_PARAMS pUpca)
        {
            return LRSCAN_SetUPCA(ref pUpca);
        }
        public bool GetUPCA(out UPCA_PARAMS pUpca)
        {
            return LRSCAN_GetUPCA(out pUpca);
        }
        public bool SetUPCE(ref UPCE_PARAMS pUpce)
        {
            return LRSCAN_SetUPCE(ref pUpce);
        }
        public bool GetUPCE(out UPCE_PARAMS pUpce)
        {
            return LRSCAN_GetUPCE(out pUpce);
        }
        public bool SetEAN8(ref EAN8_PARAMS pEan8)
        {
            return LRSCAN_SetEAN8(ref pEan8);
        }
        public bool GetEAN8(out EAN8_PARAMS pEan8)
        {
            return LRSCAN_GetEAN8(out pEan8);
        }
        public bool SetEAN13(ref EAN13_PARAMS pEan13)
        {
            return LRSCAN_SetEAN13(ref pEan13);
        }
        public bool GetEAN13(out EAN13_PARAMS pEan13)
        {
            return LRSCAN_GetEAN13(out pEan13);
        }
        public bool SetGS1COMPOSITE(ref GS1COMPOSITE_PARAMS pGs1Composite)
        {
            return LRSCAN_SetGS1COMPOSITE(ref pGs1Composite);
        }
        public bool GetGS1COMPOSITE(out GS1COMPOSITE_PARAMS pGs1Composite)
        {
            return LRSCAN_GetGS1COMPOSITE(out pGs1Composite);
        }
        public bool SetGS1DATABAR(ref GS1DATABAR_PARAMS pGs1Databar)
        {
            return LRSCAN_SetGS1DATABAR(ref pGs1Databar);
        }
        public bool GetGS1DATABAR(out GS1DATABAR_PARAMS pGs1Databar)
        {
            return LRSCAN_GetGS1DATABAR(out pGs1Databar);
        }
        public bool SetINT25(ref INT25_PARAMS pInt25)
        {
            return LRSCAN_SetINT25(ref pInt25);
        }
        public bool GetINT25(out INT25_PARAMS pInt25)
        {
            return LRSCAN_GetINT25(out pInt25);
        }
        public bool SetMSI(ref MSI_PARAMS pMsi)
        {
            return LRSCAN_SetMSI(ref pMsi);
        }
        public bool GetMSI(out MSI_PARAMS pMsi)
        {
            return LRSCAN_GetMSI(out pMsi);
        }
        public bool SetPLESSEY(ref PLESSEY_PARAMS pPlessey)
        {
            return LRSCAN_SetPLESSEY(ref pPlessey);
        }
        public bool GetPLESSEY(out PLESSEY_PARAMS pPlessey)
        {
            return LRSCAN_GetPLESSEY(out pPlessey);
        }
        public bool SetPOSTNET(ref POSTNET_PARAMS pPostNet)
        {
            return LRSCAN_SetPOSTNET(ref pPostNet);
        }
        public bool GetPOSTNET(out POSTNET_PARAMS pPostNet)
        {
            return LRSCAN_GetPOSTNET(out pPostNet);
        }
        public bool SetSTANDARD2OF5(ref STANDARD2OF5_PARAMS pStandard2of5)
        {
            return LRSCAN_SetSTANDARD2OF5(ref pStandard2of5);
        }
        public bool GetSTANDARD2OF5(out STANDARD2OF5_PARAMS pStandard2of5)
        {
            return LRSCAN_GetSTANDARD2OF5(out pStandard2of5);
        }
        public bool SetTELEPEN(ref TELEPEN_PARAMS pTelepen)
        {
            return LRSCAN_SetTELEPEN(ref pTelepen);
        }
        public bool GetTELEPEN(out TELEPEN_PARAMS pTelepen)
        {
            return LRSCAN_GetTELEPEN(out pTelepen);
        }
        
        //Message Window의 WndProc에서 msg.Msg가 WM_SCAN_DATA인 경우 LRScanner 클래스 인스턴스 멤버의 OnScanDataMsg 함수가 호출된다.
        //스캔 데이터는 szBarData, 스캔타입은 szBarType에 저장된다.
        public void OnScanDataMsg()
        {
            // These capacities cap how many characters the native call can return: up to 8192 for
            // bar data and 256 for bar type.
            StringBuilder szBarData = new StringBuilder(8192);
            StringBuilder szBarType = new StringBuilder(256);
        
            // The result is ignored, so the event below is raised with whatever the builders hold
            // after the call.
            LRSCAN_GetScanData(szBarType, szBarData);
        
            // The constructor takes data first and type second, the reverse of the native call's
            // argument order.
            LRScannerDataArgs args = new LRScannerDataArgs(szBarData.ToString(), szBarType.ToString());

            //LRScannerDataEvent가 null이 아닌경우 args를 Data로 하는 이벤트 발생
            if(LRScannerDataEvent != null)
            {
                // This runs synchronously inside the message window's WndProc, so a slow handler
                // holds up later scan and hotkey messages on that window.
                LRScannerDataEvent(this, args);
            }
        }

        //RegHotKey() 함수는 trigger 버튼의 이벤트를 등록,변경하기 위한 RegisterHotKey(),UnregisterHotKey()의 완전한 사용을 위해 LRScanner.dll 이 아닌 .net 에서 import한 RegisterHotKey() 함수를 사용한다.
        public bool RegHotKey(int id, UInt32 vk, bool SyncMode)
        {
            // Trigger key event setup
            // After trigger down / after up : Event id 0, 0x1000(4096)
            if (RegisterHotKey(msgWinCall.Hwnd, id, 0x1000, vk) != 0)
            {
                // Sync mode is recorded only on success; a failed registration keeps the earlier
                // value. Messages for this id go to msgWinCall, where an LParam low word of 0
                // means press and 4096 means release.
                m_bSyncMode = SyncMode;
                // With the key-up modifier, one registration delivers both the press and the
                // release messages that the message window pairs through its key flag.
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// On success this clears m_bSyncMode whatever id is passed, so when several ids are
        /// registered, removing one also resets the mode shared by the others.
        /// </summary>
        public bool UnRegHotKey(int id)
        {
            // UnregisterHotKey returns nonzero on success; on failure the sync flag is left as it
            // was.
            if (UnregisterHotKey(msgWinCall.Hwnd, id) != 0)
            {
                m_bSyncMode = false;
                return true;
            }
            else
                return false;
        }

        //생성자를 이용하여 MessageWindow의 핸들러를 생성, 해당 핸들러를 이용하여 window message를 받을 준비를 함.
        public LRScanner()
        {
            // The window is built before any other member can run, so msgWinCall.Hwnd is available
            // to RegHotKey and UnRegHotKey and scan messages can be routed back to this instance.
            msgWinCall = new LRScannerMessageWindow(this);
        }
    }
}
