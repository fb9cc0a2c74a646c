/*
 * Drives a camera through the CamNet.Cam wrapper from a borderless, topmost form sized for the
 * wider screen. Form_Cam_Load opens the camera into the preview picture box, loads the stored
 * options and save path, hooks the camera message callbacks and starts the preview. The buttons
 * then stop or restart the preview, capture, toggle flash and focus, and step through zoom levels,
 * with ButtonEnable keeping the enabled set in line with the m_bOpen and m_bPreviewing flags. The
 * option panel stops the preview, edits local copies of the settings, and writes them back only
 * when its OK button is pressed. When a capture ends, OnCaptureStatus may add EXIF data to the
 * saved JPEG and then opens it in an external viewer.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Drawing;

using System.Runtime.InteropServices;

namespace CamNetTest
{
    public partial class Form_Cam_VGA : System.Windows.Forms.Form
    {
        /// <summary>
        /// Windows CE soft input panel call; SIPF_ON and SIPF_OFF are the flag values passed to it.
        /// </summary>
        [DllImport("coredll.dll")]static extern void SipShowIM(uint dwFlag);

        private const uint SIPF_OFF = 0x00;
        private const uint SIPF_ON = 0x01;

        /// <summary>
        /// Created in Form_Cam_Load; every camera call in the form goes through this instance.
        /// </summary>
        private CamNet.Cam m_Cam = null;
        /// <summary>
        /// Built after OpenCam because its caption tables depend on the detected model.
        /// </summary>
        private CameraButtonCaption m_Caption;

        /// <summary>
        /// Its AF, capture and GPS events are bound to this form's handlers in Form_Cam_Load.
        /// </summary>
        private CamNet.CameraMessage m_CamMessage = new CamNet.CameraMessage(); // 카메라 메세지 class

        /// <summary>
        /// Indices into the caption lookup arrays, changed by the option buttons and sent to the
        /// camera only in button_Option_OK_Click; m_nCurrentZoom is the zoom step.
        /// </summary>
        private int m_nCurrentEffect = 0;
        private int m_nCurrentResolution = 0;
        private int m_nCurrentZoom = 0;
        /// <summary>
        /// Holds an OUT_FORMAT value rather than an array index, so button_Format_Click flips it
        /// between the two enum values.
        /// </summary>
        private int m_nCurrentFormat = (int)CamNet.Cam.OUT_FORMAT.TYPE_JPG;
        private int m_nCurrentSave = 0;

        /// <summary>
        /// Mirror the camera's state so CloseCam and the Start/End handlers act only when needed.
        /// </summary>
        private bool m_bOpen = false;
        private bool m_bPreviewing = false;
        private bool m_bFlash = false;
        private bool m_bEnableAAF = false;

        /// <summary>
        /// Exposure level shown on trackBar_Exposure, whose range is 0 to 5, so any value written
        /// to it must fall in that range.
        /// </summary>
        int m_nEvValue = 2;
        /// <summary>
        /// EXIF off also forces GPS off; OnCaptureStatus reads m_bEXIF to decide whether to tag the
        /// file.
        /// </summary>
        bool m_bEXIF = true;
        bool m_bGPS = false;
        /// <summary>
        /// Passed to Capture and SetCameraOption, and refreshed from the camera whenever the
        /// options are read.
        /// </summary>
        string m_strSavePath = "";

        CamNet.Cam.CAMERA_OPTION m_CamOption = new CamNet.Cam.CAMERA_OPTION();

        /// <summary>
        /// Stays MODEL_TYPE_UNKNOWN until Open succeeds, and chooses the AF, white balance and EXIF
        /// model behaviour.
        /// </summary>
        CamNet.MODEL_TYPE m_Model = CamNet.MODEL_TYPE.MODEL_TYPE_UNKNOWN;

        /// <summary>
        /// External program that OnCaptureStatus starts with the quoted path of the saved file.
        /// </summary>
        string m_strViewerPath = "";

        public Form_Cam_VGA()
        {
            InitializeComponent();
        }
               
        /// <summary>
        /// Sets all nine button states in one call so each handler states the full state; AF is
        /// enabled only when bAF is set and the model supports auto focus.
        /// </summary>
        private void ButtonEnable(bool bOpen, bool bClose, bool bStart, bool bEnd
           , bool bCapture, bool bFlash, bool bAF, bool bZoom, bool bOption)
        {
            this.button_Open.Enabled = bOpen;
            this.button_Close.Enabled = bClose;

            this.button_Start.Enabled = bStart;
            this.button_End.Enabled = bEnd;

            this.button_Capture.Enabled = bCapture;
            this.button_Flash.Enabled = bFlash;
            // The same three models that button_AF_Click sends AutoFocus to; for any other model
            // AF stays disabled whatever bAF says.
            if (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_M3|| m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_UL10 || m_Model ==CamNet.MODEL_TYPE.MODEL_TYPE_JELI)
                this.button_AF.Enabled = bAF;
            else
                this.button_AF.Enabled = false;

            this.button_Zoom.Enabled = bZoom;

            this.button_Option.Enabled = bOption;

         }

        /// <summary>
        /// Startup order matters: the camera must be open before the captions are built from
        /// m_Model and before the options, version and preview calls.
        /// </summary>
        private void Form_Cam_Load(object sender, System.EventArgs e)
        {
            m_Cam = new CamNet.Cam();
            m_CamOption = new CamNet.Cam.CAMERA_OPTION();

            // Places the preview below the top button row.
            pictureBox_Preview.Size = new Size(475, 360);
            pictureBox_Preview.Location = new Point(0, 120);

            // 비활성화
            OptionVisible(false);
            // 카메라를 연다 
            OpenCam();
                      
            // 버튼 캡션을 초기화한다.
            m_Caption = new CameraButtonCaption(m_Model);

            // 카메라 옵션 불러오기
            StringBuilder strPath = new StringBuilder(260);
            // Fills m_CamOption and writes the save path into the 260-character buffer.
            m_Cam.GetCameraOption(out m_CamOption, strPath);
            m_strSavePath = strPath.ToString();
                       
            this.UpdateVersion();

            // Registers the three camera callbacks; only the capture handler does real work.
            m_CamMessage.AFStatusFunc += new CamNet.AFStatusDelegate(ReceiveAfMsg);
            m_CamMessage.CaptureNotifyFunc += new CamNet.CaptureNotifyDelegate(OnCaptureStatus);
            m_CamMessage.GPSStatusFunc += new CamNet.GPSStatusDelegate(OnGpsStatus);

            m_strViewerPath = "Flash Disk\\Camera\\Viewer.exe";

            // Waits half a second before starting the preview.
            System.Threading.Thread.Sleep(500);

            // When OpenCam reported failure only Open is enabled, so the user can try again.
            if (m_bOpen == false)
            {
                ButtonEnable(true, false, false, false, false, false, false, false, false);
                return;
            }
            m_Cam.PreviewStart();
            m_bPreviewing = true;

            // Previewing state: Start and Open are off, everything else is on.
            ButtonEnable(false, true, false, true, true, true, true, true, true);
        }

        /// <summary>
        /// The option panel and its OK button are always shown or hidden together.
        /// </summary>
        public void OptionVisible(bool bVisible)
        {
            this.button_Option_OK.Visible = bVisible;
            this.panel_Option.Visible = bVisible;
        }

        /// <summary>
        /// After reopening, the preview is not running, so Start is enabled while End, Capture, AF
        /// and Zoom stay off.
        /// </summary>
        private void button_Open_Click(object sender, System.EventArgs e)
        {
            OpenCam();   
            if (m_bOpen == true)
                this.ButtonEnable(false, true, true, false, false, true, false, false, true);
        }

        /// <summary>
        /// Sets m_bOpen only on success; on failure it shows a message box and leaves the flag
        /// unchanged.
        /// </summary>
        private void OpenCam()
        {
            // Open binds the camera to this form and to the preview picture box by their window
            // handles.
            m_Model = m_Cam.Open(this.Handle,this.pictureBox_Preview.Handle);
            if (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_UNKNOWN)
            {
                MessageBox.Show("Camera can not open");
                return;
            }
          
            m_bOpen = true;
        }

        /// <summary>
        /// Stops the preview before closing the device; because each step clears its flag, a second
        /// call does nothing.
        /// </summary>
        private void CloseCam()
        {
            if (m_bPreviewing == true)
            {
                m_Cam.PreviewStop();
                this.pictureBox_Preview.Invalidate();
                m_bPreviewing = false;
            }

            if (m_bOpen == true)
            {
                m_Cam.Close();
                m_bOpen = false;
            }
        }

        /// <summary>
        /// Shows the three version strings in the option panel label and returns whether GetVersion
        /// succeeded.
        /// </summary>
        private bool UpdateVersion()
        {
            StringBuilder sDllVersion = new StringBuilder();
            StringBuilder sDrvVersion = new StringBuilder();
            StringBuilder sSensorVersion = new StringBuilder();

            string strVersion = "";

            if (m_Cam.GetVersion(sDllVersion, sDrvVersion, sSensorVersion))
            {
                // Produces two lines, for example "Dll: a\tRelease: b" then "Pixels: c".
                strVersion = "Dll: " + sDllVersion.ToString() + "\t" +
                    "Release: " + sDrvVersion.ToString() + "\n" +
                    "Pixels: " + sSensorVersion.ToString();
                this.label_Option_Version.Text = strVersion;
                return true;
            }

            strVersion = "Failed getting versions";
            this.label_Option_Version.Text = strVersion;

            return false;
        }
            

        /// <summary>
        /// Leaves only Open enabled once the camera is closed.
        /// </summary>
        private void button_Close_Click(object sender, System.EventArgs e)
        {  
            CloseCam();
            ButtonEnable(true, false, false, false, false, false, false, false, false);
        }

        /// <summary>
        /// Ignored while a preview is already running, so repeated clicks do not restart it.
        /// </summary>
        private void button_Start_Click(object sender, System.EventArgs e)
        {
            if (m_bPreviewing == false)
            {
                m_Cam.PreviewStart();
                m_bPreviewing = true;
                ButtonEnable(false, true, false, true, true, true, true, true, true);
                this.pictureBox_Preview.Invalidate();
            }
        }

        /// <summary>
        /// The stopped state keeps Flash, AF and Option usable but disables Capture and Zoom.
        /// </summary>
        private void button_End_Click(object sender, System.EventArgs e)
        {
            if (m_bPreviewing == true)
            {
                m_Cam.PreviewStop();
                m_bPreviewing = false;
                ButtonEnable(false, true, true, false, false, true, true, false, true);
                this.pictureBox_Preview.Invalidate();
            }
        }

        /// <summary>
        /// Returns at once; progress and the saved file path arrive later through OnCaptureStatus.
        /// </summary>
        private void button_Capture_Click(object sender, System.EventArgs e)
        {  
          m_Cam.Capture(m_strSavePath);
        }

        /// <summary>
        /// The m_bFlash flag and the button text track the state the form last requested.
        /// </summary>
        private void button_Flash_Click(object sender, System.EventArgs e)
        {
            if (m_bFlash == false)
            {
                m_Cam.FlashOn();
                m_bFlash = true;
                this.button_Flash.Text = "Fls On";
            }
            else
            {
                m_Cam.FlashOff();
                m_bFlash = false;
                this.button_Flash.Text = "Fls Off";
            }
        }

        /// <summary>
        /// Only M3, JELI and UL10 send an auto focus request; every other model does nothing.
        /// </summary>
        private void button_AF_Click(object sender, System.EventArgs e)
        {
            switch (m_Model)
            {
                case CamNet.MODEL_TYPE.MODEL_TYPE_M3:
                case CamNet.MODEL_TYPE.MODEL_TYPE_JELI:
                case CamNet.MODEL_TYPE.MODEL_TYPE_UL10:  
                    m_Cam.AutoFocus();  
                    break;

                case CamNet.MODEL_TYPE.MODEL_TYPE_M2GJ:
                case CamNet.MODEL_TYPE.MODEL_TYPE_OV798:
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Clamps the zoom step to what the current resolution allows and reapplies step 0.
        /// Example: at resolution 5 with step 2, the step becomes 0; at resolution 6 zoom is forced
        /// to 0 and the Zoom button is disabled.
        /// </summary>
        private void InitZoomOnBlack()
        {
            switch (this.m_CamOption.nResolution)
            {
                case 0:         // 80 X 60
                case 1:         // 128 X 96
                case 2:         // 320 X 240
                    {
                        ButtonEnable(false, false, false, true, true, true, true, true, true);
                    }
                    break;
                case 4:         // 640 X 480
                    {
                        if (m_nCurrentZoom > 2)
                            m_nCurrentZoom = 0;

                        ButtonEnable(false, false, false, true, true, true, true, true, true);
                    }
                    break;
                case 5:         // 1600 X 1200
                    {
                        if (m_nCurrentZoom > 1)
                            m_nCurrentZoom = 0;

                        ButtonEnable(false, false, false, true, true, true, true, true, true);
                    }
                    break;
                case 6:           // 2560 X 1920
                    {
                        m_nCurrentZoom = 0;
                        ButtonEnable(false, false, false, true, true, true, true, false, true);
                    }
                    break;
            }

            // Sends the zoom and updates its caption only when the step ends up at 0.
            if (m_nCurrentZoom == 0)
            {
                this.m_Cam.Zoom(m_nCurrentZoom);
                string strZoomText = this.m_Caption.Zoom[this.m_Caption.m_nZoom[m_nCurrentZoom]];
                this.button_Zoom.Text = strZoomText;
            }
        }
    
        /// <summary>
        /// Steps zoom cyclically, where the number of steps depends on resolution: 3 at 640x480, 2
        /// at 1600x1200, 1 at 2560x1920 and 4 otherwise.
        /// </summary>
        private void button_Zoom_Click(object sender, System.EventArgs e)
        {
            int nSize = 4;

            switch (m_CamOption.nResolution)
            {
               case 4:         // 640 X 480
                    nSize = 3;
                    break;
                case 5:         // 1600 X 1200
                    nSize = 2;
                    break;
                case 6:           // 2560 X 1920
                    nSize = 1;
                    break;
                default:
                    break;
            }
            string szText = "";

            // Example: at 640x480 (nSize 3) with current step 2, nZoom becomes 3, which is at
            // least nSize, so it wraps to 0.
            int nZoom = m_nCurrentZoom + 1;
            if (nZoom >= nSize)
            {    
                nZoom = 0;
            }

            // The step and caption change only when the camera accepts the new step.
            if (false == m_Cam.Zoom(nZoom))
                return;

            m_nCurrentZoom = nZoom;

            szText = m_Caption.Zoom[m_Caption.m_nZoom[m_nCurrentZoom]];
            this.button_Zoom.Text = szText;
        }

        /// <summary>
        /// Stops the preview, reads the current options from the camera, fills the option button
        /// captions, and copies the values into the m_nCurrent fields that the option buttons edit.
        /// </summary>
        private void button_Option_Click(object sender, System.EventArgs e)
        {
              m_Cam.PreviewStop();
              m_bPreviewing = false;
              ButtonEnable(false, true, true, false, false, true, true, false, true);
              this.pictureBox_Preview.Invalidate();

              StringBuilder strPath = new StringBuilder(260);
              m_Cam.GetCameraOption(out m_CamOption, strPath);

              string strButton;
              if (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_M3)
                strButton = "WB: " + m_Caption.Effect[m_CamOption.nImgbalance];
              else 
                  strButton = "Effect: " + m_Caption.Effect[m_CamOption.nImgEffect];
              this.button_Effect.Text = strButton;


              int nRes = 0;
              // Turns the stored resolution value into its position in m_nResolution; if it is not
              // found, nRes stays 0.
              for (int i = 0, nEnum = this.m_Caption.m_nResolution.Length; i < nEnum; i++)
              {
                  //  리스트에서 다른 값을 선택하지 않으면 현재 해상도를 표시하기 위해
                  //  m_Caption.m_nResolution에서 저장된 해상도값을 찾음
                  if (this.m_Caption.m_nResolution[i] == this.m_CamOption.nResolution)
                  {
                      nRes = i;
                      break;
                  }


              }
              // Captions are looked up in two steps: the position gives a resolution value, and
              // that value indexes the caption array.
              strButton = m_Caption.Resolution[m_Caption.m_nResolution[nRes]];
              this.button_Resolution.Text = strButton;
               
              strButton = "Format: " + m_Caption.Format[m_CamOption.nSaveFormat];
              this.button_Format.Text = strButton;

              strButton = "Save: " + m_Caption.SaveType[m_CamOption.nNamePrefix];
              this.button_Save_Mode.Text = strButton;

              m_strSavePath = strPath.ToString();
              this.textBox_Save_Path.Text = m_strSavePath;

              // 현재 카메라 옵션 값 저장
              if (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_M3)
                m_nCurrentEffect = m_CamOption.nImgbalance;
              else
                  m_nCurrentEffect = m_CamOption.nImgEffect;

              m_nCurrentResolution = nRes;
              m_nCurrentFormat = m_CamOption.nSaveFormat;
              m_nCurrentSave = m_CamOption.nNamePrefix;

              // The brightness must be within the track bar range of 0 to 5, or setting Value
              // throws.
              m_nEvValue = m_Cam.GetBrightness();
              this.trackBar_Exposure.Value = m_nEvValue;

              // When name prefixing is enabled the path cannot be edited here.
              if (m_nCurrentSave == (int)CamNet.Cam.SAVE_PREFIX.PREFIX_ENABLE)
                  this.textBox_Save_Path.Enabled = false;

          this.OptionVisible(true);
        }

        /// <summary>
        /// Moves to the next effect, or white balance on M3, and wraps to the first entry after the
        /// one captioned "Incandescent".
        /// </summary>
        private void button_Effect_Click(object sender, System.EventArgs e)
        {
            string[] strCaptions = m_Caption.Effect;
            int[] nIndex = m_Caption.m_nEffect;

            // As in button_Option_Click, M3 edits white balance and the other models the effect.
            string strButton = (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_M3) ? "WB: " : "Effect: ";
            // Post-increment: the caption checked belongs to the current index, and the counter
            // has already moved on. Example: index 2, not "Incandescent", becomes 3 and shows
            // caption 3.
            if ( strCaptions[nIndex[m_nCurrentEffect++]] == "Incandescent")
            {
                m_nCurrentEffect = 0;
                strButton += m_Caption.Effect[m_Caption.m_nEffect[m_nCurrentEffect]];
            }

            else
                strButton += m_Caption.Effect[m_Caption.m_nEffect[m_nCurrentEffect]];


            this.button_Effect.Text = strButton;
        }

        /// <summary>
        /// Steps through the resolution list the same way, wrapping to index 0 after the entry
        /// captioned "2560X1920".
        /// </summary>
        private void button_Resolution_Click(object sender, System.EventArgs e)
        {
            string strButton = "";

            string[] strCaptions = m_Caption.Resolution;
            int[] nIndex = m_Caption.m_nResolution;
     
            if (strCaptions[nIndex[m_nCurrentResolution++]] == "2560X1920")
            {
                m_nCurrentResolution = 0;
                strButton = m_Caption.Resolution[m_Caption.m_nResolution[m_nCurrentResolution]];
            }
            else
                strButton = m_Caption.Resolution[m_Caption.m_nResolution[m_nCurrentResolution]];

            this.button_Resolution.Text = strButton;
        }

        /// <summary>
        /// Switches between RAW and JPG, and any other value becomes RAW.
        /// </summary>
        private void button_Format_Click(object sender, System.EventArgs e)
        {
            if (m_nCurrentFormat == (int)CamNet.Cam.OUT_FORMAT.TYPE_RAW)
                m_nCurrentFormat = (int)CamNet.Cam.OUT_FORMAT.TYPE_JPG;
            else
                m_nCurrentFormat = (int)CamNet.Cam.OUT_FORMAT.TYPE_RAW;

            string strButton = "Format: " + m_Caption.Format[m_nCurrentFormat];
            this.button_Format.Text = strButton;
        }

        /// <summary>
        /// Turning the prefix on locks the path box, and turning it off unlocks it, matching the
        /// rule in button_Option_Click.
        /// </summary>
        private void button_Save_Mode_Click(object sender, System.EventArgs e)
        {
            if (m_nCurrentSave == (int)CamNet.Cam.SAVE_PREFIX.PREFIX_ENABLE)
            {
                m_nCurrentSave = (int)CamNet.Cam.SAVE_PREFIX.PREFIX_DISABLE;
                this.textBox_Save_Path.Enabled = true;
            }
            else
            {
                m_nCurrentSave = (int)CamNet.Cam.SAVE_PREFIX.PREFIX_ENABLE;
                this.textBox_Save_Path.Enabled = false;
            }

            string strButton = "Save: " + m_Caption.SaveType[m_nCurrentSave];
            this.button_Save_Mode.Text = strButton;
        }

        /// <summary>
        /// Writes the edited settings back to the camera, hides the panel and restarts the preview.
        /// </summary>
        private void button_Option_OK_Click(object sender, System.EventArgs e)
        {
            m_nEvValue = trackBar_Exposure.Value;

            // Turns the local index back into the camera's value through m_nEffect; M3 stores it
            // as white balance and the other models as the image effect.
            if (m_Model == CamNet.MODEL_TYPE.MODEL_TYPE_M3)
                m_CamOption.nImgbalance = m_Caption.m_nEffect[m_nCurrentEffect];
            else
                m_CamOption.nImgEffect = m_Caption.m_nEffect[m_nCurrentEffect];

            // Likewise maps the resolution position back to the camera's resolution value.
            m_CamOption.nResolution = m_Caption.m_nResolution[m_nCurrentResolution];
            m_CamOption.nSaveFormat = m_nCurrentFormat;
            m_CamOption.nNamePrefix = m_nCurrentSave;

            m_strSavePath = this.textBox_Save_Path.Text;
            // The path is taken from the text box even when it was locked, so the last shown path
            // is what gets sent.
            m_Cam.SetCameraOption(ref m_CamOption, m_strSavePath);
            m_Cam.Brightness(m_nEvValue);

            this.OptionVisible(false);
            m_Cam.PreviewStart();
            m_bPreviewing = true;
            this.pictureBox_Preview.Invalidate();
            ButtonEnable(false, true, false, true, true, true, true, true, true);

        }

        /// <summary>
        /// Shows the soft input panel so the save path can be typed.
        /// </summary>
        private void textBox_Save_Path_GotFocus(object sender, System.EventArgs e)
        {
            SipShowIM(SIPF_ON);
        }

         /// <summary>
         /// Handles both the form's Closed event and the Cam Close button in the designer wiring;
         /// releases the camera before closing.
         /// </summary>
         private void Form_Cam_Closed(object sender, System.EventArgs e)
        {
            CloseCam();
            Close();
        }


        /// <summary>
        /// Same close sequence as Form_Cam_Closed: release the camera, then close the form.
        /// </summary>
        private void button_Cam_Close_Click(object sender, System.EventArgs e)
        {
            this.CloseCam();
            this.Close();
        }

        /// <summary>
        /// GPS depends on EXIF: turning EXIF off clears GPS and disables its button, and turning
        /// EXIF back on only re-enables the button.
        /// </summary>
        private void button_EXIF_Click(object sender, System.EventArgs e)
        {
            if (m_bEXIF == true)
            {
                m_bEXIF = false;
                this.button_EXIF.Text = "EXIF: Off";

                m_bGPS = false;
                this.button_GPS.Text = "GPS: Off";
                this.button_GPS.Enabled = false;
            }
            else
            {
                m_bEXIF = true;
                this.button_EXIF.Text = "EXIF: On";

                this.button_GPS.Enabled = true;
            }
        }

        /// <summary>
        /// Only toggles the flag and its caption.
        /// </summary>
        private void button_GPS_Click(object sender, System.EventArgs e)
        {
            if (m_bGPS == false)
            {
                m_bGPS = true;
                this.button_GPS.Text = "GPS: On";
            }
            else
            {
                m_bGPS = false;
                this.button_GPS.Text = "GPS: Off";
            }
        }
        
        /// <summary>
        /// Recognises the three focus states but takes no action on any of them.
        /// </summary>
        public void ReceiveAfMsg(CamNet.AF_STATUS nStatus)
        {
            switch (nStatus)
            {
                case CamNet.AF_STATUS.AFSTATUS_CLASSIC_FOCUSING:          // CAF
                    break;
                case CamNet.AF_STATUS.AFSTATUS_AUTO_FOCUSING:             // AAF
                    break;
                case CamNet.AF_STATUS.AFSTATUS_AUTO_FOCUSED:              // AAF success
                    break;
            }
        }

        private void OnGpsStatus(bool bOn)
        {
        }

        /// <summary>
        /// Only CAPSTATUS_END does work: it fetches the saved file path, optionally inserts EXIF
        /// data, and opens the file in the viewer.
        /// </summary>
        private void OnCaptureStatus(CamNet.CAP_STATUS status)
        {
            switch (status)
            {
                case CamNet.CAP_STATUS.CAPSTATUS_BEGIN:
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_PROCESSING:
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_MAKEJPEG:
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_MAKEFILE:
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_BUTTONPUSH:
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_END:
                    {
                        // Only the part of the returned path before a NUL is kept below.
                        string CurPath;
                        // The returned path may carry trailing NUL characters, which the code
                        // below trims.
                        m_Cam.GetLastSaveFilePath(out CurPath);
                        if (m_bEXIF == true && m_nCurrentFormat == (int)CamNet.Cam.OUT_FORMAT.TYPE_JPG)
                        { 
                            int nNullPos = CurPath.Length;     // 검사위치

                            //유니코드에서 반드시 필요한 NULL값의 위치를 저장한다.
                            for (int i = 0; i < CurPath.Length; i++)
                            {
                                // If no NUL is found nNullPos stays at the length and the whole
                                // path is kept.
                                if (CurPath[i] == '\0')
                                {
                                    nNullPos = i;
                                    break;
                                }
                            }

                            // 앞에서 부터 저장된 파일경로명을 끝부분(NULL)까지 SubString한다.
                            CurPath = CurPath.Substring(0, nNullPos);
                            
                            // 데이터 담을 구조체
                            CamNet.Cam.ExifInfo exifInfo = new CamNet.Cam.ExifInfo();

                            // The file name is the last segment after a backslash; a path with no
                            // backslash yields the whole path.
                            char[] delimiter = new char[] { '\\' };
                            string[] split = CurPath.Split(delimiter);
                            string filePath = CurPath;
                            string fileName = split[split.Length - 1];

                            exifInfo.TitleName = fileName;
                            exifInfo.Make = "Example Devices Ltd";

                            // The EXIF model text is chosen by the detected camera model, and
                            // JELI, M2GJ and unknown models fall back to the default.
                            switch (m_Model)
                            {
                                case CamNet.MODEL_TYPE.MODEL_TYPE_M3:
                                    exifInfo.Model = "Handheld BLACK";
                                    break;
                                case CamNet.MODEL_TYPE.MODEL_TYPE_OV798:
                                    exifInfo.Model = "Handheld";
                                    break;
                                case CamNet.MODEL_TYPE.MODEL_TYPE_UL10:
                                    exifInfo.Model = "UL10";
                                    break;

                                case CamNet.MODEL_TYPE.MODEL_TYPE_JELI:
                                case CamNet.MODEL_TYPE.MODEL_TYPE_M2GJ:
                                default:
                                    exifInfo.Model = "Handheld";
                                    break;
                            }

                            // Runs only for JPEG output with EXIF on; RAW files are never tagged.
                            m_Cam.InsertExifInformation(filePath, exifInfo);
                        }

                        // Cuts at the first NUL again, because the EXIF branch, which trims the
                        // path, may have been skipped.
                        System.Diagnostics.Process.Start(m_strViewerPath, "\"" + CurPath.Split('\0')[0] + "\"");  

                    }
                    break;
                case CamNet.CAP_STATUS.CAPSTATUS_ERROR:
                    break;
            }
        }    
    }
}
