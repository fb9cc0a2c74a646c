/*
 * Receives CAM.dll notifications and raises them as events. The constructor creates a
 * CamMessageWindow and registers its handle with CAM_RegisterMsgWnd, which is how native messages
 * reach WndProc. WndProc then calls the internal On* methods, and each one invokes whatever
 * delegates are subscribed to the matching event. Handlers run on the thread that pumps that
 * window's messages, which is the thread that constructed this object. Subscribing and
 * unsubscribing lock on the instance, and RegisterPowerResume controls whether resume
 * notifications arrive at all.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;


using Microsoft.WindowsCE.Forms;

namespace CamNet
{
    public class CameraMessage
    {
        /// <summary>
        /// With no subscribers the notification is dropped.
        /// </summary>
        internal void OnCaptureNotify( CAP_STATUS status )
        {
            if ( m_CaptureNotifyFunc != null )
                m_CaptureNotifyFunc( status );
        }

        internal void OnAFStatus( AF_STATUS status )
        {
            if ( m_AFStatusFunc != null )
                m_AFStatusFunc( status );
        }

        internal void OnGPSStatus( bool bOn )
        {
            if ( m_GPSStatusFunc != null )
                m_GPSStatusFunc( bOn );
        }

        internal void OnImgConvert()
        {
            if ( m_ImagerConvertFunc != null )
                m_ImagerConvertFunc();
        }

        internal void OnDeviceResume()
        {
            if ( m_DeviceResumeFunc != null )
                m_DeviceResumeFunc();
        }

        /// <summary>
        /// Each field holds the combined delegate for one event and is null when nothing is
        /// subscribed.
        /// </summary>
        AFStatusDelegate m_AFStatusFunc;
        GPSStatusDelegate m_GPSStatusFunc;
        ImagerConvertDelegate m_ImagerConvertFunc;
        CaptureNotifyDelegate m_CaptureNotifyFunc;
        DeviceResumeDelegate m_DeviceResumeFunc;

        public event AFStatusDelegate AFStatusFunc
        {
            // Synchronized on an instance accessor locks on this object, so concurrent += and -=
            // do not lose subscriptions.
            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            add { this.m_AFStatusFunc += value; }

            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            remove { this.m_AFStatusFunc -= value; }
        }

        public event GPSStatusDelegate GPSStatusFunc
        {
            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            add { this.m_GPSStatusFunc += value; }

            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            remove { this.m_GPSStatusFunc -= value; }
        }

        public event ImagerConvertDelegate ImagerConvertFunc
        {
            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            add { this.m_ImagerConvertFunc += value; }

            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            remove { this.m_ImagerConvertFunc -= value; }
        }

        public event CaptureNotifyDelegate CaptureNotifyFunc
        {
            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            add { this.m_CaptureNotifyFunc += value; }

            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            remove { this.m_CaptureNotifyFunc -= value; }
        }

        public event DeviceResumeDelegate DeviceResumeFunc
        {
            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            add { this.m_DeviceResumeFunc += value; }

            [MethodImplAttribute( MethodImplOptions.Synchronized )]
            remove { this.m_DeviceResumeFunc -= value; }
        }


        [DllImport( "CAM.dll" )]
        private static extern void CAM_RegisterMsgWnd( IntPtr hWnd );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_RegisterPowerResume( int bRegister );

        /// <summary>
        /// Keeps the message window referenced for as long as this object lives.
        /// </summary>
        CamMessageWindow m_MsgWindow;

        public CameraMessage()
        {
            m_MsgWindow = new CamMessageWindow( this );
            // The handle must be registered before CAM.dll can deliver any message to WndProc.
            CAM_RegisterMsgWnd( m_MsgWindow.Hwnd );
        }

        /// <summary>
        /// While registered, CAM.dll posts the power-resume message to this window after the
        /// device wakes, and DeviceResumeFunc is raised.
        /// </summary>
        public bool RegisterPowerResume( bool bRegister )
        {
            // true becomes 1 and false becomes 0. Any non-zero native result reads as success.
            return Convert.ToBoolean( CAM_RegisterPowerResume( Convert.ToInt32( bRegister ) ) );
        }
    }
}
