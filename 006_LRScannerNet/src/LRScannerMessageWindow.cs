using Microsoft.WindowsCE.Forms;

using System.Threading;


namespace LRScannerNet
{
    /// <summary>
    /// Hidden window that turns scanner and trigger-key window messages into calls on the owning
    /// LRScanner. WndProc runs on the thread that created the window, so Read and ReadCancel are
    /// called from that thread.
    /// </summary>
    class LRScannerMessageWindow : MessageWindow
    {
        /// <summary>
        /// Message posted when decoded data is ready. It is handled by fetching the data and
        /// raising LRScannerDataEvent.
        /// </summary>
        public const int WM_SCAN_DATA = 0x815E;

        /// <summary>
        /// Declared but never matched in WndProc, so this message falls through to the base
        /// handler.
        /// </summary>
        public const int WM_IQ_DATA = 0x817C;

        public const int WM_HOTKEY = 0x0312;

        private LRScanner container;

        /// <summary>
        /// True between a trigger-down and the matching trigger-up. It filters out repeated down
        /// messages while the key is held, so Read runs once per press.
        /// </summary>
        public bool m_bKeyFlag = false;

        //Continue Mode확인(트리거 버튼 눌림 확인)에 사용
        public bool m_bContinueFlag = false;

        /// <summary>
        /// Low word of the last WM_HOTKEY lParam. 0 means trigger down and 4096 means trigger up.
        /// Any other value is stored but ignored.
        /// </summary>
        public int m_nKeyEvent = 0;

        public LRScannerMessageWindow(LRScanner container)
        {
            this.container = container;
        }

        protected override void WndProc(ref Message msg)
        {
            switch (msg.Msg)
            {
                case WM_SCAN_DATA:
                    {
                        container.OnScanDataMsg();
                    }
                    break;
                case WM_HOTKEY:
                    {
                        // Only the low 16 bits are kept, so the virtual-key code in the high word
                        // never affects the down/up test.
                        m_nKeyEvent = LoWord((int)msg.LParam);

                        // m_nKeyEvent == 0 : 트리거 버튼이 눌렸을때.
                        if (m_nKeyEvent == 0 && m_bKeyFlag == false)
                        {
                            // Set before Read so that a second down message arriving before the
                            // key is released does nothing.
                            m_bKeyFlag = true;

                            if (container.m_bContinueMode == true)
                            {//Continue Mode인 경우
                                if (m_bContinueFlag == false)
                                {
                                    // In continue mode each separate press toggles between
                                    // starting and cancelling a read. Releasing the key does
                                    // nothing in this mode.
                                    container.Read();
                                    m_bContinueFlag = true;//Continue Mode 시 트리거 버튼 한번이 눌릴때 상태(LED동작시)를 확인. Read 버튼이 계속적용 하지 않도록 함.
                                }
                                else
                                {
                                    container.ReadCancel();
                                    m_bContinueFlag = false;//Continue Mode 시 트리거 버튼이 두번째 눌릴때 상태(LED 종료시)를 확인. ReadCancel이 계속적용 하지 않도록 함.
                                }
                            }
                            else
                            {//Continue Mode가 아닌경우
                                //Stop 버튼 동작이 안되는 경우.
                                //기다리는 시간이 적거나. (10 ms 보다 적은 시간)
                                //Trigger Down 동안 무조건 합니다.
                                container.Read();
                                // Blocks the message thread for 10 ms after starting a read, so
                                // the next message, such as the trigger-up, is handled no sooner
                                // than that.
                                Thread.Sleep(10);
                            }
                        }

                        // m_nKeyEvent == 4096 : 트리거 버튼이 무조건 놓여야 발생.
                        if (m_nKeyEvent == 4096 && m_bKeyFlag == true)
                        {
                            // Cleared whatever the mode, so the next press is accepted again even
                            // in continue or sync mode.
                            m_bKeyFlag = false;
                            // In continue mode the read keeps running after release. In sync mode
                            // release does not cancel either.
                            if ((container.m_bContinueMode == false) && (container.m_bSyncMode == false))
                            {
                                //ReadCancel은 Continue Mode, Sync Mode 가 아닌 경우에만 동작합니다.
                                container.ReadCancel();

                                //Stop 버튼 기능의 안정화를 위함.
                                Thread.Sleep(10);
                            }
                        }

                    }
                    break;
                default:
                    break;
            }

            // Every message, including the two handled ones, is still passed on to the base
            // handler.
            base.WndProc(ref msg);
        }

        /// <summary>
        /// Example: 0x00421000 &amp; 0xFFFF = 0x1000 (4096).
        /// </summary>
        private static int LoWord(int number)
        {
            return (number & 0xFFFF);
        }
    }
}
