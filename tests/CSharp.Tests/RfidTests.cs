/*
 * Drives the RFID sample forms end to end against a simulated field. Each test writes hf_tags.txt
 * with the radio and the tags, opens an RFIDCommon over it and shows a form. It then sets the
 * form's private controls through reflection, clicks buttons, and asserts on labels, list rows and
 * native counters. Calling Reader again during a test rewrites the field, so the next clicks on a
 * form that is already open see the new tags. Continuous reads run on the form's ContReadThread,
 * so tests pump messages with Device.Pump until a condition holds. Modal dialogs are answered by a
 * timer that WhenShown arms before the click that opens them.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using RFIDNet;
using RfidTestNet;
using Xunit;

namespace Tests
{
    // RfidTestNet (010) through its forms, on RFIDNet and the RFID.dll stand-in, with the tags of
    // DEVICE_DIR/hf_tags.txt in the field.
    public class RfidTests
    {
        /// <summary>
        /// These calls go straight into RFID.dll rather than through RFIDNet. RfidSoundCount gives
        /// a running count per mode, so tests compare it before and after. RfidPower reads 1 while
        /// the reader is on and 0 after the main form closes. RfidPowerResume returns 1 and makes a
        /// running continuous read restart.
        /// </summary>
        [DllImport("RFID.dll")] static extern int RfidSoundCount(int mode);
        [DllImport("RFID.dll")] static extern int RfidPower();
        [DllImport("RFID.dll")] static extern int RfidPowerResume();

        /// <summary>
        /// A tag line is: type, serial, login key or '-', then blocks separated by ':' and numbered
        /// from 00. For TagA, block 01 is 44556677, which MemoryReadsOneBlockOrSeveral expects.
        /// </summary>
        const string TagA = "ISO_14443_TYPE_A 04A1B2C3 FFFFFFFFFFFF 00112233:44556677:8899AABB:CCDDEEFF";
        /// <summary>
        /// This is a second Type A serial with one block and no key, so the continuous read has a
        /// second row to count.
        /// </summary>
        const string TagA2 = "ISO_14443_TYPE_A 04D5E6F7 - 10203040";
        /// <summary>
        /// TagB has no key and no blocks. Its remaining fields are command=reply pairs, which the
        /// Form_PayPass APDU test sends and expects back.
        /// </summary>
        const string TagB = "ISO_14443_TYPE_B 5A0012FF - - 00A4040007A000000004101000=6F0A8408A0000000041010 00B2010C00=70029000";
        /// <summary>
        /// A TAGIT tag with three blocks, 00 to 02, so reading block 03 fails in
        /// TagItReadShowsTheBlock.
        /// </summary>
        const string TagIt = "TAGIT E0070000123456AB - 00000000:11111111:22222222";

        // A reader opened over a fresh DEVICE_DIR with this radio and these tags, tag type 0.
        static RFIDCommon Reader(string radio, params string[] tags)
        {
            // The first line of the file is the radio and each tag follows on its own line. A
            // later call in the same test starts a new directory, and forms holding the earlier
            // reader then see only the new tags.
            Device.Write(Device.NewDir(), "hf_tags.txt", new[] { radio }.Concat(tags).ToArray());
            RFIDCommon rfid = new RFIDCommon();
            rfid.Open();
            // Tag type 0 is what the main form then reports as ACTIVATE_ALL_TAGS.
            rfid.SetTagType(0);
            return rfid;
        }

        /// <summary>
        /// Only private instance fields declared on the form's own runtime type are found. A
        /// misspelled name gives a null FieldInfo and throws NullReferenceException rather than
        /// failing an assert.
        /// </summary>
        static T Get<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        static string Text(Form form, string name) { return Get<Control>(form, name).Text; }

        /// <summary>
        /// Button.PerformClick raises Click only when the button can be selected, which is why
        /// forms are shown with Show before any click.
        /// </summary>
        static void Click(Form form, string name) { Get<Button>(form, name).PerformClick(); }

        static T Show<T>(T form) where T : Form { form.Show(); return form; }

        // Runs act on the first open form of type T once a modal loop shows it.
        static void WhenShown<T>(Action<T> act) where T : Form
        {
            // A WinForms Timer ticks on the UI thread, so it still fires while the following click
            // is blocked inside the dialog's ShowDialog loop. It stops itself before calling act,
            // so act runs once. Hidden forms are skipped, so it waits until the dialog is actually
            // on screen.
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
                if (form == null) return;
                timer.Stop();
                act(form);
            };
            timer.Start();
        }

        [Fact]
        public void MainShowsVersionsRadioAndTagTypeAtStart()
        {
            Reader("125kHz");
            using (Form_Main main = Show(new Form_Main()))
            {
                // The info text is newline-separated with Tag Type as the last line, which is why
                // the other values are matched with a '\n' on both sides.
                string info = Text(main, "label_Inform");
                Assert.Contains("RFID FW: LF 1.10\n", info);
                Assert.Contains("\nRFIDNet Dll: 1.0.0\n", info);
                Assert.Contains("\nRFID Type: " + RFID_TYPE.RFID_TYPE_125Khz + "\n", info);
                Assert.EndsWith("\nTag Type: ACTIVATE_ALL_TAGS", info);
            }
        }

        [Fact]
        public void MainPowersTheReaderOffOnClose()
        {
            Reader("13.56MHz");
            Form_Main main = Show(new Form_Main());
            // The reader reads as powered once the form is up, and the Close menu item must turn
            // it off.
            Assert.Equal(1, RfidPower());
            Get<MenuItem>(main, "menuItem_Close").PerformClick();
            Assert.Equal(0, RfidPower());
        }

        // Starts the continuous form's read, pumps until done holds, stops it and waits for the thread.
        static Form_Continuous Continuous(RFIDCommon rfid, Func<ListView, bool> done, bool oneRead = false)
        {
            // The two _TWO modes are chosen so their counters can be compared with the baselines
            // the caller takes.
            Form_Continuous form = Show(new Form_Continuous(rfid) { m_SoundMode = SOUND_MODE.SOUND_TWO, m_VibrationMode = SOUND_MODE.VIBRATION_TWO });
            ListView list = Get<ListView>(form, "listView_Result");
            Get<CheckBox>(form, "checkBox_OneRead").Checked = oneRead;
            Click(form, "button_Start");
            Assert.True(Device.Pump(() => done(list)));
            // In one-read mode the read stops by itself, so pressing Start again would start a new
            // read instead of stopping one.
            if (!oneRead) Click(form, "button_Start");
            // The wait for the read thread to end keeps it from touching the list or the device
            // after the caller disposes the form.
            Assert.True(Device.Pump(() => form.ContReadThread == null || !form.ContReadThread.IsAlive));
            return form;
        }

        static string[] Row(ListView list, int i)
        {
            // Columns come back as index, serial and read count.
            return list.Items[i].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray();
        }

        [Fact]
        public void ContinuousReadCountsEachTagAndSoundsOnlyForNewOnes()
        {
            // TagB is in the field too, but the list is expected to hold only the two Type A
            // serials.
            RFIDCommon rfid = Reader("13.56MHz", TagA, TagB, TagA2);
            // The counters keep growing across tests in the same process, so only the change from
            // these baselines is checked.
            int sounds = RfidSoundCount((int)SOUND_MODE.SOUND_TWO), shakes = RfidSoundCount((int)SOUND_MODE.VIBRATION_TWO);
            // The wait lasts until the second tag has been read more than twice, which proves
            // repeated reads happened.
            using (Form_Continuous form = Continuous(rfid, list => list.Items.Count == 2 && int.Parse(list.Items[1].SubItems[2].Text) > 2))
            {
                ListView list = Get<ListView>(form, "listView_Result");
                Assert.Equal(2, list.Items.Count);
                Assert.Equal(new[] { "1", "04A1B2C3" }, Row(list, 0).Take(2));
                Assert.Equal(new[] { "2", "04D5E6F7" }, Row(list, 1).Take(2));
                Assert.True(int.Parse(Row(list, 0)[2]) > 2);
                Assert.Equal("Total Count\n2", Text(form, "label_TagCount"));
                // One sound and one vibration per new tag gives +2. The many repeat reads of the
                // same two tags add none.
                Assert.Equal(sounds + 2, RfidSoundCount((int)SOUND_MODE.SOUND_TWO));
                Assert.Equal(shakes + 2, RfidSoundCount((int)SOUND_MODE.VIBRATION_TWO));
            }
        }

        [Fact]
        public void OneReadListsTheFirstTagOnce()
        {
            // With one read on, the read ends after the first tag: one row with count 1, and the
            // button text returns to Start.
            RFIDCommon rfid = Reader("13.56MHz", TagA, TagA2);
            using (Form_Continuous form = Continuous(rfid, list => list.Items.Count > 0, true))
            {
                ListView list = Get<ListView>(form, "listView_Result");
                Assert.Single(list.Items.Cast<ListViewItem>());
                Assert.Equal(new[] { "1", "04A1B2C3", "1" }, Row(list, 0));
                Assert.Equal("Start", Text(form, "button_Start"));
            }
        }

        [Fact]
        public void PowerResumeRestartsOnlyARunningContinuousRead()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagA);
            using (Form_Continuous form = Show(new Form_Continuous(rfid)))
            {
                Assert.Equal(1, RfidPowerResume());
                // The read is given time to react to the resume, but the condition never holds.
                // This checks that a resume with no read running starts nothing.
                Device.Pump(() => false, 300);
                Assert.Null(form.ContReadThread);
                Assert.Equal("Start", Text(form, "button_Start"));
                Click(form, "button_Start");
                System.Threading.Thread first = form.ContReadThread;
                // A resume during a read must end the first thread and start a new one. The read
                // goes on finding TagA, and the button keeps showing Stop.
                Assert.Equal(1, RfidPowerResume());
                Assert.True(Device.Pump(() => form.ContReadThread != first && !first.IsAlive));
                Assert.True(Device.Pump(() => Get<ListView>(form, "listView_Result").Items.Count == 1));
                Assert.Equal("Stop", Text(form, "button_Start"));
                Click(form, "button_Start");
                Assert.True(Device.Pump(() => !form.ContReadThread.IsAlive));
            }
        }

        [Fact]
        public void MemorySelectShowsTheSerialOrNoTag()
        {
            // TagB is placed first, yet Select shows the Type A serial.
            RFIDCommon rfid = Reader("13.56MHz", TagB, TagA);
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                Click(form, "button_Memory_Select");
                Assert.Equal("04A1B2C3", Text(form, "label_Memory_Serial"));
                // With only TagB left in the field, Select clears the serial and reports no tag.
                Reader("13.56MHz", TagB);
                Click(form, "button_Memory_Select");
                Assert.Equal("", Text(form, "label_Memory_Serial"));
                Assert.Equal("Result: No tag in the field", Text(form, "label_MemoryForm_Status"));
            }
        }

        // Types start, count and data in the memory form and presses the button.
        static string Memory(Form_Block form, string button, string start, string count, string data = null)
        {
            Get<TextBox>(form, "textBox_StartBlock").Text = start;
            Get<TextBox>(form, "textBox_BlockCount").Text = count;
            if (data != null) Get<TextBox>(form, "textBox_Memory_Result").Text = data;
            Click(form, button);
            // Status and result are joined with '|' so one assert checks both.
            return Text(form, "label_MemoryForm_Status") + "|" + Text(form, "textBox_Memory_Result");
        }

        [Fact]
        public void MemoryReadsOneBlockOrSeveral()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagA);
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                // Start 02 with count 02 joins blocks 2 and 3. Start 03 with count 02 would need a
                // block 04, which TagA lacks, so the read fails and the text box keeps its
                // previous contents.
                Assert.Equal("Result: Read Success|44556677", Memory(form, "button_Memory_Read", "01", "01"));
                Assert.Equal("Result: Read Success|8899AABBCCDDEEFF", Memory(form, "button_Memory_Read", "02", "02"));
                Assert.Equal("Result: Operation failed|8899AABBCCDDEEFF", Memory(form, "button_Memory_Read", "03", "02"));
            }
        }

        [Fact]
        public void MemoryWritesOneBlockOrSeveralForTheRun()
        {
            RFIDCommon rfid = Reader("13.56MHz", "ISO_14443_TYPE_A 04000001 - 00000000:11111111:22222222");
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                Assert.Equal("Result: Write Success|A1A2A3A4", Memory(form, "button_Memory_Write", "00", "01", "A1A2A3A4"));
                // Each block takes 8 hex digits, so a count of 02 needs 16. With only B1B2 the
                // write fails and the typed text stays in the box.
                Assert.Equal("Result: Write Success|B1B2B3B4C1C2C3C4", Memory(form, "button_Memory_Write", "01", "02", "B1B2B3B4C1C2C3C4"));
                Assert.Equal("Result: Operation failed|B1B2", Memory(form, "button_Memory_Write", "01", "02", "B1B2"));
            }
            // A new form on the same reader reads back blocks 00 to 02 as written. This shows the
            // failed short write changed nothing.
            using (Form_Block form = Show(new Form_Block(rfid)))
                Assert.Equal("Result: Read Success|A1A2A3A4B1B2B3B4C1C2C3C4", Memory(form, "button_Memory_Read", "00", "03"));
        }

        // Presses Login in the memory form and fills the login dialog it opens.
        static string Login(Form_Block form, string key, string sector = null)
        {
            // The handler must be armed before the click, because the click does not return until
            // the login dialog closes.
            WhenShown<Form_Login>(login =>
            {
                Get<TextBox>(login, "textBox_LoginKey").Text = key;
                if (sector != null)
                {
                    Get<CheckBox>(login, "checkBox_Use_Mifare").CheckState = CheckState.Checked;
                    Get<TextBox>(login, "textBox_Mifare_Sector").Text = sector;
                    // Index 1 is the choice that later shows up as the form's m_strKeyType "BB".
                    Get<ComboBox>(login, "comboBox_Mifare_Type").SelectedIndex = 1;
                }
                // OK closes the dialog, which ends the modal loop and lets the Login click return.
                Get<MenuItem>(login, "menuItem_OK").PerformClick();
            });
            Click(form, "button_Memory_Login");
            return Text(form, "label_MemoryForm_Status");
        }

        [Fact]
        public void LoginWithTheTagsKeySucceeds()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagA);
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                // FFFFFFFFFFFF is TagA's key field, so that login matches; an all-zero key does
                // not.
                Assert.Equal("Result: Login success!", Login(form, "FFFFFFFFFFFF"));
                Assert.Equal("Result: Login failed", Login(form, "000000000000"));
            }
        }

        [Fact]
        public void LoginWithMifareOptionsSendsSectorTypeAndKey()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagA);
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                // Sector 00 with TagA's key succeeds, while sector 01 with the same key fails.
                Assert.Equal("Result: Login success!", Login(form, "FFFFFFFFFFFF", "00"));
                Assert.Equal("BB", form.m_strKeyType);
                Assert.True(form.m_bMifareUse);
                Assert.Equal("Result: Login failed", Login(form, "FFFFFFFFFFFF", "01"));
                string shown = null;
                // With the one-digit sector "1", OK leaves the dialog open with an error message.
                // The queued BeginInvoke runs after OK's handler, reads that message and then
                // cancels, so the Login click can return.
                WhenShown<Form_Login>(login =>
                {
                    Get<TextBox>(login, "textBox_Mifare_Sector").Text = "1";
                    Get<MenuItem>(login, "menuItem_OK").PerformClick();
                    form.BeginInvoke((Action)(() =>
                    {
                        // If the dialog has already closed, nothing is read and shown stays null,
                        // which fails the assert below.
                        if (!login.Visible) return;
                        shown = Text(login, "label_Result");
                        Get<MenuItem>(login, "menuItem_Cancel").PerformClick();
                    }));
                });
                Click(form, "button_Memory_Login");
                Assert.Equal("Input correct sector number", shown);
            }
        }

        [Fact]
        public void At125kHzTheBlockCountIsLockedAndMifareIsOff()
        {
            // At 125 kHz the block count box is disabled and one block is read per request.
            RFIDCommon rfid = Reader("125kHz", "EM4x50 1122334455 - 01020304:05060708");
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                Assert.False(Get<TextBox>(form, "textBox_BlockCount").Enabled);
                Assert.Equal("Result: Read Success|05060708", Memory(form, "button_Memory_Read", "01", "01"));
                // At 125 kHz, Clear resets the count to 01; at 13.56 MHz,
                // MemoryClearEmptiesTheScreen expects 02.
                Click(form, "button_Result_Clear");
                Assert.Equal("01", Text(form, "textBox_BlockCount"));
                // mifare starts true, so the assert also fails if the dialog never showed.
                bool mifare = true;
                WhenShown<Form_Login>(login =>
                {
                    mifare = Get<CheckBox>(login, "checkBox_Use_Mifare").Enabled;
                    Get<MenuItem>(login, "menuItem_Cancel").PerformClick();
                });
                Click(form, "button_Memory_Login");
                Assert.False(mifare);
            }
        }

        [Fact]
        public void MemoryClearEmptiesTheScreen()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagA);
            using (Form_Block form = Show(new Form_Block(rfid)))
            {
                Click(form, "button_Memory_Select");
                Memory(form, "button_Memory_Read", "03", "01");
                Click(form, "button_Result_Clear");
                // After Clear, serial, status and result are empty, and start and count are back
                // to 01 and 02.
                Assert.Equal("|||01|02", string.Join("|", new[] { "label_Memory_Serial", "label_MemoryForm_Status",
                    "textBox_Memory_Result", "textBox_StartBlock", "textBox_BlockCount" }.Select(n => Text(form, n))));
            }
        }

        [Fact]
        public void TagItSelectShowsTheTagItTagWhateverTheTagType()
        {
            // Inventory finds the TAGIT tag even though a Type A tag is listed first and the tag
            // type is 0.
            RFIDCommon rfid = Reader("13.56MHz", TagA, TagIt);
            using (Form_TagIt form = Show(new Form_TagIt(rfid)))
            {
                Click(form, "button_Inventory");
                Assert.Equal("E0070000123456AB", Text(form, "label_Inventory"));
                Reader("13.56MHz", TagA);
                Click(form, "button_Inventory");
                Assert.Equal("Result: No tag in the field", Text(form, "label_Result"));
            }
        }

        [Fact]
        public void TagItReadShowsTheBlock()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagIt);
            using (Form_TagIt form = Show(new Form_TagIt(rfid)))
            {
                Get<TextBox>(form, "textBox_Block").Text = "02";
                Click(form, "button_Read");
                Assert.Equal("22222222", Text(form, "textBox_BlockData"));
                Get<TextBox>(form, "textBox_Block").Text = "03";
                Click(form, "button_Read");
                Assert.Equal("Result: Read Fail", Text(form, "label_Result"));
                // "ab" is rejected before any read is attempted.
                Get<TextBox>(form, "textBox_Block").Text = "ab";
                Click(form, "button_Read");
                Assert.Equal("Input correct data", Text(form, "label_Result"));
            }
        }

        [Fact]
        public void TagItWriteStoresTheBlockAndClearEmptiesTheFields()
        {
            RFIDCommon rfid = Reader("13.56MHz", "TAGIT E0070000000000FF - 00000000:11111111");
            using (Form_TagIt form = Show(new Form_TagIt(rfid)))
            {
                Get<TextBox>(form, "textBox_BlockData").Text = "CAFEBABE";
                // This write uses the block box's initial text. The read of block 01 after Clear
                // returns CAFEBABE, which shows that the initial block is 01.
                Click(form, "button_Write");
                Assert.Equal("Result: Write Success", Text(form, "label_Result"));
                Get<TextBox>(form, "textBox_Block").Text = "ab";
                Click(form, "button_Write");
                Assert.Equal("Input correct data", Text(form, "label_Result"));
                Get<TextBox>(form, "textBox_Block").Text = "01";
                Click(form, "button_Clear");
                Assert.Equal("||01", Text(form, "label_Result") + "|" + Text(form, "textBox_BlockData") + "|" + Text(form, "textBox_Block"));
                Click(form, "button_Read");
                Assert.Equal("CAFEBABE", Text(form, "textBox_BlockData"));
            }
        }

        [Fact]
        public void PayPassSelectsTheTypeBCard()
        {
            // Select skips the Type A tag and shows the Type B serial; this status text ends with
            // a period.
            RFIDCommon rfid = Reader("13.56MHz", TagA, TagB);
            using (Form_PayPass form = Show(new Form_PayPass(rfid)))
            {
                Click(form, "button_Select");
                Assert.Equal("5A0012FF", Text(form, "label_Serial"));
                Assert.Equal("Result: Read Success.", Text(form, "label_Status"));
            }
        }

        [Fact]
        public void PayPassSendsTheApduAndShowsTheCardsReply()
        {
            RFIDCommon rfid = Reader("13.56MHz", TagB);
            using (Form_PayPass form = Show(new Form_PayPass(rfid)))
            {
                // The read option fills the APDU box with a command whose reply in TagB is
                // 70029000.
                Get<RadioButton>(form, "radioButton_Apdu_Read").Checked = true;
                Click(form, "button_Send");
                Assert.Equal("70029000", Text(form, "textBox_Result"));
                Get<TextBox>(form, "textBox_APDU").Text = "00B2020C00";
                Click(form, "button_Send");
                // A command with no match among TagB's pairs gets 6D00 back.
                Assert.Equal("6D00", Text(form, "textBox_Result"));
                // With an odd number of hex digits, the status reports no tag rather than a reply.
                Get<TextBox>(form, "textBox_APDU").Text = "00B2020C0";
                Click(form, "button_Send");
                Assert.Equal("Result: No Tag In The Field.", Text(form, "label_Status"));
            }
        }

        [Fact]
        public void OptionShowsTheModesAndSavesTagTypeSoundAndVibration()
        {
            RFIDCommon rfid = Reader("13.56MHz");
            // The form takes its starting modes from these fields. The asserts show that
            // SOUND_SUCCESS selects Sound_1 and SOUND_RFID_DETECT selects Vibration_1.
            Form_Option form = new Form_Option(rfid) { m_RfidType = rfid.GetRadioType(),
                m_SoundMode = SOUND_MODE.SOUND_SUCCESS, m_VibrationMode = SOUND_MODE.SOUND_RFID_DETECT };
            using (Show(form))
            {
                Assert.True(Get<RadioButton>(form, "radioButton_Sound_1").Checked);
                Assert.True(Get<RadioButton>(form, "radioButton_Vibration_1").Checked);
                // Index 7 is saved to the reader as ISO_15693, which GetTagTypeToString reports
                // after OK.
                Get<ComboBox>(form, "comboBox_TagType").SelectedIndex = 7;
                Get<RadioButton>(form, "radioButton_Sound_Beep").Checked = true;
                Get<RadioButton>(form, "radioButton_Vibration_2").Checked = true;
                Get<MenuItem>(form, "menuItem_OK").PerformClick();
            }
            // The form is disposed here, but its result fields still hold what OK stored.
            Assert.True(form.m_bOK);
            Assert.Equal(SOUND_MODE.SOUND_BEEP, form.m_SoundMode);
            Assert.Equal(SOUND_MODE.VIBRATION_TWO, form.m_VibrationMode);
            var type = new System.Text.StringBuilder(64);
            rfid.GetTagTypeToString(type);
            Assert.Equal("ISO_15693", type.ToString());
        }
    }
}
