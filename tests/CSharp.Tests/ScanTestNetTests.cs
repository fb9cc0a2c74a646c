/*
 * Tests the scanner settings dialogs. Each test writes engine.txt into a fresh directory to name
 * the scan engine. The dialogs load and save settings through Scanner, and the tests check both
 * the controls and what a new Scanner reports afterwards. Settings saved by one dialog instance
 * are seen by the next one in the same test.
 */
using System;
using System.Windows.Forms;
using ScannerNet;
using ScanTestNet;
using Xunit;

namespace Tests
{
    // 011_ScanTestNet's dialogs against the Scanner.dll stand-in.
    public class ScanTestNetTests
    {
        static T Open<T>(T form) where T : Form
        {
            // Showing the form lets PerformClick raise Click on its buttons.
            form.Show();
            return form;
        }

        static T Get<T>(Form form, string name) where T : Control
        {
            // Find searches nested containers as well. An unknown name throws
            // IndexOutOfRangeException at [0] rather than failing an assert.
            return (T)form.Controls.Find(name, true)[0];
        }

        static void Click(Form form, string name)
        {
            Get<Button>(form, name).PerformClick();
        }

        static void Engine(string name)
        {
            // The engine name decides which symbology and length controls the dialogs enable.
            Device.Write(Device.NewDir(), "engine.txt", name);
        }

        [Fact]
        public void SymbologyShowsTheFlagsOkSavesThemCloseDoesNot()
        {
            Engine("IT4000I");
            // Reset to defaults first, so UPCA starts on and MSI off whatever earlier tests saved.
            new Scanner().SetSymbologyDefault();
            using (FSYMBOLOGY f = Open(new FSYMBOLOGY()))
            {
                Assert.True(Get<CheckBox>(f, "CB_UPCA").Checked);
                Assert.False(Get<CheckBox>(f, "CB_MSI").Checked);
                Get<CheckBox>(f, "CB_UPCA").Checked = false;
                Get<CheckBox>(f, "CB_MSI").Checked = true;
                Click(f, "BN_OK");
                Assert.Equal(DialogResult.OK, f.DialogResult);
            }
            using (FSYMBOLOGY f = Open(new FSYMBOLOGY()))
            {
                Assert.False(Get<CheckBox>(f, "CB_UPCA").Checked);
                Assert.True(Get<CheckBox>(f, "CB_MSI").Checked);
                Get<CheckBox>(f, "CB_UPCA").Checked = true;
                // Close drops the UPCA change made in this dialog, so the saved values stay as set
                // by OK.
                Click(f, "BN_CLOSE");
            }
            DECODER d;
            new Scanner().GetSymbology(out d);
            Assert.False(d.bUPCA);
            Assert.True(d.bMSI);
        }

        [Fact]
        public void SymbologyAllAndDefaultActAtOnce()
        {
            Engine("IT4000I");
            DECODER d;
            using (FSYMBOLOGY f = Open(new FSYMBOLOGY()))
            {
                // All is saved at once, before any OK, as the Scanner read below shows.
                Click(f, "BN_ALL");
                Assert.True(Get<CheckBox>(f, "CB_TELEPEN").Checked);
                new Scanner().GetSymbology(out d);
                Assert.True(d.bTELEPEN && d.bKOREAPOST && d.bCODE93);
                // Default is also saved immediately, so the Close that follows still leaves
                // TELEPEN off.
                Click(f, "BN_DEFAULT");
                Assert.False(Get<CheckBox>(f, "CB_TELEPEN").Checked);
                Assert.True(Get<CheckBox>(f, "CB_EAN13").Checked);
                Click(f, "BN_CLOSE");
            }
            new Scanner().GetSymbology(out d);
            Assert.False(d.bTELEPEN);
        }

