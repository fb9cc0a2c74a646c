using System;
using System.Runtime.InteropServices;

namespace RFIDNet
{
    /// <summary>
    /// Owns the hidden message window whose handle is given to RFID.dll, and raises the reader's
    /// power-resume notice as ResumeFunc on the thread that created this object.
    /// </summary>
    public class RFIDMessage
    {
        public delegate void RFID_PowerResumeDelegate();

        /// <summary>
        /// Raised when the reader has power again after the device resumed.
        /// </summary>
        public event RFID_PowerResumeDelegate ResumeFunc;

        [DllImport("RFID.dll")]
        private static extern void RFID_RegisterMsgWnd(IntPtr hWnd);

        private RFIDMessageWindow m_MsgWindow;

        /// <summary>
        /// The window must exist before its handle is registered. RFID.dll keeps only the last
        /// handle registered.
        /// </summary>
        public RFIDMessage()
        {
            m_MsgWindow = new RFIDMessageWindow(this);
            RFID_RegisterMsgWnd(m_MsgWindow.Hwnd);
        }

        internal void OnPowerResume()
        {
            if (ResumeFunc != null)
                ResumeFunc();
        }
    }
}
