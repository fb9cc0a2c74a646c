using Microsoft.WindowsCE.Forms;


namespace ImagerNet
{
    /// <summary>
    /// Hidden window that turns the imager's IQ data message into a call on the owning Imager.
    /// WndProc runs on the thread that created the window.
    /// </summary>
    class ImagerMessageWindow : MessageWindow
    {
        /// <summary>
        /// Message posted when IQ imaging has decoded a barcode and saved its IQ image. It is
        /// handled by fetching the data and raising ImagerDataEvent.
        /// </summary>
        public const int WM_IQ_DATA = 0x817C;

        private Imager container;

        public ImagerMessageWindow(Imager container)
        {
            this.container = container;
        }

        protected override void WndProc(ref Message msg)
        {
            switch (msg.Msg)
            {
                case WM_IQ_DATA:
                    {
                        container.OnIQDataMsg();
                    }
                    break;
                default:
                    break;
            }

            base.WndProc(ref msg);
        }
    }
}
