/*
 * AF status codes decoded from WM_STATUS_AF's WParam and delivered through AFStatusDelegate.
 */
namespace CamNet
{
    public delegate void AFStatusDelegate( AF_STATUS AfStatus );

    public enum AF_STATUS
    {
        /// <summary>
        /// Aliases share values, so AF_OK equals AFSTATUS_AUTO_FOCUSED, both 0, and cannot both
        /// label a switch.
        /// </summary>
        AF_STATUS_IDLE = -1,
        AF_STATUS_START = 1,
        AF_STATUS_FINISH = 0,
        // Names the camera forms use.
        AFSTATUS_AUTO_FOCUSING = AF_STATUS_START,
        AFSTATUS_AUTO_FOCUSED = AF_STATUS_FINISH,
        AFSTATUS_CLASSIC_FOCUSING = 2,
        AF_CHECK = AF_STATUS_START,
        AF_OK = AF_STATUS_FINISH,
        AF_FAIL = 3,
    }
}
