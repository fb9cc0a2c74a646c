/*
 * Drives the two camera forms, Form_Cam_VGA and Form_Cam, the way a user would. It reaches their
 * private buttons, menu items and fields by reflection, then checks the Cam state and the files
 * that result. xUnit builds a new instance for each test, so each test has its own Cam and its own
 * DEVICE_DIR folder from Device.NewDir. Vga and Qvga write camera.txt and set options or registry
 * values before they construct and show a form, so that setup is in place when the form opens.
 * Captures are seen through viewer.txt, which Viewed waits for while pumping messages. Dialogs are
 * handled by WhenShown, which must be queued before the menu click that opens them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using CamNet;
using CamNetTest;
using Microsoft.Win32;
using Xunit;

namespace Tests
{
    // CamNetTest (003 + 004): both camera forms driven as a person would, against the CAM stand-in.
    public class CamNetTestTests
    {
        readonly Cam cam = new Cam();
        /// <summary>
        /// Device.NewDir also sets the DEVICE_DIR environment variable, so this initializer points
        /// the process at a new empty folder before any test body runs.
        /// </summary>
        readonly string dir = Device.NewDir();

        /// <summary>
        /// Finds a public or non-public instance field by name and casts its value. A misspelled
        /// name makes GetField return null and the call throws NullReferenceException. A wrong T
        /// throws InvalidCastException.
        /// </summary>
        static T F<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(o);
        }

        /// <summary>
        /// PerformClick raises the control's click handler on this thread, so the form's reaction
        /// has run by the time these helpers return.
        /// </summary>
        static void Click(Form form, string button) { F<Button>(form, button).PerformClick(); }
        static void Menu(Form form, string item) { F<MenuItem>(form, item).PerformClick(); }

        // The VGA form on a camera of the given model, saving JPGs named by date into dir.
        Form_Cam_VGA Vga(string model, int resolution = Cam.OPTION_RESOLUTION_640X480)
        {
            // The model is written before the form exists, because the form is only constructed at
            // the end of this method.
            Device.Write(dir, "camera.txt", model);
            Cam.CAMERA_OPTION o = new Cam.CAMERA_OPTION();
            o.nResolution = resolution;
            o.nSaveFormat = Cam.OPTION_SAVE_FORMAT_JPG;
            // The JPG save format and dir as the save folder are what the capture assertions later
            // look for (a .jpg path under dir).
            cam.SetCameraOption(ref o, dir);
            // Gives brightness a known starting value, so the option-panel test can tell that its
            // trackbar value of 4 was applied.
            cam.Brightness(2);
            Directory.SetCurrentDirectory("/"); // programs run from /, where 003's relative viewer path starts
            Form_Cam_VGA form = new Form_Cam_VGA();
            form.Show();
            return form;
        }

        // Form_Cam on an ML2000, capture path dir, the viewer option saved as given.
        Form_Cam Qvga(bool viewer = true)
        {
            Device.Write(dir, "camera.txt", "ML2000");
            // Sets the capture folder to dir with an empty file name. The custom-name test
            // replaces the name through the save dialog.
            cam.SetRegCapturePath(new StringBuilder(dir), new StringBuilder(""));
            // ViewAfterCapturing is stored under the current user's key before Form_Cam is built.
            // CamLoadsTheViewerOptionSavedUnderItsKey shows that a 0 here leaves m_bEnableViewer
            // false.
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Pictures\Camera\USER"))
                key.SetValue("ViewAfterCapturing", viewer ? 1 : 0);
            Form_Cam form = new Form_Cam();
            form.Show();
            return form;
        }

        /// <summary>
        /// Waits up to 10 seconds for viewer.txt and returns its trimmed text, which the tests
        /// treat as the path that was viewed. It returns null on timeout, so a null result means no
        /// viewer was started.
        /// </summary>
        string Viewed() { return Device.Pump(() => File.Exists(dir + "/viewer.txt"), 10000) ? File.ReadAllText(dir + "/viewer.txt").Trim() : null; }

        [Fact]
        public void VgaClosesAndReopensTheCamera()
        {
            using (Form_Cam_VGA form = Vga("UL10"))
            {
                Click(form, "button_Close");
                // PreviewStart failing is how the tests detect that the camera is closed; after
                // button_Open it succeeds again.
                Assert.False(cam.PreviewStart());
                Assert.True(F<Button>(form, "button_Open").Enabled);
                Click(form, "button_Open");
                Assert.True(cam.PreviewStart());
                Assert.False(F<Button>(form, "button_Open").Enabled);
            }
        }

        [Fact]
        public void VgaPreviewStopsAndStarts()
        {
            using (Form_Cam_VGA form = Vga("UL10"))
            {
                // A nonzero buffer size means preview is running. Vga leaves it running,
                // button_End drops it to 0 and disables capture.
                Assert.NotEqual(0u, cam.GetBufferSize());
                Click(form, "button_End");
                Assert.Equal(0u, cam.GetBufferSize());
                Assert.False(F<Button>(form, "button_Capture").Enabled);
                Click(form, "button_Start");
                Assert.NotEqual(0u, cam.GetBufferSize());
            }
        }

        [Fact]
        public void VgaCaptureSavesTheJpgWithExifAndStartsTheViewer()
        {
            using (Form_Cam_VGA form = Vga("M3"))
            {
                Click(form, "button_Capture");
                string viewed = Viewed();
                Assert.Matches(@"/\d{8}_\d{6}\.jpg$", viewed);
                // The bytes are decoded as ASCII only so the text the form writes into the JPG for
                // the M3 model can be searched for.
                Assert.Contains("Handheld BLACK", Encoding.ASCII.GetString(File.ReadAllBytes(viewed)));
            }
        }

        [Fact]
        public void VgaFlashTogglesTheCameraFlash()
        {
            using (Form_Cam_VGA form = Vga("UL10"))
            {
                // Forces the flash off first, so the first toggle must turn it on and change the
                // caption.
                cam.FlashOff();
                Click(form, "button_Flash");
                Assert.True(cam.GetFlashState());
                Assert.Equal("Fls On", F<Button>(form, "button_Flash").Text);
                Click(form, "button_Flash");
                Assert.False(cam.GetFlashState());
            }
        }

        [Fact]
        public void VgaAutofocusReportsItsStatusOnlyOnModelsWithAf()
        {
            using (Form_Cam_VGA form = Vga("JELI"))
            {
                List<AF_STATUS> seen = new List<AF_STATUS>();
                // Subscribes to the form's own CameraMessage instance, so only statuses raised
                // through that object are counted.
                F<CameraMessage>(form, "m_CamMessage").AFStatusFunc += s => seen.Add(s);
                Click(form, "button_AF");
                // Statuses arrive as messages, so the loop must pump until both have come; the
                // second must be AUTO_FOCUSED.
                Assert.True(Device.Pump(() => seen.Count == 2));
                Assert.Equal(AF_STATUS.AFSTATUS_AUTO_FOCUSED, seen[1]);
            }
            using (Form_Cam_VGA form = Vga("OV798"))
                Assert.False(F<Button>(form, "button_AF").Enabled);
        }

        [Fact]
        public void VgaZoomStepsWrapAtTheResolutionsLimit()
        {
            // At 2048x1536 the zoom has only one step. The first click gives zoom 1 and caption
            // "x1.5", and the second click wraps back to 0.
            using (Form_Cam_VGA form = Vga("UL10", Cam.OPTION_RESOLUTION_2048X1536))
            {
                Click(form, "button_Zoom");
                Assert.Equal(1, cam.GetZoom());
                Assert.Equal("x1.5", F<Button>(form, "button_Zoom").Text);
                Click(form, "button_Zoom");
                Assert.Equal(0, cam.GetZoom());
            }
        }

        [Fact]
        public void VgaOptionPanelAppliesItsChoicesWithOk()
        {
            using (Form_Cam_VGA form = Vga("M3"))
            {
                Click(form, "button_Option");
                Assert.True(F<Panel>(form, "panel_Option").Visible);
                // Each option button is clicked once to advance its setting one step. The expected
                // array below pairs in order with the values read back after OK, with brightness
                // taken from the trackbar.
                Click(form, "button_Effect");
                Click(form, "button_Resolution");
                Click(form, "button_Format");
                Click(form, "button_Save_Mode");
                F<TextBox>(form, "textBox_Save_Path").Text = dir + "/vga";
                F<TrackBar>(form, "trackBar_Exposure").Value = 4;
                Click(form, "button_Option_OK");

                Cam.CAMERA_OPTION o;
                // Capacity 260 leaves room for the folder that GetCameraOption copies back.
                StringBuilder path = new StringBuilder(260);
                cam.GetCameraOption(out o, path);
                Assert.Equal(new[] { 1, Cam.OPTION_RESOLUTION_1280X1024, Cam.OPTION_SAVE_FORMAT_BMP, Cam.OPTION_IMAGE_FILENAME_PREF_SERIAL, 4 },
                    new[] { o.nImgbalance, o.nResolution, o.nSaveFormat, o.nNamePrefix, cam.GetBrightness() });
                Assert.Equal(dir + "/vga", path.ToString());
                Assert.False(F<Panel>(form, "panel_Option").Visible);
            }
        }

        [Fact]
        public void VgaExitClosesTheCameraAndTheForm()
        {
            // No using block, since button_Cam_Close itself disposes the form, which IsDisposed
            // then confirms.
            Form_Cam_VGA form = Vga("UL10");
            Click(form, "button_Cam_Close");
            Assert.True(form.IsDisposed);
            Assert.False(cam.PreviewStart());
        }

        [Fact]
        public void CamOpensWithPreviewAndCloseSavesTheOptions()
        {
            Form_Cam form = Qvga();
            int converts = 0;
            // A separate CameraMessage instance counts the convert broadcast that the form sends
            // while closing.
            new CameraMessage().ImagerConvertFunc += () => converts++;
            Assert.NotEqual(0u, cam.GetBufferSize());
            Menu(form, "StillMenuItemClose");
            Assert.True(form.IsDisposed);
            // Pumps for a fixed 300 ms with no exit condition, so any duplicate broadcast would
            // also be counted before the assertion.
            Device.Pump(() => false, 300);
            Assert.Equal(1, converts); // the close broadcast is sent once
            Assert.False(cam.PreviewStart());
            // Closing Form_Cam writes AutoPreview = 1 under the same user key that Qvga wrote to.
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Pictures\Camera\USER"))
                Assert.Equal(1, key.GetValue("AutoPreview"));
        }

        [Fact]
        public void CamLoadsTheViewerOptionSavedUnderItsKey()
        {
            using (Form_Cam form = Qvga(false))
                Assert.False(F<bool>(form, "m_bEnableViewer"));
        }

        [Fact]
        public void CamCaptureSavesTheJpgWithExifAndStartsTheViewer()
        {
            // Qvga defaults the viewer option to on, so a capture here should start the viewer and
            // write viewer.txt.
            using (Form_Cam form = Qvga())
            {
                Menu(form, "StillMenuItemCapture");
                string viewed = Viewed();
                Assert.Matches(@"/\d{8}_\d{6}\.jpg$", viewed);
                Assert.Contains("CAM-01", Encoding.ASCII.GetString(File.ReadAllBytes(viewed)));
            }
        }

        [Fact]
        public void CamCapturesOnF13AndEnterWhilePreviewing()
        {
            using (Form_Cam form = Qvga())
            {
                // OnKeyUp is protected on Control, so it is called by reflection to simulate the
                // key being released on the form.
                MethodInfo keyUp = typeof(Control).GetMethod("OnKeyUp", BindingFlags.Instance | BindingFlags.NonPublic);
                keyUp.Invoke(form, new object[] { new KeyEventArgs(Keys.F13) });
                Assert.NotNull(Viewed());
                // Removing viewer.txt makes the next Viewed wait for the second capture instead of
                // returning the first one.
                File.Delete(dir + "/viewer.txt");
                keyUp.Invoke(form, new object[] { new KeyEventArgs(Keys.Return) });
                Assert.NotNull(Viewed());
                // Both key presses must have saved a JPG into dir.
                Assert.Equal(2, Directory.GetFiles(dir, "*.jpg").Length);
            }
        }

        [Fact]
        public void CamFlashZoomAndAutofocus()
        {
            using (Form_Cam form = Qvga())
            {
                // Sets always-flash off so the menu click has to switch the flash on and check the
                // item.
                cam.AlwaysFlash(false);
                Menu(form, "StillMenuItemFlash");
                Assert.True(cam.GetFlashState() && F<MenuItem>(form, "StillMenuItemFlash").Checked);

                // The third zoom item maps to zoom index 2.
                Menu(form, "StillMenuItemZoom3");
                Assert.Equal(2, cam.GetZoom());
                Assert.True(F<MenuItem>(form, "StillMenuItemZoom3").Checked);

                List<string> texts = new List<string>();
                Label result = F<Label>(form, "label_Result_Message");
                // Records every text the result label takes. Autofocus shows "Auto Focusing.." and
                // then clears it to an empty string.
                result.TextChanged += (s, e) => texts.Add(result.Text);
                Menu(form, "StillMenuItemAF");
                Assert.True(Device.Pump(() => texts.Count == 2));
                Assert.Equal(new List<string> { "Auto Focusing..", "" }, texts);
            }
        }

        // Runs when the dialog of type T is up: sets it as a person would, then clicks OK.
        static void WhenShown<T>(Form owner, Action<T> use) where T : Form
        {
            // BeginInvoke queues the delegate instead of running it, so it executes when a message
            // loop next pumps, which is after the menu click that shows the dialog. Single throws
            // unless exactly one dialog of type T is open at that moment.
            owner.BeginInvoke(new Action(() =>
            {
                T dialog = Application.OpenForms.OfType<T>().Single();
                use(dialog);
                // Clicking menuItem_OK applies the dialog's choices and closes it, which lets the
                // caller's menu click return.
                Menu(dialog, "menuItem_OK");
            }));
        }

        [Fact]
        public void CamImageOptionsAreAppliedWithOk()
        {
            using (Form_Cam form = Qvga())
            {
                // The combo indexes are the enum values cast to int, so each index picks the
                // matching white balance or AF mode.
                WhenShown<Form_ImageOption>(form, d =>
                {
                    F<ComboBox>(d, "comboBox_WB").SelectedIndex = (int)WHITE_BALANCE.WB_FLUORESCENT;
                    F<ComboBox>(d, "comboBox_Contrast").SelectedIndex = 4;
                    F<ComboBox>(d, "comboBox_AFMode").SelectedIndex = (int)AF_MODE.AF_MODE_MACRO;
                    F<CheckBox>(d, "checkBox_DateTime").Checked = true;
                });
                Menu(form, "StillMenuItemImage");
                Assert.Equal(WHITE_BALANCE.WB_FLUORESCENT, cam.GetWhiteBalance());
                Assert.Equal(4, cam.GetContrast());
                Assert.Equal(AF_MODE.AF_MODE_MACRO, cam.GetAfMode());
                Assert.True(cam.GetRegInsertDateTimeEnable());
                // Applying image options must leave preview running.
                Assert.NotEqual(0u, cam.GetBufferSize());
            }
        }

        [Fact]
        public void CamSaveOptionsCustomNameIsUsedForTheNextCapture()
        {
            using (Form_Cam form = Qvga())
            {
                WhenShown<Form_SaveOption>(form, d =>
                {
                    // A custom save mode with name "shot" makes the next capture write
                    // dir/shot.jpg, and the viewer option must stay enabled.
                    F<ComboBox>(d, "comboBox_SaveMode").SelectedIndex = (int)SAVE_TYPE.SAVE_CUSTOM;
                    F<TextBox>(d, "textBox_SaveName").Text = "shot";
                });
                Menu(form, "StillMenuItemSave");
                Assert.True(F<bool>(form, "m_bEnableViewer"));
                Menu(form, "StillMenuItemCapture");
                Assert.True(File.Exists(dir + "/shot.jpg"));
            }
        }
    }
}
