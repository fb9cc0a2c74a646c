using System;
using System.Text;
using System.Runtime.InteropServices;

namespace ImagerNet
{
    /// <summary>
    /// Wrapper over the native imager library: the imager's camera (preview, capture and its
    /// options), the decoder options, the centering window and IQ imaging. The native library
    /// keeps the settings, so every Imager reads and writes the same ones. It also owns the hidden
    /// message window that receives the IQ data message.
    /// </summary>
    public class Imager
    {
        //Imager.dll의 Export function을 사용하기 위해 import.
        [DllImport("Imager.dll")]
        private static extern bool IMG_CAMPreviewStart();

        [DllImport("Imager.dll")]
        private static extern bool IMG_CAMPreviewStop();

        [DllImport("Imager.dll")]
        private static extern bool IMG_CAMCapture();

        [DllImport("Imager.dll")]
        private static extern bool IMG_CAMGetOption(out CAM_PARAMS pCamParams);

        [DllImport("Imager.dll")]
        private static extern bool IMG_CAMSetOption(ref CAM_PARAMS pCamParams);

        [DllImport("Imager.dll")]
        private static extern bool IMG_GetCenteringWindow(out RECT_PARAM pRect);

        [DllImport("Imager.dll")]
        private static extern bool IMG_SetCenteringWindow(ref RECT_PARAM pRect);

        [DllImport("Imager.dll")]
        private static extern bool IMG_GetDecOption(out DECOPTION_PARAMS pDecOption);

        [DllImport("Imager.dll")]
        private static extern bool IMG_SetDecOption(ref DECOPTION_PARAMS pDecOption);

        [DllImport("Imager.dll")]
        private static extern bool IMG_IQGetOption(out IQ_PARAMS pIQParams);

        [DllImport("Imager.dll")]
        private static extern bool IMG_IQSetOption(ref IQ_PARAMS pIQParams);

        [DllImport("Imager.dll")]
        private static extern bool IMG_IQImagingStart(IntPtr hWnd);

        [DllImport("Imager.dll")]
        private static extern bool IMG_IQImagingStop();

        [DllImport("Imager.dll")]
        private static extern bool IMG_IQGetData(StringBuilder pszData);

        //IQ Imaging 중 바코드가 읽히면 발생하는 Event의 핸들러를 설정
        public event ImagerDataDelegate ImagerDataEvent;

        private ImagerMessageWindow msgWinCall;

        //생성자를 이용하여 MessageWindow의 핸들러를 생성, 해당 핸들러를 이용하여 window message를 받을 준비를 함.
        public Imager()
        {
            msgWinCall = new ImagerMessageWindow(this);
        }

        //bool값을 반환하는 함수로 호출을 성공하면 true(1)을 반환, 실패하면 false(0)를 반환
        public bool CAMPreviewStart()
        {
            return IMG_CAMPreviewStart();
        }
        public bool CAMPreviewStop()
        {
            return IMG_CAMPreviewStop();
        }

        /// <summary>
        /// Saves one image where CAM_PARAMS says: its folder, its save mode and file name, its
        /// format and resolution.
        /// </summary>
        public bool CAMCapture()
        {
            return IMG_CAMCapture();
        }
        public bool CAMGetOption(out CAM_PARAMS pCamParams)
        {
            return IMG_CAMGetOption(out pCamParams);
        }
        public bool CAMSetOption(ref CAM_PARAMS pCamParams)
        {
            return IMG_CAMSetOption(ref pCamParams);
        }
        public bool GetCenteringWindow(out RECT_PARAM pRect)
        {
            return IMG_GetCenteringWindow(out pRect);
        }
        public bool SetCenteringWindow(ref RECT_PARAM pRect)
        {
            return IMG_SetCenteringWindow(ref pRect);
        }
        public bool GetDecOption(out DECOPTION_PARAMS pDecOption)
        {
            return IMG_GetDecOption(out pDecOption);
        }
        public bool SetDecOption(ref DECOPTION_PARAMS pDecOption)
        {
            return IMG_SetDecOption(ref pDecOption);
        }
        public bool IQGetOption(out IQ_PARAMS pIQParams)
        {
            return IMG_IQGetOption(out pIQParams);
        }
        public bool IQSetOption(ref IQ_PARAMS pIQParams)
        {
            return IMG_IQSetOption(ref pIQParams);
        }

        /// <summary>
        /// Until IQImagingStop, each barcode of the IQ type that the imager decodes has its IQ
        /// image saved and is posted to this Imager's message window, which raises
        /// ImagerDataEvent.
        /// </summary>
        public bool IQImagingStart()
        {
            return IMG_IQImagingStart(msgWinCall.Hwnd);
        }
        public bool IQImagingStop()
        {
            return IMG_IQImagingStop();
        }

        //Message Window의 WndProc에서 msg.Msg가 WM_IQ_DATA인 경우 OnIQDataMsg 함수가 호출된다.
        public void OnIQDataMsg()
        {
            StringBuilder szData = new StringBuilder(8192);

            IMG_IQGetData(szData);

            ImagerDataArgs args = new ImagerDataArgs(szData.ToString());

            //ImagerDataEvent가 null이 아닌경우 args를 Data로 하는 이벤트 발생
            if (ImagerDataEvent != null)
            {
                ImagerDataEvent(this, args);
            }
        }
    }
}
