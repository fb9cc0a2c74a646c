/*
 * Wraps the native CAM.dll camera library in an instance class whose methods each forward to one
 * P/Invoke entry point. Most methods turn the native int result into a bool with
 * Convert.ToBoolean, so any non-zero result reads as true; GetLastSaveFilePath is the exception.
 * Two groups of calls coexist: the Open(hMainWnd, hPreviewWnd) group, which sets options through
 * CAMERA_OPTION, and an older group built around Open(hWnd, mode, video), CaptureEx and separate
 * getters and setters. The integer option codes at the top feed the CAMERA_OPTION fields.
 * GetNetVersion alone reads this wrapper's own assembly and does not call CAM.dll.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace CamNet
{
    /// <summary>
    /// Has no instance fields. Every member reaches the same static CAM.dll entry points, so
    /// separate Cam objects are not kept apart by this class.
    /// </summary>
    public class Cam
    {
        #region C#버전
        /// <summary>
        /// Effect codes run 0 to 6. SMART_AQUA shares code 4 with UVRED, so once a value is set the
        /// two cannot be told apart.
        /// </summary>
        public const int OPTION_IMAGE_NOMAL_EFFECT = 0;
        public const int OPTION_IMAGE_SEPIA_EFFECT = 1;
        public const int OPTION_IMAGE_BLACKWHITE_EFFECT = 2;
        public const int OPTION_IMAGE_NEGATIVE_EFFECT = 3;
        public const int OPTION_IMAGE_UVRED_EFFECT = 4;
        public const int OPTION_IMAGE_SMART_AQUA_EFFECT = OPTION_IMAGE_UVRED_EFFECT;
        public const int OPTION_IMAGE_UVBLUE_EFFECT = 5;
        public const int OPTION_IMAGE_UVGREEN_EFFECT = 6;
        /// <summary>
        /// Resolution codes are not in size order: 1280x1024 is 0, 640x480 is 1, 320x240 is 2, and
        /// 1600x1200 to 2560x1920 are 4 to 6. Code 3 has no name, so comparing codes does not
        /// compare image sizes.
        /// </summary>
        public const int OPTION_RESOLUTION_2560X1920 = 6;
        public const int OPTION_RESOLUTION_2048X1536 = 5;
        public const int OPTION_RESOLUTION_1600X1200 = 4;
        public const int OPTION_RESOLUTION_1280X1024 = 0;
        public const int OPTION_RESOLUTION_640X480 = 1;
        public const int OPTION_RESOLUTION_320X240 = 2;

        /// <summary>
        /// OUT_FORMAT reuses these two codes.
        /// </summary>
        public const int OPTION_SAVE_FORMAT_BMP = 0;
        public const int OPTION_SAVE_FORMAT_JPG = 1;

        /// <summary>
        /// The date prefix is 0 and the serial prefix is 1. SAVE_PREFIX maps ENABLE to date and
        /// DISABLE to serial.
        /// </summary>
        public const int OPTION_IMAGE_FILENAME_PREF_DATE = 0x00000000;
        public const int OPTION_IMAGE_FILENAME_PREF_SERIAL = 0x00000001;

        /// <summary>
        /// The save format and the name prefix as Form_Cam_VGA names them: RAW is the BMP format,
        /// the enabled prefix is the date.
        /// </summary>
        public enum OUT_FORMAT
        {
            /// <summary>
            /// Members equal the constants, so (int)OUT_FORMAT.TYPE_JPG gives 1 and can be stored
            /// in nSaveFormat directly.
            /// </summary>
            TYPE_RAW = OPTION_SAVE_FORMAT_BMP,
            TYPE_JPG = OPTION_SAVE_FORMAT_JPG,
        }

        /// <summary>
        /// PREFIX_ENABLE is 0, so default(SAVE_PREFIX) is PREFIX_ENABLE, which is the date prefix.
        /// </summary>
        public enum SAVE_PREFIX
        {
            PREFIX_ENABLE = OPTION_IMAGE_FILENAME_PREF_DATE,
            PREFIX_DISABLE = OPTION_IMAGE_FILENAME_PREF_SERIAL,
        }

        /// <summary>
        /// The value is 0x1400 + 2 = 0x1402, the same number CamMessageWindow decodes into an
        /// AF_STATUS.
        /// </summary>
        public const int WM_STATUS_AF = ( ( 0x1400 ) + 2 );


        /// <summary>
        /// This struct is passed by ref to CAM_SetCameraOption and filled through out by
        /// CAM_GetCameraOption. With no StructLayout attribute a C# struct is still laid out
        /// sequentially, so the order of these eight ints is the order the native side sees.
        /// Reordering or adding fields changes that layout.
        /// </summary>
        public struct CAMERA_OPTION
        {
            public int nResolution;
            public int nSaveFormat;
            public int nJpegQuality;
            public int nNamePrefix;
            public int nImgEffect;
            public int nImgbalance;
            public int nImgRotatesave;
            public int nImgRotateview;
        }


        /// <summary>
        /// Returns a MODEL_TYPE value rather than a success code.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern MODEL_TYPE CAM_Open( System.IntPtr hMainWnd, System.IntPtr hPreviewWnd );	//카메라 기종 , 모드값체크, Dll 포인터 받기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_Close();	//카메라 객체 Dll pointer Null 시키기.


        [DllImport( "CAM.dll" )]
        private static extern int CAM_Capture( string strInPath );	//촬영 함수


        [DllImport( "CAM.dll" )]
        private static extern int CAM_PreviewStart();//프리뷰 진행


        [DllImport( "CAM.dll" )]
        private static extern int CAM_PreviewStop();	//프리뷰 끄기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_FlashOn();	//플래시 불 붙이기 S4 : 손전등 켜기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_FlashOff();	//플래시 끄기 S4 손전등 끄기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_Zoom( int nZoom );	//확대 축소 (Only S3 ), S4 SG1 은 없음


        [DllImport( "CAM.dll" )]
        private static extern int CAM_Brightness( int nBrightness );	//밝기 조정값을 변수로 넘기기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetBrightness();	//밝기 조절기 값 알기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetCameraOption( ref CAMERA_OPTION option, string strSaveFolder ); //카메라 옵션 설정하기

        /// <summary>
        /// The native bool return marshals as a 4-byte Win32 BOOL by default. The StringBuilder's
        /// capacity is the only room the native side has for the folder text.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern bool CAM_GetCameraOption( out CAMERA_OPTION option, StringBuilder strSaveFolder ); //카메라 옵션 얻어오기


        /// <summary>
        /// Writes into the caller's byte array. GetLastSaveFilePath gives it 260 bytes.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetLastSaveFilePath( byte[] strFilePath ); //방금 저장한 파일명 및 경로 불러오기


        [DllImport( "CAM.dll" )]
        private static extern UInt32 CAM_GetBufferSize(); //현재 버퍼크기 알기

        /// <summary>
        /// Fills the caller's array. Size it with GetBufferSize, because nothing in this wrapper
        /// compares the two.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern void CAM_RawData( Byte[] data );	//프리뷰 버퍼 값, CamSDK 멀버변수를 꼭 선언해 주어야 함 : Google Vision


        [DllImport( "CAM.dll" )]
        private static extern int CAM_AutoFocus();	//AF 함수 : Preivew On 에서만 있음


        [DllImport( "CAM.dll" )]
        private static extern int CAM_EnableAutoAF( int bEnable );	//자동 AF 기능 설정 적용


        [DllImport( "CAM.dll" )]
        private static extern int CAM_EnableShutterSound( int bEnable ); //셔터음 설정 적용


        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetVersion( StringBuilder strDllVersion, StringBuilder strReleaseDate, StringBuilder strPixels ); //버전 불러오기


        /// <summary>
        /// ExifInfo is passed by value, with its strings marshaled as fixed inline buffers.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern int CAM_InsertExifInformation( string FileName, ExifInfo e ); // Exif 정보 넣기


        [DllImport( "CAM.dll" )]
        private static extern int CAM_UseGPSExifData( int bUse );	//GPS (속도, 고도 ,위치정보 사용하기)


        [DllImport( "CAM.dll" )]
        private static extern SCANNER_TYPE CAM_GetScannerType();	//스캐너 폰 끼리 구분하기
        #endregion

        #region 이전 API (Form_Cam, Form_SaveOption)
        [DllImport( "CAM.dll" )]
        private static extern MODEL_TYPE CAM_GetModelType();

        /// <summary>
        /// Returns int, unlike CAM_Open, which returns a MODEL_TYPE.
        /// </summary>
        [DllImport( "CAM.dll" )]
        private static extern int CAM_OpenEx( System.IntPtr hWnd, CAMERA_MODE mode, VIDEO_TYPE video );

        /// <summary>
        /// Writes the saved file's path into strPath as UTF-16 characters, NUL-terminated.
        /// </summary>
        [DllImport( "CAM.dll", CharSet = CharSet.Unicode )]
        private static extern int CAM_CaptureEx( SAVE_TYPE type, int bAutoInit, [In, Out] char[] strPath );

        [DllImport( "CAM.dll" )]
        private static extern AF_MODE CAM_GetAfMode();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetAfMode( AF_MODE mode );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetRegInsertDateTimeEnable();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetInsertDateTimeEnable( int bEnable );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetRegExifEnable();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetRegExifGpsEnable();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetHistoEqual();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetRegCapturePathEx( StringBuilder strPath, StringBuilder strName );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetRegCapturePath( StringBuilder strPath, StringBuilder strName );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetZoom();

        [DllImport( "CAM.dll" )]
        private static extern WHITE_BALANCE CAM_GetWhiteBalance();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetWhiteBalance( WHITE_BALANCE wb );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetContrast();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetContrast( int nContrast );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetSharpness();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetSharpness( int nSharpness );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetFlashState();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_AlwaysFlash( int bOn );

        [DllImport( "CAM.dll" )]
        private static extern int CAM_GetQuality();

        [DllImport( "CAM.dll" )]
        private static extern int CAM_SetQuality( int nQuality );
        #endregion
        /// <summary>
        /// Each ByValTStr field is an inline buffer of 21 characters that includes the terminator.
        /// At most 20 characters of each string reach CAM.dll, and the marshaler cuts longer ones.
        /// </summary>
        [StructLayout( LayoutKind.Sequential, CharSet = CharSet.Auto )]
        public struct ExifInfo
        {
            [MarshalAs( UnmanagedType.ByValTStr, SizeConst = 21 )]
            public string TitleName;

            [MarshalAs( UnmanagedType.ByValTStr, SizeConst = 21 )]
            public string Make;

            [MarshalAs( UnmanagedType.ByValTStr, SizeConst = 21 )]
            public string Model;
        }


        #region C#버전
        /// <summary>
        /// The result is the model CAM.dll reports, not a bool, so callers compare it with
        /// MODEL_TYPE values.
        /// </summary>
        public MODEL_TYPE Open( System.IntPtr hMainWnd, System.IntPtr hPreviewWnd ) //카메라 기종 , 모드값체크, Dll 포인터 받기
        {
            return CAM_Open( hMainWnd, hPreviewWnd );
        }


        /// <summary>
        /// Any non-zero result from CAM_Close becomes true.
        /// </summary>
        public bool Close()	//카메라 객체 Dll pointer Null 시키기.
        {
            return Convert.ToBoolean( CAM_Close() );
        }


        public bool Capture( string strPath ) //촬영 함수
        {
            return Convert.ToBoolean( CAM_Capture( strPath ) );
        }


        public bool PreviewStart()	//프리뷰 진행
        {
            return Convert.ToBoolean( CAM_PreviewStart() );
        }


        public bool PreviewStop()	//프리뷰 끄기
        {
            return Convert.ToBoolean( CAM_PreviewStop() );
        }


        public bool FlashOn()	//플래시 불 붙이기 S4 : 손전등 켜기
        {
            return Convert.ToBoolean( CAM_FlashOn() );
        }


        public bool FlashOff()		//플래시 끄기 S4 손전등 끄기
        {
            return Convert.ToBoolean( CAM_FlashOff() );
        }


        public bool Zoom( int nZoom ) //확대 축소 (Only S3 ), S4 SG1 은 없음
        {
            return Convert.ToBoolean( CAM_Zoom( nZoom ) );
        }


        public bool Brightness( int nBrightness ) //밝기 조정값을 변수로 넘기기
        {
            return Convert.ToBoolean( CAM_Brightness( nBrightness ) );
        }


        /// <summary>
        /// Returns the raw native value unconverted, so no range is enforced here.
        /// </summary>
        public int GetBrightness() //밝기 조절기 값 알기
        {
            return CAM_GetBrightness();
        }
        //카메라 설정
        public bool SetCameraOption( ref CAMERA_OPTION option, string strSavePath ) //카메라 옵션 설정하기
        {
            // The option is passed by ref, so the native side may write values back into the
            // caller's struct.
            return Convert.ToBoolean( CAM_SetCameraOption( ref option, strSavePath ) );
        }

        //설정 불러오기
        public bool GetCameraOption( out CAMERA_OPTION option, StringBuilder strSavePath ) //카메라 옵션 얻어오기
        {
            // The native bool passes through Convert.ToBoolean unchanged. The option is filled
            // through out, and strSavePath receives the folder text.
            return Convert.ToBoolean( CAM_GetCameraOption( out option, strSavePath ) );
        }


        public bool GetLastSaveFilePath( out string strFilePath ) //방금 저장한 파일명 및 경로 불러오기
        {
            // 260 bytes decoded as UTF-16 hold at most 130 characters.
            byte[] strbuf = new byte[260];

            int ret = CAM_GetLastSaveFilePath( strbuf );
            // The path ends at its first NUL character.
            strFilePath = Encoding.Unicode.GetString( strbuf, 0, 260 ).Split( '\0' )[0];
            // The convention here is inverted: ret 0 returns true and any other value false.
            // strFilePath is assigned before this check, so it is set even when false is returned.
            if ( ret != 0 )
                return false;

            return true;
        }


        public UInt32 GetBufferSize() //현재 버퍼크기 알기
        {
            return CAM_GetBufferSize();
        }


        /// <summary>
        /// The data array must already have the length CAM.dll will write.
        /// </summary>
        public void RawData( Byte[] data )	//프리뷰 버퍼 값, CamSDK 멀버변수를 꼭 선언해 주어야 함 : Google Vision
        {
            CAM_RawData( data );
        }


        public bool AutoFocus()	//AF 함수 : Preivew On 에서만 있음
        {
            return Convert.ToBoolean( CAM_AutoFocus() );
        }


        /// <summary>
        /// Convert.ToInt32 turns true into 1 and false into 0 for the native flag.
        /// </summary>
        public bool EnableAutoAF( bool bEnable ) //자동 AF 기능 설정 적용
        {
            return Convert.ToBoolean( CAM_EnableAutoAF( Convert.ToInt32( bEnable ) ) );
        }


        public bool EnableShutterSound( bool bEnable ) //셔터음 설정 적용
        {
            return Convert.ToBoolean( CAM_EnableShutterSound( Convert.ToInt32( bEnable ) ) );
        }


        public bool GetVersion( StringBuilder strDllVersion, StringBuilder strReleaseDate, StringBuilder strPixels ) //버전 불러오기
        {
            return Convert.ToBoolean( CAM_GetVersion( strDllVersion, strReleaseDate, strPixels ) );
        }


        public bool InsertExifInformation( string FileName, ExifInfo e ) // Exif 정보 넣기
        {
            return Convert.ToBoolean( CAM_InsertExifInformation( FileName, e ) );
        }


        /// <summary>
        /// Unlike the other flag setters, this one takes an int and passes it on unchanged.
        /// </summary>
        public bool UseGPSExifData( int bUse )	//GPS (속도, 고도 ,위치정보 사용하기)
        {
            return Convert.ToBoolean( CAM_UseGPSExifData( bUse ) );
        }


        public SCANNER_TYPE GetScannerType()	//스캐너 폰 끼리 구분하기
        {
            return CAM_GetScannerType();
        }
        #endregion

        #region 이전 API (Form_Cam, Form_SaveOption)
        public MODEL_TYPE GetModelType()
        {
            return CAM_GetModelType();
        }


        /// <summary>
        /// This overload differs from Open(hMainWnd, hPreviewWnd) by returning a bool instead of a
        /// model.
        /// </summary>
        public bool Open( System.IntPtr hWnd, CAMERA_MODE mode, VIDEO_TYPE video )
        {
            return Convert.ToBoolean( CAM_OpenEx( hWnd, mode, video ) );
        }


        /// <summary>
        /// strPath receives the saved file's path, NUL-terminated.
        /// </summary>
        public bool CaptureEx( SAVE_TYPE type, bool bAutoInit, char[] strPath )
        {
            // strPath is marshaled [In, Out], so CAM.dll writes the path into the caller's array.
            // Its length is all the room there is, and the path ends at the first '\0'.
            return Convert.ToBoolean( CAM_CaptureEx( type, Convert.ToInt32( bAutoInit ), strPath ) );
        }


        public AF_MODE GetAfMode()
        {
            return CAM_GetAfMode();
        }


        public bool SetAfMode( AF_MODE mode )
        {
            return Convert.ToBoolean( CAM_SetAfMode( mode ) );
        }


        /// <summary>
        /// Any non-zero native value reads as enabled.
        /// </summary>
        public bool GetRegInsertDateTimeEnable()
        {
            return Convert.ToBoolean( CAM_GetRegInsertDateTimeEnable() );
        }


        public bool SetInsertDateTimeEnable( bool bEnable )
        {
            return Convert.ToBoolean( CAM_SetInsertDateTimeEnable( Convert.ToInt32( bEnable ) ) );
        }


        public bool GetRegExifEnable()
        {
            return Convert.ToBoolean( CAM_GetRegExifEnable() );
        }


        public bool GetRegExifGpsEnable()
        {
            return Convert.ToBoolean( CAM_GetRegExifGpsEnable() );
        }


        public bool GetHistoEqual()
        {
            return Convert.ToBoolean( CAM_GetHistoEqual() );
        }


        public bool GetRegCapturePathEx( StringBuilder strPath, StringBuilder strName )
        {
            return Convert.ToBoolean( CAM_GetRegCapturePathEx( strPath, strName ) );
        }


        public bool SetRegCapturePath( StringBuilder strPath, StringBuilder strName )
        {
            return Convert.ToBoolean( CAM_SetRegCapturePath( strPath, strName ) );
        }


        public int GetZoom()
        {
            return CAM_GetZoom();
        }


        public WHITE_BALANCE GetWhiteBalance()
        {
            return CAM_GetWhiteBalance();
        }


        public bool SetWhiteBalance( WHITE_BALANCE wb )
        {
            return Convert.ToBoolean( CAM_SetWhiteBalance( wb ) );
        }


        /// <summary>
        /// Calls the same CAM_Brightness entry point as Brightness, so the two methods are
        /// interchangeable.
        /// </summary>
        public bool SetBrightness( int nBrightness )
        {
            return Convert.ToBoolean( CAM_Brightness( nBrightness ) );
        }


        public int GetContrast()
        {
            return CAM_GetContrast();
        }


        public bool SetContrast( int nContrast )
        {
            return Convert.ToBoolean( CAM_SetContrast( nContrast ) );
        }


        public int GetSharpness()
        {
            return CAM_GetSharpness();
        }


        public bool SetSharpness( int nSharpness )
        {
            return Convert.ToBoolean( CAM_SetSharpness( nSharpness ) );
        }


        /// <summary>
        /// Any non-zero flash state reads as true.
        /// </summary>
        public bool GetFlashState()
        {
            return Convert.ToBoolean( CAM_GetFlashState() );
        }


        public bool AlwaysFlash( bool bOn )
        {
            return Convert.ToBoolean( CAM_AlwaysFlash( Convert.ToInt32( bOn ) ) );
        }


        public int GetQuality()
        {
            return CAM_GetQuality();
        }


        public bool SetQuality( int nQuality )
        {
            return Convert.ToBoolean( CAM_SetQuality( nQuality ) );
        }


        /// <summary>
        /// The date and version of this wrapper (CamNet.dll) itself.
        /// </summary>
        public void GetNetVersion( out string strDate, out string strRevision )
        {
            // Reads the wrapper assembly itself rather than asking CAM.dll.
            System.Reflection.Assembly asm = typeof( Cam ).Assembly;
            // The date is the file's last-write time on this device, formatted like 2024-01-31,
            // not a build stamp.
            strDate = System.IO.File.GetLastWriteTime( asm.Location ).ToString( "yyyy-MM-dd" );
            strRevision = asm.GetName().Version.ToString();
        }
        #endregion
    }
}
