namespace CamNet
{
    /// <summary>
    /// No explicit values, so each name is its position starting at 0; inserting a name shifts the
    /// rest and breaks the match with the CAM.dll return values.
    /// </summary>
    public enum MODEL_TYPE
    {
        MODEL_GREEN_13M,
        MODEL_GREEN,
        MODEL_T,
        MODEL_POS,
        MODEL_SMART,
        MODEL_ORANGE_CE,
        MODEL_UL10,
        MODEL_BLACK_CE,
        MODEL_UL10_QVGA,
        MODEL_BLACK_QVGA,
        MODEL_ORANGE_CE_VGA,
        MODEL_UNKNOWN,
        // Names the camera forms use: new models after the last, then aliases of the model meant.
        MODEL_TYPE_JELI,
        MODEL_TYPE_M2GJ,
        MODEL_TYPE_OV798,
        MODEL_SKY,
        MODEL_ML2000,
        MODEL_ML2000P,
        MODEL_ML3000,
        MODEL_ML4000,
        MODEL_TYPE_UNKNOWN = MODEL_UNKNOWN,
        MODEL_NONE = MODEL_UNKNOWN,
        MODEL_TYPE_UL10 = MODEL_UL10,
        /// <summary>
        /// The BLACK model: Form_Cam_VGA writes "Handheld BLACK" into the EXIF model of M3 shots.
        /// </summary>
        MODEL_TYPE_M3 = MODEL_BLACK_CE,
    }


    public enum SCANNER_TYPE
    {
        SCANNER_OPTICON,
        SCANNER_SYMBOL,
        SCANNER_INTERMEC,
        SCANNER_HHP,
    }


    /// <summary>
    /// Open mode and video type of the older Open( hWnd, mode, video ) call.
    /// </summary>
    public enum CAMERA_MODE
    {
        MODE_SINGLE,
    }

    public enum VIDEO_TYPE
    {
        VIDEO_TYPE_CLOSE,
    }

    public enum AF_MODE
    {
        AF_MODE_AUTO,
        AF_MODE_MACRO,
    }

    /// <summary>
    /// Same codes as CAMERA_OPTION.nImgbalance.
    /// </summary>
    public enum WHITE_BALANCE
    {
        WB_AUTO,
        WB_DAYLIGHT,
        WB_CLOUDY,
        WB_FLUORESCENT,
        WB_INCANDESCENT,
    }

    /// <summary>
    /// How CaptureEx names the file: by date and time, or the custom name of SetRegCapturePath.
    /// </summary>
    public enum SAVE_TYPE
    {
        SAVE_DATE,
        SAVE_CUSTOM,
    }
}