        [Fact]
        public void ImagerEngineGreysKoreaPostTelepenAndMsiLengths()
        {
            foreach (string engine in new[] { "IMAGER", "SE_955" })
            {
                Engine(engine);
                // For IMAGER, the KOREAPOST, TELEPEN and MSI length controls are disabled; for
                // SE_955 they stay enabled. GS1 and XCD are enabled on both engines.
                bool enabled = engine != "IMAGER";
                using (FSYMBOLOGY f = Open(new FSYMBOLOGY()))
                {
                    Assert.Equal(enabled, Get<CheckBox>(f, "CB_KOREAPOST").Enabled);
                    Assert.Equal(enabled, Get<CheckBox>(f, "CB_TELEPEN").Enabled);
                    Assert.True(Get<CheckBox>(f, "CB_GS1").Enabled);
                }
                using (FMSI f = Open(new FMSI()))
                {
                    Assert.Equal(enabled, Get<TextBox>(f, "TB_MINLEN").Enabled);
                    Assert.Equal(enabled, Get<TextBox>(f, "TB_MAXLEN").Enabled);
                    Assert.True(Get<CheckBox>(f, "CB_XCD").Enabled);
                }
            }
        }

        [Fact]
        public void MsiOkSavesCancelAndBadLengthDoNot()
        {
            Engine("IT4000I");
            using (FMSI f = Open(new FMSI()))
            {
                Get<CheckBox>(f, "CB_ENABLE").Checked = true;
                Get<CheckBox>(f, "CB_XCD").Checked = true;
                Get<RadioButton>(f, "RD_MOD1011").Checked = true;
                Get<TextBox>(f, "TB_MINLEN").Text = "6";
                Get<TextBox>(f, "TB_MAXLEN").Text = "20";
                Click(f, "BTN_OK");
            }
            using (FMSI f = Open(new FMSI()))
            {
                Assert.True(Get<CheckBox>(f, "CB_ENABLE").Checked);
                Assert.True(Get<CheckBox>(f, "CB_XCD").Checked);
                Assert.True(Get<RadioButton>(f, "RD_MOD1011").Checked);
                Assert.Equal("6", Get<TextBox>(f, "TB_MINLEN").Text);
                Assert.Equal("20", Get<TextBox>(f, "TB_MAXLEN").Text);
                Get<RadioButton>(f, "RD_MOD1010").Checked = true;
                // Cancel drops the MOD1010 choice. An empty max length then shows one message box,
                // and OK saves nothing.
                Click(f, "BTN_CANCEL");
                Get<TextBox>(f, "TB_MAXLEN").Text = "";
                Assert.Equal(new[] { "Input correct length" }, Device.Boxes(() => Click(f, "BTN_OK")));
            }
            MSI_PARAMS msi;
            new Scanner().GetMSI(out msi);
            // These are the values from the first dialog's OK: MOD1011 is stored as 2, with max
            // length 20.
            Assert.Equal(2, msi.nCDV);
            Assert.Equal(20, msi.nMaxLen);
        }

        [Fact]
        public void KoreaPostOkSavesTheFlag()
        {
            Engine("IT4000I");
            // The loop saves true and then false, so each value has to be written and cannot just
            // be left over from before.
            foreach (bool enable in new[] { true, false })
            {
                using (FKOREAPOST f = Open(new FKOREAPOST()))
                {
                    Get<CheckBox>(f, "CB_ENABLE").Checked = enable;
                    Click(f, "BTN_OK");
                }
                using (FKOREAPOST f = Open(new FKOREAPOST()))
                    Assert.Equal(enable, Get<CheckBox>(f, "CB_ENABLE").Checked);
            }
        }

        [Fact]
        public void MainFormOpensEachDialog()
        {
            Engine("IT4000I");
            using (FSCANTEST main = Open(new FSCANTEST()))
            {
                foreach (string button in new[] { "BN_SYMBOLOGY", "BN_MSI", "BN_KOREAPOST" })
                {
                    Form shown = null;
                    // Queued before the click, this runs once the dialog's modal loop starts
                    // pumping. It takes the newest open form and closes it so Click can return.
                    main.BeginInvoke((Action)delegate
                    {
                        shown = Application.OpenForms[Application.OpenForms.Count - 1];
                        shown.Close();
                    });
                    Click(main, button);
                    // The button name without its "BN_" prefix must appear in the dialog's type
                    // name; for example, BN_MSI gives FMSI.
                    Assert.Contains(button.Substring(3), shown.GetType().Name);
                }
            }
        }
    }
}
