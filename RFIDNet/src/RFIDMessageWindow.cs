using System;
using Microsoft.WindowsCE.Forms;

namespace RFIDNet
{
    /// <summary>
    /// MessageWindow gives a hidden window whose WndProc receives the messages RFID.dll posts.
    /// </summary>
    class RFIDMessageWindow : MessageWindow
    {
        /// <summary>
        /// Must match the message RFID.dll posts when the reader's power comes back.
        /// </summary>
        protected const int WM_POWER_RESUME = 0x8101;
        private RFIDMessage m_Message;

        public RFIDMessageWindow(RFIDMessage container)
        {
            m_Message = container;
        }

        protected override void WndProc(ref Message msg)
        {
            switch (msg.Msg)
            {
                case WM_POWER_RESUME:
                    {
                        m_Message.OnPowerResume();
                    }
                    break;
            }

            // Pass message to default handler
            base.WndProc(ref msg);
        }
    }
}
