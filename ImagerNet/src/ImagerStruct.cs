using System;
using System.Runtime.InteropServices;


namespace ImagerNet
{
    /// <summary>
    /// Camera options exchanged with IMG_CAMGetOption/IMG_CAMSetOption. Field order and types must
    /// match the native struct; each string is a fixed buffer of MAX_PATH characters.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct CAM_PARAMS
    {
        public int nSaveFormat;         // 0 JPG, 1 BMP
        public int nJpegQuality;        // 0 - 100
        public int nResolution;         // 0 640X480, 1 320X240, 2 160X120
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string szSaveFolder;     // folder the captured image is saved in
        public int nSaveMode;           // 0 date name, 1 custom name with number, 2 custom name
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string szFileName;       // custom name, without the extension
    };

    /// <summary>
    /// Centering window, in imager pixels, laid out as a RECT. At least part of a symbol must lie
    /// inside it for the decode to count.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT_PARAM
    {
        public int left;
        public int top;
        public int right;
        public int bottom;
    };

    /// <summary>
    /// Decoder options exchanged with IMG_GetDecOption/IMG_SetDecOption. Field order and the bool
    /// layout must match the native struct.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct DECOPTION_PARAMS
    {
        public int nDecodeMode;         // 0 STANDARD OMNI, 1 QUICK OMNI(2D), 2 AGRESSIVE LINEAR(1D)
        public int nLinearRange;        // 1 - 6
        public int nPrintWeight;        // 1 - 7
        public int nMaxDecode;          // Max Decode Time(mSecs)
        public int nMaxSearch;          // Max Search Time(mSecs)
        public bool bVideoReverse;      // Video Reverse On/Off
    };

    /// <summary>
    /// IQ imaging options exchanged with IMG_IQGetOption/IMG_IQSetOption. The IQ image is always a
    /// BMP.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct IQ_PARAMS
    {
        public int nIQType;             // symbology the IQ image is taken by: 0 AZTEC, 1 CODE39
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string szSaveFolder;     // folder the IQ image is saved in
        public int nSaveMode;           // 0 date name, 1 custom name with number, 2 custom name
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string szFileName;       // custom name, without the extension
    };

    /// <summary>
    /// Read-only payload of ImagerDataEvent: the data of the barcode the IQ image was taken by.
    /// </summary>
    public class ImagerDataArgs : EventArgs
    {
        private string stScanData;

        public ImagerDataArgs(string stScanData)
        {
            this.stScanData = stScanData;
        }

        public string ScanData { get { return this.stScanData; } }
    }
}
