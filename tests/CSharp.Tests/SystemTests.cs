/*
 * Drives the system-settings test app through its own forms, the way a person would. Each test
 * writes a device directory whose system.txt names a model, and it sets starting values through
 * the shared SystemNet object. It then opens the main form and clicks a button; OnDialog works the
 * modal dialog that opens from a timer tick. Afterwards the test reads back through SystemNet what
 * the dialog wrote. Controls are reached by their private field names, so renaming a field in a
 * form breaks these tests at run time.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SystemNet;
using SystemTestNet;
using Xunit;

namespace Tests
{
    // SystemTestNet (013) and SystemNet (007) against the M3System.dll stand-in: each screen is
    // opened from the main form's button, as a person does.
    public class SystemTests
    {
        /// <summary>
        /// Static, so every test in the class shares this one object, and values one test sets stay
        /// until another test overwrites them. That is why each test sets every value it later
        /// asserts.
        /// </summary>
        static readonly SystemNet.SystemNet Sys = new SystemNet.SystemNet();

        /// <summary>
        /// Reads a private instance field by name. GetField returns null for a misspelt name, so
        /// that case fails here with a NullReferenceException; a field of another type fails the
        /// cast.
        /// </summary>
        static T Get<T>(Form form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        // A fresh DEVICE_DIR whose system.txt names the model (and any further "key value" lines).
        static void Model(string model, params string[] lines)
        {
            // For example, Model("MODEL_H12", "serial SN42") writes the lines "model MODEL_H12"
            // and "serial SN42".
            Device.Write(Device.NewDir(), "system.txt", new[] { "model " + model }.Concat(lines).ToArray());
        }

        /// <summary>
        /// Shows the form without a modal loop, so the test keeps control and can click its
        /// buttons; the caller disposes it through using.
        /// </summary>
        static SystemTestNet.SystemTestNet Open()
        {
            var main = new SystemTestNet.SystemTestNet();
            main.Show();
            return main;
        }

        // Clicks the main form's button, works the modal dialog it opens, then closes it.
        static void OnDialog<T>(Form main, string button, Action<T> work) where T : Form
        {
            // The click below blocks inside the dialog's modal loop, so the check runs from a
            // WinForms Timer, whose Tick is raised on the UI thread by that same loop.
            Exception error = null;
            // If the button opens no modal dialog, PerformClick returns at once, the timer is
            // disposed before any tick, and this stays false.
            bool seen = false;
            using (var timer = new Timer { Interval = 20 })
            {
                timer.Tick += (s, e) =>
                {
                    // The dialog may not be in OpenForms yet on the first tick; returning here
                    // retries 20 ms later.
                    T dialog = Application.OpenForms.OfType<T>().FirstOrDefault();
                    if (dialog == null) return;
                    // Stopped before the work runs, so a slow or failing work cannot be started a
                    // second time by a later tick.
                    timer.Stop();
                    seen = true;
                    // An exception thrown out of the tick would surface through the modal loop. It
                    // is kept here and rethrown once the click has returned.
                    try { work(dialog); } catch (Exception x) { error = x; }
                    // A button whose DialogResult is set, such as OK or CANCEL, already ends the
                    // dialog. Close is only needed when the work left it open.
                    if (dialog.DialogResult == DialogResult.None) dialog.Close();
                };
                timer.Start();
                Get<Button>(main, button).PerformClick();
            }
            Assert.True(seen, typeof(T).Name + " did not open");
            // Wrapped so the message reads as the test's own failure, while the original stays as
            // the inner exception.
            if (error != null) throw new Exception(error.Message, error);
        }

        [Fact]
        public void MainForm_ShowsVersionsAndTheGyroButtonOnTheNamedModels_MenuByWholePlatformName()
        {
            // Each tuple pairs a model with whether the gyro button shows. The form is opened
            // afresh per model because it reads the model when it is created.
            foreach (var (model, gyro) in new[] { ("MODEL_MC3190Z_AIRIFLEX", true), ("MODEL_MC32N0_AIRIFLEX", true), ("MODEL_H20", false) })
            {
                Model(model, "version SysDLL 2.0");
                using (var main = Open())
                {
                    // The first line comes from the "version" line written just above; the two
                    // lines after it are the same for every model.
                    Assert.Equal("SysDLL 2.0\r\nNetDLL Ver : 1.2.5 (20151002)\r\nNetSDK Ver : 1.1.6 (20150205)", Get<TextBox>(main, "TB_INFOMATION").Text);
                    Assert.Equal(gyro, Get<Button>(main, "BN_GyroSensor").Visible);
                }
            }
            // A padded name longer than 16 characters is read whole, then trimmed.
            Device.Write(Device.NewDir(), "platform.txt", "          SmartPhone");
            // This directory has a platform.txt and no system.txt. With that platform, both the
            // main form and the status dialog carry a Menu.
            using (var main = Open())
            {
                Assert.NotNull(main.Menu);
                OnDialog<FSTATUS>(main, "BN_CURRENTSTATUS", f => Assert.NotNull(f.Menu));
            }
        }

        [Fact]
        public void Backlight_SetsLevelAndTimeOuts_NeverTurnsTheBacklightTimeOutOff()
        {
            // Starting values in seconds: battery backlight 30, external backlight 60, battery
            // power 180, external power 600. The dialog shows 600 as "10 min".
            Model("MODEL_H20");
            Sys.SetBacklightlevel(6);
            Sys.SetBackLightTimeOut((int)POWERTYPE.BATTERY_POWER, true, 30);
            Sys.SetBackLightTimeOut((int)POWERTYPE.EXTERNAL_POWER, true, 60);
            Sys.SetPowerTimeOut((int)POWERTYPE.BATTERY_POWER, 180);
            Sys.SetPowerTimeOut((int)POWERTYPE.EXTERNAL_POWER, 600);
            using (var main = Open())
            {
                OnDialog<FBACKLIGHT>(main, "BN_BACKLIGHT", f =>
                {
                    Assert.Equal(6, Get<TrackBar>(f, "TB_BACKLIGHTLEVEL").Value);
                    Assert.Equal("30 sec", Get<ComboBox>(f, "CB_BLBATTERY").Text);
                    Assert.Equal("10 min", Get<ComboBox>(f, "CB_PWEXTERNAL").Text);
                    // Off then on, only so that both handlers run inside the dialog without
                    // throwing.
                    Get<Button>(f, "BN_BACKLIGHTOFF").PerformClick();
                    Get<Button>(f, "BN_BACKLIGHTON").PerformClick();
                    Get<TrackBar>(f, "TB_BACKLIGHTLEVEL").Value = 2;
                    // "Never" is stored as timeout 0, "2 min" as 120 and "5 min" as 300.
                    // CB_PWEXTERNAL is untouched, so its 600 must survive.
                    Get<ComboBox>(f, "CB_BLBATTERY").SelectedItem = "Never";
                    Get<ComboBox>(f, "CB_BLEXTERNAL").SelectedItem = "2 min";
                    Get<ComboBox>(f, "CB_PWBATTERY").SelectedItem = "5 min";
                    Get<Button>(f, "BTN_CLOSE").PerformClick();
                });
                // Read after BTN_CLOSE, so these hold whether the dialog writes on each change or
                // on close.
                Assert.Equal(2, Sys.GetBacklightlevel());
                Assert.Equal(0, Sys.GetBackLightTimeOut((int)POWERTYPE.BATTERY_POWER));
                Assert.Equal(120, Sys.GetBackLightTimeOut((int)POWERTYPE.EXTERNAL_POWER));
                Assert.Equal(300, Sys.GetPowerTimeOut((int)POWERTYPE.BATTERY_POWER));
                Assert.Equal(600, Sys.GetPowerTimeOut((int)POWERTYPE.EXTERNAL_POWER));
                // Timeout 0 must map back to "Never" when the dialog loads again.
                OnDialog<FBACKLIGHT>(main, "BN_BACKLIGHT", f => Assert.Equal("Never", Get<ComboBox>(f, "CB_BLBATTERY").Text));
            }
        }

        [Fact]
        public void Volume_SlidersWriteTheirLevels_MuteSilencesBoth()
        {
            Model("MODEL_H20");
            // On MODEL_H20 the main slider's Maximum is 5, so level 2 shows as 5 − 2 = 3 while the
            // phone slider shows 2 as is.
            Sys.SetVolumeLevel(2);
            Sys.SetPhoneVolumeLevel(2);
            using (var main = Open())
            {
                OnDialog<FVOLUME>(main, "BN_VOLUME", f =>
                {
                    TrackBar volume = Get<TrackBar>(f, "TB_MAINVOLUME"), phone = Get<TrackBar>(f, "TB_PHONEVOLUME");
                    Assert.Equal(3, volume.Value);   // the main slider runs opposite to the device
                    Assert.Equal(2, phone.Value);
                    // Slider 2 writes 5 − 2 = 3 at once, while the dialog is still open.
                    volume.Value = 2;
                    Assert.Equal(3, Sys.GetVolumeLevel());
                    phone.Value = 4;
                    Assert.Equal(4, Sys.GetPhoneVolumeLevel());
                    Get<Button>(f, "BN_VIBRATEON").PerformClick();
                    Get<Button>(f, "BN_VIBRATEOFF").PerformClick();
                    // Mute puts the main slider and the phone slider at 0. On this reversed scale
                    // that stores the main level as 5, the Maximum, and the phone level as 0.
                    Get<Button>(f, "BN_VOLUMEMUTE").PerformClick();
                    Assert.Equal(5, Sys.GetVolumeLevel());
                    Assert.Equal(0, Sys.GetPhoneVolumeLevel());
                    Assert.Equal(0, volume.Value);
                    Assert.Equal(0, phone.Value);
                });
            }
        }

        [Fact]
        public void Volume_ScalesAndControlsFollowTheModel()
        {
            // Tuple fields: model, slider Maximum, slider value at device level 1, phone slider
            // enabled, vibrate enabled, and stored main level after mute. The first three rows
            // show Maximum − 1 (10 − 1 = 9, 6 − 1 = 5) and mute to their Maximum;
            // MODEL_MC32N0_AIRIFLEX shows level 1 as 1 and mutes to 0.
            foreach (var (model, max, shown, phone, vibrate, mute) in new[] {
                ("MODEL_MC75A", 10, 9, false, false, 10), ("MODEL_MC45_9MM", 10, 9, false, true, 10),
                ("MODEL_MC67_NA_AIRIFLEX_MSP", 6, 5, false, true, 6), ("MODEL_MC32N0_AIRIFLEX", 5, 1, true, true, 0) })
            {
                Model(model);
                // Set inside the loop, because the previous model's mute changed the level.
                Sys.SetVolumeLevel(1);
                using (var main = Open())
                    OnDialog<FVOLUME>(main, "BN_VOLUME", f =>
                    {
                        Assert.Equal(max, Get<TrackBar>(f, "TB_MAINVOLUME").Maximum);
                        Assert.Equal(shown, Get<TrackBar>(f, "TB_MAINVOLUME").Value);   // level 1
                        Assert.Equal(phone, Get<TrackBar>(f, "TB_PHONEVOLUME").Enabled);
                        Assert.Equal(vibrate, Get<Button>(f, "BN_VIBRATEON").Enabled);
                        Get<Button>(f, "BN_VOLUMEMUTE").PerformClick();
                        Assert.Equal(mute, Sys.GetVolumeLevel());
                    });
            }
        }

        [Fact]
        public void PowerCpu_OkSetsClockWlanAndBluetooth_AsCurrentStatusShows()
        {
            // On MODEL_H30, clock index 0 is 208MHz and index 3 is 806MHz, as the item list
            // asserts.
            Model("MODEL_H30");
            Sys.SetCpuClock(0);
            Sys.SetWlan(true);
            Sys.SetBluetooth(true);
            using (var main = Open())
            {
                OnDialog<FPOWERCPU>(main, "BN_POWERCPU", f =>
                {
                    ComboBox clock = Get<ComboBox>(f, "CB_CPUCLOCK");
                    Assert.Equal(new[] { "208MHz", "416MHz", "624MHz", "806MHz" }, clock.Items.Cast<string>());
                    Assert.Equal("208MHz", clock.Text);
                    Assert.True(Get<RadioButton>(f, "RD_WLANON").Checked);
                    Assert.True(Get<RadioButton>(f, "RD_BTON").Checked);
                    clock.SelectedIndex = 3;
                    Get<RadioButton>(f, "RD_WLANOFF").Checked = true;
                    Get<RadioButton>(f, "RD_BTOFF").Checked = true;
                    Get<Button>(f, "OK").PerformClick();
                });
                // The status dialog reads the device when it opens, so it shows what OK stored.
                OnDialog<FSTATUS>(main, "BN_CURRENTSTATUS", f =>
                {
                    Assert.Equal("CPU Clock : 806MHz", Get<Label>(f, "LB_CPUCLOCK").Text);
                    Assert.Equal("WLAN : OFF", Get<Label>(f, "LB_WLAN").Text);
                    Assert.Equal("BT : OFF", Get<Label>(f, "LB_BT").Text);
                });
            }
        }

        [Fact]
        public void PowerCpu_CancelWritesNothing_ModelsWithoutTableOrBluetoothDisableThem()
        {
            // Set once before the loop. Each model's Cancel must leave clock index 1 and WLAN on,
            // even though the dialog's controls were changed to other values.
            Sys.SetCpuClock(1);
            Sys.SetWlan(true);
            // Tuple fields: model, number of clock entries (0 disables the clock box), and whether
            // the Bluetooth panel is enabled.
            foreach (var (model, clocks, bluetooth) in new[] { ("MODEL_H20", 5, true), ("MODEL_H12", 4, false), ("MODEL_MC75A", 0, true) })
            {
                Model(model);
                using (var main = Open())
                    OnDialog<FPOWERCPU>(main, "BN_POWERCPU", f =>
                    {
                        ComboBox clock = Get<ComboBox>(f, "CB_CPUCLOCK");
                        Assert.Equal(clocks, clock.Items.Count);
                        Assert.Equal(clocks > 0, clock.Enabled);
                        Assert.Equal(bluetooth, Get<Panel>(f, "panel2").Enabled);
                        // Guarded because index 3 does not exist when the model has no clock
                        // table.
                        if (clocks > 0) clock.SelectedIndex = 3;
                        Get<RadioButton>(f, "RD_WLANOFF").Checked = true;
                        Get<Button>(f, "CANCEL").PerformClick();
                    });
                Assert.Equal(1, Sys.GetCpuClock(out IntPtr unused));
                Assert.True(Sys.GetWlan());
            }
        }

        [Fact]
        public void CurrentStatus_ShowsTheDeviceByModel()
        {
            // Status dialog with a full system.txt. Battery 57 fills both the label and the
            // progress bar, and "power AC" reads "AC Power".
            Model("MODEL_H12", "serial SN42", "guid G-1", "os CE 6.0", "battery 57", "power AC");
            Sys.SetCpuClock(1);
            Sys.SetWlan(true);
            Sys.SetBluetooth(true);
            using (var main = Open())
            {
                OnDialog<FSTATUS>(main, "BN_CURRENTSTATUS", f =>
                {
                    Assert.Equal("Serial Number : SN42", Get<Label>(f, "LB_SERIAL").Text);
                    Assert.Equal("GUID : G-1", Get<Label>(f, "LB_GUID").Text);
                    Assert.Equal("OS Version : CE 6.0", Get<Label>(f, "LB_OSVERSION").Text);
                    Assert.Equal("WLAN : ON", Get<Label>(f, "LB_WLAN").Text);
                    // N/A although Bluetooth was set on, as MODEL_H12 shows.
                    Assert.Equal("BT : N/A", Get<Label>(f, "LB_BT").Text);
                    // Clock index 1 on this model is 416MHz.
                    Assert.Equal("CPU Clock : 416MHz", Get<Label>(f, "LB_CPUCLOCK").Text);
                    Assert.Equal("Power : AC Power", Get<Label>(f, "LB_BATTERYSTATUS").Text);
                    Assert.Equal("Battery Life : 57%", Get<Label>(f, "LB_BATTERYLIFE").Text);
                    Assert.Equal(57, Get<ProgressBar>(f, "PB_BATTERYLIFE").Value);
                });
                // Rewritten with the main form still open, since each opening of the status dialog
                // reads the current file.
                Model("MODEL_H27", "guid G-2", "power battery");
                OnDialog<FSTATUS>(main, "BN_CURRENTSTATUS", f =>
                {
                    Assert.Equal("GUID : G-2", Get<Label>(f, "LB_GUID").Text);
                    Assert.Equal("BT : ON", Get<Label>(f, "LB_BT").Text);
                    Assert.Equal("CPU Clock : 520MHz", Get<Label>(f, "LB_CPUCLOCK").Text);   // this table runs backwards
                    Assert.Equal("Power : Battery Power", Get<Label>(f, "LB_BATTERYSTATUS").Text);
                });
                Model("MODEL_MC75A", "guid G-3");
                OnDialog<FSTATUS>(main, "BN_CURRENTSTATUS", f =>
                {
                    // On this model the same label reads UUID, and the clock is N/A, as this model
                    // has no clock table.
                    Assert.Equal("UUID : G-3", Get<Label>(f, "LB_GUID").Text);
                    Assert.Equal("CPU Clock : N/A", Get<Label>(f, "LB_CPUCLOCK").Text);
                });
            }
        }

        [Fact]
        public void GyroSensor_LoadsAppliesTheEnableRulesAndOkSaves()
        {
            Model("MODEL_MC32N0_AIRIFLEX");
            // Saved state before the dialog: sensor on, sleep-on and state-check set, every other
            // flag clear.
            var saved = new GSensor_PARAMS { GsensorEnable = 1, MotionSleepOn = true, MotionStateCheck = true };
            Sys.SetGSensorValue(ref saved);
            using (var main = Open())
            {
                OnDialog<FGYROSENSOR>(main, "BN_GyroSensor", f =>
                {
                    CheckBox sleepOn = Get<CheckBox>(f, "CB_MotionSleepOn"), displayOff = Get<CheckBox>(f, "CB_MotionDisplayOff");
                    Assert.True(Get<RadioButton>(f, "RD_GSENSORON").Checked);
                    Assert.True(sleepOn.Checked);
                    // Sleep-on and display-off exclude each other: the checked box disables the
                    // other, and unchecking re-enables it.
                    Assert.False(displayOff.Enabled);
                    sleepOn.Checked = false;
                    Assert.True(displayOff.Enabled);
                    displayOff.Checked = true;
                    Assert.False(sleepOn.Enabled);
                    // Wakeup is enabled here, with display-off checked.
                    Assert.True(Get<CheckBox>(f, "CB_MotionDisplayWakeup").Enabled);
                    Get<CheckBox>(f, "CB_MotionDisplayWakeup").Checked = true;
                    Get<CheckBox>(f, "CB_DisplayRotate").Checked = true;
                    Get<Button>(f, "OK").PerformClick();
                });
                Sys.GetGSensorValue(out saved);
                Assert.Equal(1, saved.GsensorEnable);
                // OK saves the boxes: display-off, wakeup and rotate are set, and state-check is
                // kept from the loaded state.
                Assert.True(saved.MotionDisplayOff && saved.MotionDisplayWakeup && saved.DisplayRotate && saved.MotionStateCheck);
                Assert.False(saved.MotionSleepOn || saved.MotionSleepOnPrevent);

                OnDialog<FGYROSENSOR>(main, "BN_GyroSensor", f =>
                {
                    // Turning the sensor off unchecks display-off and disables every option, so OK
                    // then stores enable 0 with the display flags cleared.
                    Get<RadioButton>(f, "RD_GSENSOROFF").Checked = true;
                    Assert.False(Get<CheckBox>(f, "CB_MotionDisplayOff").Checked || Get<CheckBox>(f, "CB_DisplayRotate").Enabled);
                    Assert.False(Get<CheckBox>(f, "CB_MotionSleepOn").Enabled || Get<CheckBox>(f, "CB_MotionSleepOnPrevent").Enabled);
                    Get<Button>(f, "OK").PerformClick();
                });
                Sys.GetGSensorValue(out saved);
                Assert.Equal(0, saved.GsensorEnable);
                Assert.False(saved.MotionDisplayOff || saved.MotionDisplayWakeup || saved.DisplayRotate);
            }
        }
    }
}
