/*
 * Exercises two demo apps through RFID_UHF.dll. Form_Main runs inventories, listing each tag with
 * a count, and opens or closes the module on buttons, trigger keys, battery level and power
 * changes. Form_Access reads, writes, locks and kills tags, and Form_Antenna and SetPower set
 * region and power. Field puts two tags in the field. The helpers find controls by field name,
 * wait on Device.Pump while the forms' work runs, and use Device.Boxes to get the message box
 * texts an action shows.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using com.caen.RFIDLibrary;
using RFID_UHF_Net;
using UHF_Gun_Net_Test;
using Xunit;

namespace Tests
{
    // 014 UHF_Gun_Net_Test and 009 RFID_UHF_Net against the RFID_UHF.dll stand-in.
    public class UhfGunTests
    {
        /// <summary>
        /// Tag1 is written first in tags.txt, so it is the tag the Access form reaches first.
        /// </summary>
        const string Tag1 = "E2003412B802011826093D11", Tag2 = "300833B2DDD9014000000001";

        /// <summary>
        /// Switches the module's power from the test, so the form's power handling runs as it would
        /// on the device.
        /// </summary>
        [DllImport("RFID_UHF.dll")]
        static extern int UhfSwitchPower(int on);

        // Two tags in the field: the first with TID, USER and kill password 12345678, the second
        // with access password 0000ABCD.
        static string Field()
        {
            string dir = Device.NewDir();
            // Line fields after the EPC, per the comment above. A "-" leaves that field empty.
            // Tag1's user bank is the words 1111 2222 3333 4444.
            Device.Write(dir, "tags.txt", Tag1 + " E2003412B8020118 1111222233334444 00000000 12345678", Tag2 + " - - 0000ABCD");
            return dir;
        }

        static T F<T>(object o, string name)
        {
            // Public fields are searched as well, and any object works, menu items included.
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(o);
        }

        static void Click(object o, string name) { F<Button>(o, name).PerformClick(); }

        static void Key(Form f, string method, Keys key)
        {
            // Calls the protected OnKeyDown or OnKeyUp directly. The key handler therefore runs at
            // once, without going through the message queue.
            typeof(Control).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { new KeyEventArgs(key) });
        }

        static Form_Main Main()
        {
            Form_Main f = new Form_Main();
            f.Show();
            // Lets the module opened at start finish opening before the test checks "Open UHF".
            Device.Pump(() => false, 100);
            return f;
        }

        static List<string> Rows(Form_Main f)
        {
            List<string> rows = new List<string>();
            foreach (ListViewItem i in F<ListView>(f, "listView_Result").Items) rows.Add(i.Text + " " + i.SubItems[1].Text);
            // Sorted, so the order in which tags arrive does not matter.
            rows.Sort();
            return rows;
        }

        static string Inventory(Form_Main f)
        {
            // The button toggles, so the returned text tells the state: "STOP" while an inventory
            // runs, "START" when stopped.
            Click(f, "button_Start");
            Device.Pump(() => false, 200);
            return F<Button>(f, "button_Start").Text;
        }

        [Fact]
        public void OpensAtStartClosesAndOpensByHand()
        {
            Field();
            using (Form_Main f = Main())
            {
                Label result = F<Label>(f, "label_Result");
                Assert.Equal("Open UHF", result.Text);
                Click(f, "button_Close");
                Assert.Equal("Close UHF", result.Text);
                // Start then stop with the module closed: no rows appear, and the label still says
                // closed.
                Inventory(f);
                Inventory(f);
                Assert.Empty(Rows(f));
                Assert.Equal("Close UHF", result.Text);
                Click(f, "button_Open");
                Assert.Equal("Open UHF", result.Text);
                Inventory(f);
                Assert.Equal(2, Rows(f).Count);
            }
        }

        [Fact]
        public void StartAndStopListTagsWithCounts()
        {
            Field();
            using (Form_Main f = Main())
            {
                Assert.Equal("STOP", Inventory(f));
                // Each row is "3000", then the EPC, then a space and its count. Each tag is seen
                // once in the first run.
                Assert.Equal(new[] { "3000300833B2DDD9014000000001 1", "3000E2003412B802011826093D11 1" }, Rows(f));
                Assert.Equal("TAG - 2", F<Label>(f, "label_Tag_Count").Text);
                Assert.Equal("START", Inventory(f));
                // The third click starts again. Tags already listed get their count raised to 2
                // instead of new rows.
                Inventory(f);
                Assert.Equal(new[] { "3000300833B2DDD9014000000001 2", "3000E2003412B802011826093D11 2" }, Rows(f));
            }
        }

        [Fact]
        public void TriggerHeldDownRunsInventory()
        {
            Field();
            using (Form_Main f = Main())
            {
                Key(f, "OnKeyDown", Keys.F14);
                // A second key-down while the trigger is held still leaves a single run going.
                Key(f, "OnKeyDown", Keys.F14);
                Device.Pump(() => false, 200);
                Assert.Equal("STOP", F<Button>(f, "button_Start").Text);
                Assert.Equal(2, Rows(f).Count);
                Key(f, "OnKeyUp", Keys.F14);
                // Key-up stops the run at once, with no pump needed.
                Assert.Equal("START", F<Button>(f, "button_Start").Text);
                // F22 also works as a trigger, so the counts become 2.
                Key(f, "OnKeyDown", Keys.F22);
                Device.Pump(() => false, 200);
                Key(f, "OnKeyUp", Keys.F22);
                Assert.Equal(new[] { "3000300833B2DDD9014000000001 2", "3000E2003412B802011826093D11 2" }, Rows(f));
            }
        }

        [Fact]
        public void CrcShownOnlyWhenChecked()
        {
            Device.Write(Device.NewDir(), "tags.txt", Tag1);
            using (Form_Main f = Main())
            {
                F<CheckBox>(f, "checkBox_CRC").Checked = true;
                Inventory(f);
                // Start and stop with CRC checked. The next run without CRC lists the same tag as
                // a separate row without the extra four hex digits.
                Inventory(f);
                F<CheckBox>(f, "checkBox_CRC").Checked = false;
                Inventory(f);
                Assert.Equal(new[] { "3000E2003412B802011826093D11 1", "3000E2003412B802011826093D11FE1D 1" }, Rows(f));
            }
        }

        [Fact]
        public void OnceStopsAfterTheFirstTag()
        {
            Field();
            using (Form_Main f = Main())
            {
                F<CheckBox>(f, "checkBox_Once").Checked = true;
                // The run stops itself after one tag, so the button already reads START.
                Assert.Equal("START", Inventory(f));
                Assert.Single(Rows(f));
            }
        }

        [Fact]
        public void ClearEmptiesTheList()
        {
            Field();
            using (Form_Main f = Main())
            {
                Inventory(f);
                Click(f, "button_Clear");
                Assert.Empty(Rows(f));
                Assert.Equal("TAG COUNT", F<Label>(f, "label_Tag_Count").Text);
            }
        }

        [Fact]
        public void LowBatteryRefusesInventoryAndClosesTheModule()
        {
            string dir = Field();
            // 3.3 is refused with a message, and the module closes; the same field at 3.7 opens
            // and inventories.
            Device.Write(dir, "uhfbattery.txt", "3.3");
            using (Form_Main f = Main())
            {
                Assert.Equal(new[] { "It need more battery power." }, Device.Boxes(() => Click(f, "button_Start")));
                Assert.Empty(Rows(f));
                Assert.False(f.m_bOpen);
                Assert.Equal("Close UHF", F<Label>(f, "label_Result").Text);
                Device.Write(dir, "uhfbattery.txt", "3.7");
                Click(f, "button_Open");
                Inventory(f);
                Assert.Equal(2, Rows(f).Count);
            }
        }

        [Fact]
        public void PowerMessageClosesAndReopensTheModule()
        {
            Field();
            using (Form_Main f = Main())
            {
                try
                {
                    UhfSwitchPower(0);
                    // Power off makes the form close the module by itself; Pump returns whether
                    // that happened.
                    Assert.True(Device.Pump(() => !f.m_bOpen));
                    Assert.Equal("Close UHF", F<Label>(f, "label_Result").Text);
                }
                finally
                {
                    // In finally, so the module has power back even if the asserts fail.
                    UhfSwitchPower(1);
                }
                Assert.True(Device.Pump(() => f.m_bOpen));
                Assert.Equal("Open UHF", F<Label>(f, "label_Result").Text);
                Inventory(f);
                Assert.Equal(2, Rows(f).Count);

                // A module that fails to open at start is opened when its power comes on.
                Form_Main g = null;
                UhfSwitchPower(0);
                try
                {
                    // g is created while the power is off, so its open at start fails with this
                    // message.
                    Assert.Equal(new[] { "Rfid Init Error" }, Device.Boxes(() => g = Main()));
                }
                finally
                {
                    UhfSwitchPower(1);
                }
                // using tolerates a null g if Main threw inside Boxes.
                using (g)
                {
                    Assert.True(Device.Pump(() => g.m_bOpen));
                    Assert.Equal("Open UHF", F<Label>(g, "label_Result").Text);
                    Inventory(g);
                    Assert.Equal(2, Rows(g).Count);
                }
            }
        }

        static Form_Access Access(RFIDUHF uhf = null)
        {
            // A new RFIDUHF is initialised unless one is passed in, as when reopening with a
            // closed form's object.
            if (uhf == null) Assert.Equal(RFIDUHF.RFID_STATUS.RFID_STATUS_OK, (uhf = new RFIDUHF()).Init());
            Form_Access f = new Form_Access(uhf);
            f.Show();
            return f;
        }

        static string ReadTag(Form_Access f)
        {
            F<TextBox>(f, "textBox_Read_Data").Text = "";
            Click(f, "button_Read");
            // Waits up to 500 for a non-empty result; the return can be empty if nothing came.
            Device.Pump(() => F<TextBox>(f, "textBox_Read_Data").Text != "", 500);
            return F<TextBox>(f, "textBox_Read_Data").Text;
        }

        [Fact]
        public void ReadShowsTheWordsOfTheFirstTag()
        {
            Field();
            using (Form_Access f = Access())
            {
                // With the default fields, a read gives Tag1's EPC.
                Assert.Equal(Tag1, ReadTag(f));
                F<ComboBox>(f, "comboBox_Bank").SelectedIndex = 3;
                F<TextBox>(f, "textBox_OffSet").Text = "1";
                F<TextBox>(f, "textBox_WCnt").Text = "2";
                // Bank index 3, word offset 1, two words: words 2222 and 3333 of Tag1's user bank.
                Assert.Equal("22223333", ReadTag(f));
                f.Close();
                // Reuses the closed form's RFIDUHF. The new form reads with no message box and
                // starts from its default fields again.
                using (Form_Access again = Access(F<RFIDUHF>(f, "_UHFNet")))
                {
                    string read = null;
                    Assert.Empty(Device.Boxes(() => read = ReadTag(again)));
                    Assert.Equal(Tag1, read);
                }
            }
        }

        [Fact]
        public void WriteChangesTheTagAndClearEmptiesTheBoxes()
        {
            Field();
            using (Form_Access f = Access())
            {
                // Word offset 4, two words. The read after the write uses the same fields, so it
                // must return the written words.
                F<TextBox>(f, "textBox_OffSet").Text = "4";
                F<TextBox>(f, "textBox_WCnt").Text = "2";
                F<TextBox>(f, "textBox_Write_Data").Text = "ABCD0123";
                Assert.Equal(new[] { "OnReceivedData: TAG_SUCCESS" }, Device.Boxes(() => Click(f, "button_Write")));
                Assert.Equal("ABCD0123", ReadTag(f));
                Click(f, "button_Read_Clear");
                Assert.Equal("", F<TextBox>(f, "textBox_Read_Data").Text + F<TextBox>(f, "textBox_Write_Data").Text);
            }
        }

        [Fact]
        public void LockedBankRefusesWritesAndWrongPasswordIsRefused()
        {
            Field();
            using (Form_Access f = Access())
            {
                // The combo index is taken from the enum value, so the combo's order must match
                // RFIDLockPermission.
                F<ComboBox>(f, "comboBox_Lock_EPC").SelectedIndex = (int)RFIDUHF.RFIDLockPermission.PERMISSION_ALWAYS_NOT_ACCESSIBLE;
                Assert.Equal(new[] { "OnReceivedData: TAG_SUCCESS" }, Device.Boxes(() => Click(f, "button_Lock")));
                F<TextBox>(f, "textBox_WCnt").Text = "1";
                F<TextBox>(f, "textBox_Write_Data").Text = "0000";
                Assert.Equal(new[] { "OnReceivedData: TAG_MEMORYLOCKED" }, Device.Boxes(() => Click(f, "button_Write")));
                F<TextBox>(f, "textBox_RWPwd").Text = "00000001";
                // A password that matches neither of Tag1's is refused before the locked bank is
                // reached.
                Assert.Equal(new[] { "OnReceivedData: MAC_INVALIDPASSWD" }, Device.Boxes(() => Click(f, "button_Write")));
                F<TextBox>(f, "textBox_RWPwd").Text = "12345678";
                // 12345678 is Tag1's kill password; for a read it is refused as well.
                Assert.Equal(new[] { "OnReceivedData: MAC_INVALIDPASSWD" }, Device.Boxes(() => Click(f, "button_Read")));
                // Six words are 24 hex digits, all of Tag1. The read passes with 00000000 although
                // the bank is locked against writes.
                F<TextBox>(f, "textBox_WCnt").Text = "6";
                F<TextBox>(f, "textBox_RWPwd").Text = "00000000";
                Assert.Equal(Tag1, ReadTag(f));
            }
        }

        [Fact]
        public void KillTakesTheTagOutOfTheField()
        {
            Field();
            using (Form_Access f = Access())
            {
                // With the kill password box left as it is, the kill is refused.
                Assert.Equal(new[] { "OnReceivedData: MAC_INVALIDPASSWD" }, Device.Boxes(() => Click(f, "button_Kill")));
                F<TextBox>(f, "textBox_Kill_Pwd").Text = "12345678";
                Assert.Equal(new[] { "OnReceivedData: TAG_SUCCESS" }, Device.Boxes(() => Click(f, "button_Kill")));
                // With Tag1 killed, the first tag read is now Tag2.
                Assert.Equal(Tag2, ReadTag(f));
            }
        }

        static Form_Antenna Config(RFIDUHF uhf)
        {
            Form_Antenna f = new Form_Antenna(uhf);
            f.Show();
            return f;
        }

        [Fact]
        public void ConfigShowsCurrentRegionPowerAndVersion()
        {
            RFIDUHF uhf = new RFIDUHF();
            uhf.SetRegionFrequency(RFIDUHF.RFIDRegion.RFID_REGION_CHINA);
            uhf.SetPower(123);
            using (Form_Antenna f = Config(uhf))
            {
                // The form selects the current region and fills the current power.
                Assert.Equal("CHINA", F<ListBox>(f, "listBox_Region").SelectedItem);
                Assert.Equal("123", F<TextBox>(f, "textBox_Power").Text);
                Assert.StartsWith("Firmware: 1.0.0 App: ", F<Label>(f, "label_Version").Text);
            }
        }

        [Fact]
        public void ConfigOkSetsRegionAndPowerCancelKeepsThem()
        {
            RFIDUHF uhf = new RFIDUHF();
            uint power = 0;
            uhf.SetRegionFrequency(RFIDUHF.RFIDRegion.RFID_REGION_USA);
            Form_Antenna f = Config(uhf);
            // Index 7 is Malaysia, as the assert below shows.
            F<ListBox>(f, "listBox_Region").SelectedIndex = 7;
            F<TextBox>(f, "textBox_Power").Text = "200";
            // OK applies the values and disposes the form.
            F<MenuItem>(f, "menuItem_OK").PerformClick();
            Assert.True(f.IsDisposed);
            uhf.GetPower(ref power);
            Assert.Equal(RFIDUHF.RFIDRegion.RFID_REGION_MALAYSIA, uhf.GetRegionFrequency());
            Assert.Equal(200u, power);

            f = Config(uhf);
            F<ListBox>(f, "listBox_Region").SelectedIndex = 0;
            F<TextBox>(f, "textBox_Power").Text = "100";
            // Cancel disposes the form without applying the index 0 and 100 it was given.
            F<MenuItem>(f, "menuItem_Cancel").PerformClick();
            Assert.True(f.IsDisposed);
            uhf.GetPower(ref power);
            Assert.Equal(RFIDUHF.RFIDRegion.RFID_REGION_MALAYSIA, uhf.GetRegionFrequency());
            Assert.Equal(200u, power);
        }

        [Fact]
        public void ConfigRefusesPowerOutOfRange()
        {
            RFIDUHF uhf = new RFIDUHF();
            uint power = 0;
            uhf.SetPower(150);
            Form_Antenna f = Config(uhf);
            // Above 300, empty and non-numeric each get the same message, and the form stays open.
            foreach (string text in new[] { "301", "", "abc" })
            {
                F<TextBox>(f, "textBox_Power").Text = text;
                Assert.Equal(new[] { "The value must be set from 0 to 300" }, Device.Boxes(() => F<MenuItem>(f, "menuItem_OK").PerformClick()));
                Assert.False(f.IsDisposed);
            }
            uhf.GetPower(ref power);
            Assert.Equal(150u, power);
            f.Close();
        }

        [Fact]
        public void SetPowerShowsRadiatedPowerAndSetsConducted()
        {
            CAENRFIDReader reader = new CAENRFIDReader();
            reader.SetPower(1000);
            SetPower f = new SetPower(reader);
            // Set before Show, because the shown value for power 1000 depends on it.
            f.m_bGlob_circ = true;
            f.Show();
            Assert.Equal("1376", F<TextBox>(f, "Power").Text);
            // Return sets the value shown, which keeps the power it came from; no number fails.
            Action enter = () => typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(F<TextBox>(f, "Power"), new object[] { new KeyPressEventArgs('\r') });
            // Return on the unchanged text keeps the power at 1000.
            enter();
            Assert.Equal(1000, reader.GetPower());
            F<TextBox>(f, "Power").Text = "";
            Assert.Equal(new[] { "Set Power Fail!" }, Device.Boxes(enter));
            F<TextBox>(f, "Power").Text = "550";
            // The value 550 is shown in the form's own units; setting it stores 400 on the reader.
            F<MenuItem>(f, "menuItem_Set").PerformClick();
            Assert.True(f.IsDisposed);
            Assert.Equal(400, reader.GetPower());
        }
    }
}
