/*
 * Declares the delegate types CameraMessage raises and the capture-stage codes CamMessageWindow
 * decodes from a message's WParam.
 */
namespace CamNet
{
    public delegate void GPSStatusDelegate( bool bOn );
    public delegate void CaptureNotifyDelegate( CAP_STATUS status );
    public delegate void ImagerConvertDelegate();
    public delegate void DeviceResumeDelegate();

    /// <summary>
    /// Stages are bit flags with power-of-two values, so one status may combine several stages.
    /// </summary>
    public enum CAP_STATUS
    {
        CAP_STATUS_START = 1,
        CAP_STATUS_IMG_TRANSFORM = 2,
        CAP_STATUS_IMG_SCALE_UP = 4,
        CAP_STATUS_IMG_SAVE = 8,
        CAP_STATUS_END = 16,
        /// <summary>
        /// 2 | 4 | 16 = 22, a combination of stages rather than a single stage.
        /// </summary>
        CAP_STATUS_ALL_PROCESS_END = ( CAP_STATUS_IMG_TRANSFORM | CAP_STATUS_IMG_SCALE_UP | CAP_STATUS_END ),
        CAP_STATUS_COPY_DATA = 32,
        // Names Form_Cam_VGA uses: aliases of the stage meant, new flags after the last.
        CAPSTATUS_BEGIN = CAP_STATUS_START,
        CAPSTATUS_PROCESSING = CAP_STATUS_IMG_TRANSFORM,
        CAPSTATUS_MAKEFILE = CAP_STATUS_IMG_SAVE,
        CAPSTATUS_END = CAP_STATUS_END,
        /// <summary>
        /// The added flags continue the powers of two: 64, 128 and 256.
        /// </summary>
        CAPSTATUS_MAKEJPEG = 64,
        CAPSTATUS_BUTTONPUSH = 128,
        CAPSTATUS_ERROR = 256,
    };

}
