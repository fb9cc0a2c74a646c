/*
 * Provides the hidden Windows CE message window whose handle CameraMessage registers with CAM.dll.
 * WndProc maps each known message number to one CameraMessage handler. It converts WParam to an
 * AF_STATUS or CAP_STATUS value, or to a bool for GPS. Every message, handled or not, then goes on
 * to the base handler.
 */
using System;
using Microsoft.WindowsCE.Forms;

namespace CamNet
{
    class CamMessageWindow : MessageWindow
    {
        protected const int WM_STATUS_AF = ( ( 0x1400 ) + 2 );
        /// <summary>
        /// 0x0400 is WM_USER, so this is 0x04E8, while the AF, GPS and resume numbers are built on
        /// 0x1400.
        /// </summary>
        protected const int WM_CONVERT = ( 0x0400 + 232 );
        protected const int WM_GPS_ON = ( 0x1400 + 3 );
        protected const int WM_SHOW_CAP_STATUS = ( 0x0400 + 5 );
        /// <summary>
        /// Posted by CAM.dll after the device wakes, while RegisterPowerResume( true ) is in force.
        /// </summary>
        protected const int WM_POWER_RESUME = ( 0x1400 + 4 );
        /// <summary>
        /// Every decoded message is routed to this owner.
        /// </summary>
        private CameraMessage m_CamClass;

        public CamMessageWindow( CameraMessage container )
        {
            m_CamClass = container;
        }

        protected override void WndProc( ref Microsoft.WindowsCE.Forms.Message msg )
        {
            switch ( msg.Msg )
            {
                case WM_STATUS_AF:
                    {
                        // WParam is cast to int and then to the enum. A number matching no member
                        // still arrives as an undefined AF_STATUS.
                        m_CamClass.OnAFStatus( (AF_STATUS)(int)msg.WParam );
                    }
                    break;
                case WM_GPS_ON:
                    {
                        // Any non-zero WParam means GPS is on.
                        m_CamClass.OnGPSStatus( msg.WParam != IntPtr.Zero );
                    }
                    break;
                case WM_CONVERT:
                    {
                        m_CamClass.OnImgConvert();
                    }
                    break;
                case WM_SHOW_CAP_STATUS:
                    {
                        // The value may combine several stage flags.
                        m_CamClass.OnCaptureNotify( (CAP_STATUS)(int)msg.WParam );
                    }
                    break;
                case WM_POWER_RESUME:
                    {
                        m_CamClass.OnDeviceResume();
                    }
                    break;
            }

            // Pass message to default handler
            base.WndProc( ref msg );
        }
    }
}
