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
    }


    public enum SCANNER_TYPE
    {
        SCANNER_OPTICON,
        SCANNER_SYMBOL,
        SCANNER_INTERMEC,
        SCANNER_HHP,
    }
}
