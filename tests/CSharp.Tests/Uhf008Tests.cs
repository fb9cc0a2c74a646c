/*
 * Tests the UHF reader demo's Main form one job at a time, through its tabbed buttons. xUnit
 * creates a new class instance for each test, so every test gets a fresh form and device
 * directory. Reader settings and tags persist for the whole process, though. The settings tests
 * therefore click Restore to start from the factory values, and Tag gives each test an EPC of its
 * own. Controls are reached through C by their private field names, and Click brings a button's
 * tab to the front before clicking it.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using R_HH_BRAVIVAN_UHF_SDK.NET_DEMO;
using Xunit;

namespace Tests
{
    // The UHF reader demo (008): its form's jobs against the reader stand-in. Settings and tags
    // live in the stand-in for the whole process, so each test restores what it reads and uses
    // tags of its own.
    public class Uhf008Tests : IDisposable
    {
        /// <summary>
        /// Tag writes tags.txt into this directory.
        /// </summary>
        readonly string dir = Device.NewDir();
        readonly Main form = new Main();

        /// <summary>
        /// Shown so the buttons are visible and PerformClick raises Click.
        /// </summary>
        public Uhf008Tests() { form.Show(); }
        public void Dispose() { form.Dispose(); }

        /// <summary>
        /// A misspelt name fails with a NullReferenceException, since GetField returns null.
        /// </summary>
        T C<T>(string name)
        {
            return (T)typeof(Main).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        // Brings the button's tab to the front (a hidden button does not click) and clicks it.
        void Click(params string[] buttons)
        {
            foreach (string name in buttons)
            {
                Button b = C<Button>(name);
                // Each button must sit directly on a TabPage, or this cast throws.
                C<TabControl>("tabControlMain").SelectedTab = (TabPage)b.Parent;
                b.PerformClick();
            }
        }

        // Puts one new tag (random EPC) in the field, with the rest of its tags.txt line.
        string Tag(string rest)
        {
            // A "N" GUID is 32 hex digits; the first 24 make a 12-byte EPC.
            string epc = Guid.NewGuid().ToString("N").Substring(0, 24).ToUpper();
            // One line replaces the field, so only this tag is in it.
            Device.Write(dir, "tags.txt", epc + " " + rest);
            // Returns the EPC as the form shows it, in byte pairs: "AB12…" becomes "AB-12-…".
            return string.Join("-", Enumerable.Range(0, 12).Select(i => epc.Substring(2 * i, 2)));
        }

        // Fills the R/W tab (card from a Scan) and clicks the button.
        string RW(string button, int bank, string address, string count, string pass, string data = "")
        {
            // Scans first, so the card combo holds the tag before the other fields are filled.
            Click("buttonRWScan");
            C<ComboBox>("comboRWBank").SelectedIndex = bank;
            C<TextBox>("textRWAddress").Text = address;
            C<TextBox>("textRWNrBytes").Text = count;
            C<TextBox>("textRWPass").Text = pass;
            C<TextBox>("textRWData").Text = data;
            Click(button);
            // Read fills this box; after a write it returns what was written.
            return C<TextBox>("textRWData").Text;
        }

        decimal Attenuation
        {
            get { return C<NumericUpDown>("numericSetAttenuation").Value; }
            set { C<NumericUpDown>("numericSetAttenuation").Value = value; }
        }

        [Fact]
        public void InfoGetInfoShowsTheReader()
        {
            Click("buttonInfoGet");
            Assert.Equal("10-00-2A-5C", C<TextBox>("textInfoSerialNr").Text);
            Assert.Equal("02-03", C<TextBox>("textInfoSoftwareRev").Text);
            Assert.Equal("Idle", C<TextBox>("textInfoCurrentStatus").Text);
        }

        [Fact]
        public void SettingsGetShowsAttenuationSensitivityAndFrequencies()
        {
            // Restore first, so the factory values below hold whatever earlier tests set.
            Click("buttonSetRestoreSet", "buttonGetSettings");
            Assert.Equal(10, Attenuation);
            Assert.Equal(30, C<NumericUpDown>("numericSetAttenuation").Maximum);
            NumericUpDown sens = C<NumericUpDown>("numericSetSensivity");
            // Minimum, maximum and value, in that order.
            Assert.Equal(new decimal[] { -80, -40, -60 }, new[] { sens.Minimum, sens.Maximum, sens.Value });
            Assert.Equal(new object[] { "865700", "866300", "866900", "867500" }, C<ComboBox>("comboSetFreq").Items.Cast<object>());
        }

        [Fact]
        public void SetAttenuationIsReadBack()
        {
            Click("buttonGetSettings");
            Attenuation = 25;
            Click("buttonSetAttenuation");
            // Cleared so the assert can only pass through what Get reads back.
            Attenuation = 0;
            // Restore runs after Get: the box keeps 25 while the reader returns to factory values
            // for other tests.
            Click("buttonGetSettings", "buttonSetRestoreSet");
            Assert.Equal(25, Attenuation);
        }

        [Fact]
        public void SetSensitivityIsReadBack()
        {
            Click("buttonGetSettings");
            C<NumericUpDown>("numericSetSensivity").Value = -75;
            Click("buttonSetSensivity", "buttonGetSettings", "buttonSetRestoreSet");
            Assert.Equal(-75, C<NumericUpDown>("numericSetSensivity").Value);
        }

        [Fact]
        public void SetFrequencySendsTheWholeList()
        {
            Click("buttonSetRestoreSet", "buttonGetSettings");
            ComboBox freq = C<ComboBox>("comboSetFreq");
            // Only the form's list changes; buttonSetFreq sends the remaining three.
            freq.Items.RemoveAt(0);
            Click("buttonSetFreq", "buttonGetSettings", "buttonSetRestoreSet");
            Assert.Equal(new object[] { "866300", "866900", "867500" }, freq.Items.Cast<object>());
        }

        [Fact]
        public void RebootGoesBackToTheSavedSettings()
        {
            // Saves the factory values, so a reboot falls back to attenuation 10.
            Click("buttonSetRestoreSet", "buttonSetSaveSet", "buttonGetSettings");
            Attenuation = 20;
            Click("buttonSetAttenuation", "buttonSetReboot", "buttonGetSettings");
            Assert.Equal(10, Attenuation);
        }

        [Fact]
        public void RestoreGoesBackToTheFactorySettings()
        {
            Click("buttonGetSettings");
            Attenuation = 20;
            Click("buttonSetAttenuation", "buttonSetRestoreSet", "buttonGetSettings");
            Assert.Equal(10, Attenuation);
        }

        [Fact]
        public void SaveKeepsTheSettingsOverAReboot()
        {
            Click("buttonGetSettings");
            Attenuation = 22;
            Click("buttonSetAttenuation", "buttonSetSaveSet");
            Attenuation = 5;
            // Restore and save after Get put the factory values back on the reader, while the box
            // keeps the 22 read after the reboot.
            Click("buttonSetAttenuation", "buttonSetReboot", "buttonGetSettings", "buttonSetRestoreSet", "buttonSetSaveSet");
            Assert.Equal(22, Attenuation);
        }

        [Fact]
        public void ScanListsTheTagsInTheField()
        {
            // "E2801160" is the first field after the EPC; no bank data follows.
            string epc = Tag("E2801160");
            Click("buttonScanCards");
            ListView list = C<ListView>("listScanCards");
            Assert.Equal(1, list.Items.Count);
            // Row text, then the first subitem.
            Assert.Equal(new[] { "UHF", epc }, new[] { list.Items[0].Text, list.Items[0].SubItems[1].Text });
        }

        [Fact]
        public void RWScanFillsTheCardCombo()
        {
            string epc = Tag("E2801160");
            Click("buttonRWScan");
            Assert.Equal(epc, C<ComboBox>("comboRWCardID").Text);
        }

        [Fact]
        public void ReadShowsTheBankBytes()
        {
            // Bank index 3 holds bytes 00 11 22 33 44, so address 2 with count 3 gives 22-33-44.
            // Bank index 0 from address 4 gives the bytes that serve as the password here.
            Tag("E2801160 0011223344 0A0B0C0D");
            Assert.Equal("22-33-44", RW("buttonRWRead", 3, "2", "3", "0A0B0C0D"));
            Assert.Equal("0A-0B-0C-0D", RW("buttonRWRead", 0, "4", "4", "0A0B0C0D"));
        }

        [Fact]
        public void WriteChangesTheBank()
        {
            Tag("E2801160 0011223344");
            // Two bytes at address 1 turn 00 11 22 33 44 into 00 AA BB 33 44.
            Assert.Equal("AA-BB", RW("buttonRWWrite", 3, "1", "2", "00000000", "AABB"));
            Assert.Equal("00-AA-BB-33-44", RW("buttonRWRead", 3, "0", "5", "00000000"));
            // A Nr. Bytes larger than the data writes the data only.
            Assert.Equal("CC", RW("buttonRWWrite", 3, "2", "3", "00000000", "CC"));
            // Only the single byte "CC" landed at address 2.
            Assert.Equal("00-AA-CC-33-44", RW("buttonRWRead", 3, "0", "5", "00000000"));
        }

        [Fact]
        public void KillTakesTheTagOutOfTheField()
        {
            Tag("E2801160 - 00000000 CAFE0001");
            // CAFE0002 does not match the CAFE0001 on the tag line, so the tag stays in the field.
            RW("buttonWRKill", 1, "0", "1", "CAFE0002");
            Click("buttonRWScan");
            Assert.Equal(1, C<ComboBox>("comboRWCardID").Items.Count);
            RW("buttonWRKill", 1, "0", "1", "CAFE0001");
            Click("buttonRWScan");
            Assert.Equal(0, C<ComboBox>("comboRWCardID").Items.Count);
        }

        [Fact]
        public void LockScanThenLockStopsWritesToThatBank()
        {
            string epc = Tag("E2801160 00112233 0A0B0C0D");
            Click("buttonLockScan");
            Assert.Equal(epc, C<ComboBox>("comboLockCardID").Text);
            C<TextBox>("textLockPass").Text = "0A0B0C0D";
            C<ComboBox>("comboLockBank").SelectedIndex = 3;
            // Lock type index 3 on bank index 3. After it, a write of FF at address 0 leaves 00.
            C<ComboBox>("comboLockType").SelectedIndex = 3;
            // The lock result is only written to the console, so console output is captured around
            // the click.
            TextWriter console = Console.Out, output = new StringWriter();
            Console.SetOut(output);
            Click("buttonLockSet");
            Console.SetOut(console);
            Assert.Equal("Lock tag finish with no error !!!", output.ToString().Trim());
            RW("buttonRWWrite", 3, "0", "1", "0A0B0C0D", "FF");
            Assert.Equal("00", RW("buttonRWRead", 3, "0", "1", "0A0B0C0D"));
        }

        [Fact]
        public void ReadFailsWithAWrongPasswordOrWhenTheTagLeftTheField()
        {
            Tag("E2801160 00112233 0A0B0C0D");
            // The password differs in its last byte, and the read leaves the data box empty.
            Assert.Equal("", RW("buttonRWRead", 3, "0", "1", "0A0B0C0E"));
            Click("buttonRWScan");
            // No lines: the field is emptied after the scan, so the card stays selected but the
            // read finds no tag.
            Device.Write(dir, "tags.txt");
            C<TextBox>("textRWPass").Text = "0A0B0C0D";
            Click("buttonRWRead");
            Assert.Equal("", C<TextBox>("textRWData").Text);
        }
    }
}
