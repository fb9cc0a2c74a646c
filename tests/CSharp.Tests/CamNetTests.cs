/*
 * Exercises the Cam wrapper and CameraMessage directly, without forms. Each test gets its own Cam
 * and a fresh DEVICE_DIR folder, where camera.txt names the model and optionally a scanner type.
 * Tests open the camera, run preview, capture, option, Exif and capture-path calls, then check
 * return values, the files written and the notifications posted. Notifications come as window
 * messages, so tests pump with Device.Pump before asserting on them. CamPowerResume is imported
 * straight from CAM.dll to trigger the power-resume broadcast.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using CamNet;
using Xunit;

namespace Tests
{
    // CamNet (002) against the CAM.dll stand-in: camera.txt in DEVICE_DIR names the model.
    public class CamNetTests
    {
        /// <summary>
        /// The return value is asserted as 1 while a listener is registered and as 0 after it is
        /// unregistered.
        /// </summary>
        [DllImport("CAM.dll")]
        static extern int CamPowerResume();

        readonly Cam cam = new Cam();
        readonly string dir = Device.NewDir();

        // Opens the camera (UL10) and sets the options: resolution, format, prefix, folder dir.
        Cam.CAMERA_OPTION Open(int resolution, int format, int prefix)
        {
            Device.Write(dir, "camera.txt", "UL10 HHP");
            Assert.Equal(MODEL_TYPE.MODEL_TYPE_UL10, cam.Open(IntPtr.Zero, IntPtr.Zero));
            Cam.CAMERA_OPTION o = new Cam.CAMERA_OPTION();
            o.nResolution = resolution;
            o.nSaveFormat = format;
            o.nNamePrefix = prefix;
            Assert.True(cam.SetCameraOption(ref o, dir));
            return o;
        }

        /// <summary>
        /// Cuts a native, NUL-padded buffer at its first NUL, e.g. "dir/shot.bmp\0\0…" becomes
        /// "dir/shot.bmp". With no NUL, IndexOf returns -1 and Substring throws.
        /// </summary>
        static string Trim(string path) { return path.Substring(0, path.IndexOf('\0')); }

        [Fact]
        public void OpenReportsTheModelOfCameraTxtAndNoneFails()
        {
            // The second word of camera.txt selects the scanner type reported by GetScannerType.
            Device.Write(dir, "camera.txt", "ML2000 SYMBOL");
            Assert.Equal(MODEL_TYPE.MODEL_ML2000, cam.Open(IntPtr.Zero, IntPtr.Zero));
            Assert.Equal(SCANNER_TYPE.SCANNER_SYMBOL, cam.GetScannerType());
            Assert.True(cam.Close());
            Assert.False(cam.PreviewStart());

            // An unknown model makes Open report MODEL_UNKNOWN, and the mode-based Open and
            // Capture then both fail.
            Device.Write(dir, "camera.txt", "none");
            Assert.Equal(MODEL_TYPE.MODEL_UNKNOWN, cam.Open(IntPtr.Zero, IntPtr.Zero));
            Assert.False(cam.Open(IntPtr.Zero, CAMERA_MODE.MODE_SINGLE, VIDEO_TYPE.VIDEO_TYPE_CLOSE));
            Assert.False(cam.Capture(dir));
        }

        [Fact]
        public void PreviewRunsBetweenStartAndStop()
        {
            Open(Cam.OPTION_RESOLUTION_320X240, Cam.OPTION_SAVE_FORMAT_JPG, 0);
            Assert.True(cam.PreviewStart());
            // Two bytes per pixel: 320 × 240 × 2 = 153600 bytes while previewing.
            Assert.Equal(320u * 240 * 2, cam.GetBufferSize());
            Assert.True(cam.PreviewStop());
            Assert.Equal(0u, cam.GetBufferSize());
        }

        [Fact]
        public void CaptureSavesADateNamedJpgAndPostsTheStagesInOrder()
        {
            Open(Cam.OPTION_RESOLUTION_640X480, Cam.OPTION_SAVE_FORMAT_JPG, Cam.OPTION_IMAGE_FILENAME_PREF_DATE);
            CameraMessage msg = new CameraMessage();
            List<CAP_STATUS> stages = new List<CAP_STATUS>();
            // The handler is attached before Capture so that no stage is missed. The full list is
            // then checked in order.
            msg.CaptureNotifyFunc += s => stages.Add(s);

            Assert.True(cam.Capture(dir));
            Assert.True(Device.Pump(() => stages.Contains(CAP_STATUS.CAPSTATUS_END)));
            Assert.Equal(new List<CAP_STATUS> { CAP_STATUS.CAPSTATUS_BEGIN, CAP_STATUS.CAPSTATUS_PROCESSING,
                CAP_STATUS.CAPSTATUS_MAKEJPEG, CAP_STATUS.CAPSTATUS_MAKEFILE, CAP_STATUS.CAPSTATUS_END }, stages);
            string file = Directory.GetFiles(dir, "*.jpg")[0];
            Assert.Matches(@"^\d{8}_\d{6}\.jpg$", Path.GetFileName(file));
            using (Image image = Image.FromFile(file))
                Assert.Equal(new Size(640, 480), image.Size);
        }

        [Fact]
        public void LastSaveFilePathIsTheSerialNamedBmpInTheCeFolder()
        {
            // Turns dir into a backslash folder under Pictures, e.g. "/tmp/device-x" becomes
            // "\tmp\device-x\Pictures".
            string folder = "\\" + dir.TrimStart('/').Replace('/', '\\') + "\\Pictures";
            Cam.CAMERA_OPTION o = Open(Cam.OPTION_RESOLUTION_320X240, Cam.OPTION_SAVE_FORMAT_BMP, Cam.OPTION_IMAGE_FILENAME_PREF_SERIAL);
            Assert.True(cam.SetCameraOption(ref o, folder));

            Assert.True(cam.Capture(folder));
            string path;
            Assert.True(cam.GetLastSaveFilePath(out path));
            Assert.Matches(@"\\Pictures\\IMG_\d{4}\.bmp$", path);
            Assert.StartsWith(folder, path);
            // Maps the reported backslash path back to the real file by taking its name and
            // opening it under dir/Pictures.
            using (Image image = Image.FromFile(Path.Combine(dir, "Pictures", Path.GetFileName(path.Replace('\\', '/')))))
                Assert.Equal(new Size(320, 240), image.Size);
        }

        [Fact]
        public void FlashZoomAndBrightnessHoldWhatWasSetWithinRange()
        {
            // No Open is needed for these setters. Zoom 4 and brightness 6 are refused, and the
            // last accepted values 2 and 4 are kept.
            Assert.True(cam.FlashOn());
            Assert.True(cam.GetFlashState());
            Assert.True(cam.FlashOff());
            Assert.False(cam.GetFlashState());

            Assert.True(cam.Zoom(2));
            Assert.False(cam.Zoom(4));
            Assert.Equal(2, cam.GetZoom());

            Assert.True(cam.Brightness(4));
            Assert.False(cam.Brightness(6));
            Assert.Equal(4, cam.GetBrightness());
        }

        [Fact]
        public void OptionSetIsReadBackAndAnUnknownResolutionIsRefused()
        {
            Cam.CAMERA_OPTION o = Open(Cam.OPTION_RESOLUTION_2048X1536, Cam.OPTION_SAVE_FORMAT_BMP, 1);
            o.nImgEffect = Cam.OPTION_IMAGE_SEPIA_EFFECT;
            Assert.True(cam.SetCameraOption(ref o, dir));
            // Resolution 3 is refused, and the read-back below shows that neither it nor
            // "elsewhere" replaced the stored options or folder.
            o.nResolution = 3;
            Assert.False(cam.SetCameraOption(ref o, "elsewhere"));

            Cam.CAMERA_OPTION got;
            StringBuilder folder = new StringBuilder(260);
            Assert.True(cam.GetCameraOption(out got, folder));
            Assert.Equal(Cam.OPTION_RESOLUTION_2048X1536, got.nResolution);
            Assert.Equal(Cam.OPTION_SAVE_FORMAT_BMP, got.nSaveFormat);
            Assert.Equal(Cam.OPTION_IMAGE_SEPIA_EFFECT, got.nImgEffect);
            Assert.Equal(dir, folder.ToString());
        }

        [Fact]
        public void AutoFocusPostsFocusingThenFocusedOnlyWhilePreviewing()
        {
            Open(Cam.OPTION_RESOLUTION_640X480, Cam.OPTION_SAVE_FORMAT_JPG, 0);
            CameraMessage msg = new CameraMessage();
            List<AF_STATUS> seen = new List<AF_STATUS>();
            msg.AFStatusFunc += s => seen.Add(s);

            cam.PreviewStop();
            // AutoFocus fails while preview is stopped; after PreviewStart it posts focusing, then
            // focused.
            Assert.False(cam.AutoFocus());
            cam.PreviewStart();
            Assert.True(cam.AutoFocus());
            Assert.True(Device.Pump(() => seen.Count == 2));
            Assert.Equal(new List<AF_STATUS> { AF_STATUS.AFSTATUS_AUTO_FOCUSING, AF_STATUS.AFSTATUS_AUTO_FOCUSED }, seen);
        }

        [Fact]
        public void ExifInsertWritesTitleMakeAndModelIntoTheJpg()
        {
            Open(Cam.OPTION_RESOLUTION_320X240, Cam.OPTION_SAVE_FORMAT_JPG, 1);
            Assert.True(cam.Capture(dir));
            string path;
            cam.GetLastSaveFilePath(out path);

            Cam.ExifInfo e = new Cam.ExifInfo();
            e.TitleName = Path.GetFileName(path);
            e.Make = "Example Devices Ltd";
            e.Model = "UL10";
            Assert.True(cam.InsertExifInformation(path, e));
            // Inserting a second time must still succeed. The single occurrence of the Make text
            // checked below shows the tag is not duplicated.
            Assert.True(cam.InsertExifInformation(path, e));
            Assert.False(cam.InsertExifInformation(path + ".none", e));

            string bytes = Encoding.ASCII.GetString(File.ReadAllBytes(path));
            Assert.Equal(bytes.IndexOf("Example Devices Ltd"), bytes.LastIndexOf("Example Devices Ltd"));
            // Model and title are stored with a trailing NUL, and the image must still load
            // afterwards.
            Assert.Contains("UL10\0", bytes);
            Assert.Contains(e.TitleName + "\0", bytes);
            using (Image image = Image.FromFile(path))
                Assert.Equal(320, image.Width);
        }

        [Fact]
        public void OldApiSettingsAreReadBack()
        {
            Assert.True(cam.SetAfMode(AF_MODE.AF_MODE_MACRO));
            Assert.Equal(AF_MODE.AF_MODE_MACRO, cam.GetAfMode());
            Assert.True(cam.SetWhiteBalance(WHITE_BALANCE.WB_CLOUDY));
            // Out-of-range values (white balance 9, quality 3) are refused, and the previously set
            // values remain.
            Assert.False(cam.SetWhiteBalance((WHITE_BALANCE)9));
            Assert.Equal(WHITE_BALANCE.WB_CLOUDY, cam.GetWhiteBalance());
            Assert.True(cam.SetContrast(1));
            Assert.True(cam.SetSharpness(5));
            Assert.Equal(1, cam.GetContrast());
            Assert.Equal(5, cam.GetSharpness());
            Assert.True(cam.SetQuality(0));
            Assert.False(cam.SetQuality(3));
            Assert.Equal(0, cam.GetQuality());
            Assert.True(cam.SetInsertDateTimeEnable(true));
            Assert.True(cam.GetRegInsertDateTimeEnable());
            Assert.True(cam.AlwaysFlash(true));
            Assert.True(cam.GetFlashState());
            Assert.True(cam.SetRegCapturePath(new StringBuilder(dir), new StringBuilder("shot.jpg")));
            StringBuilder path = new StringBuilder(260), name = new StringBuilder(260);
            Assert.True(cam.GetRegCapturePathEx(path, name));
            // Folder and name are joined with "|" so that both are compared in one assertion.
            Assert.Equal(dir + "|shot.jpg", path + "|" + name);
        }

        [Fact]
        public void CaptureExSavesTheCustomNameOrTheDateAndFillsThePath()
        {
            Open(Cam.OPTION_RESOLUTION_640X480, Cam.OPTION_SAVE_FORMAT_JPG, 0);
            cam.SetRegCapturePath(new StringBuilder(dir), new StringBuilder("shot.bmp"));
            char[] path = new char[260];
            // The file starts with 'B', the start of a BMP header, even though the option format
            // is JPG.
            Assert.True(cam.CaptureEx(SAVE_TYPE.SAVE_CUSTOM, true, path));
            Assert.Equal(dir + "/shot.bmp", Trim(new string(path)));
            Assert.Equal((byte)'B', File.ReadAllBytes(dir + "/shot.bmp")[0]);

            // The same path buffer is reused; SAVE_DATE fills it with a date-named JPG path.
            Assert.True(cam.CaptureEx(SAVE_TYPE.SAVE_DATE, true, path));
            Assert.Matches(@"/\d{8}_\d{6}\.jpg$", Trim(new string(path)));

            cam.SetRegCapturePath(new StringBuilder(dir), new StringBuilder(""));
            // With an empty custom name, a custom capture fails.
            Assert.False(cam.CaptureEx(SAVE_TYPE.SAVE_CUSTOM, true, path));
        }

        [Fact]
        public void PowerResumeIsRaisedOnlyWhileRegistered()
        {
            CameraMessage msg = new CameraMessage();
            int resumed = 0;
            msg.DeviceResumeFunc += () => resumed++;

            // The event fires only between RegisterPowerResume(true) and
            // RegisterPowerResume(false).
            msg.RegisterPowerResume(true);
            Assert.Equal(1, CamPowerResume());
            Assert.True(Device.Pump(() => resumed == 1));
            msg.RegisterPowerResume(false);
            Assert.Equal(0, CamPowerResume());
        }
    }
}
