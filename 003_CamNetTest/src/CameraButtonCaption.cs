using System;

namespace CamNetTest
{
    /// <summary>
    /// Captions of Form_Cam_VGA's option and zoom buttons. Each caption table is indexed by the
    /// camera's value (resolution code, OUT_FORMAT, SAVE_PREFIX, zoom step, white balance or effect
    /// code); each m_n table lists those values in the order the buttons cycle through them.
    /// </summary>
    public class CameraButtonCaption
    {
        /// <summary>
        /// One table for every model, ending at "Incandescent" where the effect button wraps; M3
        /// stores the value as white balance (nImgbalance), the other models as the effect code.
        /// </summary>
        public string[] Effect = { "Auto", "Daylight", "Cloudy", "Fluorescent", "Incandescent" };
        public int[] m_nEffect = { 0, 1, 2, 3, 4 };

        /// <summary>
        /// Indexed by Cam.OPTION_RESOLUTION_* (code 3 is not used); the cycle runs from the smallest
        /// size and ends at "2560X1920".
        /// </summary>
        public string[] Resolution = { "1280X1024", "640X480", "320X240", "", "1600X1200", "2048X1536", "2560X1920" };
        public int[] m_nResolution;

        public string[] Format = { "BMP", "JPG" };
        public string[] SaveType = { "Date", "Serial" };

        public string[] Zoom = { "x1.0", "x1.5", "x2.0", "x2.5" };
        public int[] m_nZoom = { 0, 1, 2, 3 };

        public CameraButtonCaption(CamNet.MODEL_TYPE model)
        {
            m_nResolution = new int[] { CamNet.Cam.OPTION_RESOLUTION_320X240, CamNet.Cam.OPTION_RESOLUTION_640X480,
                CamNet.Cam.OPTION_RESOLUTION_1280X1024, CamNet.Cam.OPTION_RESOLUTION_1600X1200,
                CamNet.Cam.OPTION_RESOLUTION_2048X1536, CamNet.Cam.OPTION_RESOLUTION_2560X1920 };
        }
    }
}
