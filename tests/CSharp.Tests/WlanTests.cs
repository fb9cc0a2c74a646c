/*
 * Drives the WLAN test program's main window from xUnit facts the way a user would: each fact
 * writes a networks list, powers the radio on and shows Form1, then clicks buttons, switches tabs
 * and reads labels, lists and combo boxes through reflection on private fields. Modal dialogs are
 * handled by a 50 ms WinForms timer whose ticks run inside the dialog's own message loop, find the
 * dialog, work it and close it. Each fact closes the form in a finally block, which disposes
 * Form1's static timers and resets ProgressValue. The shared WLANNet instance is also called
 * directly to set up links and profiles before the window reads them.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using WLANTestNet;
using Xunit;

namespace Tests
{
    // WLANTestNet (016) and WLANNet (015) against the WLAN.dll stand-in, used through Form1 as a
    // person does. DEVICE_DIR/networks.txt: SSID RSSI PRIVACY [KEY [CHANNEL [BITRATE [AP_MAC [AP_IP [CLIENT_IP]]]]]].
    public class WlanTests
    {
        /// <summary>
        /// One library instance is shared by all facts, so a fact that turns the radio off must
        /// turn it back on, as the power fact's finally does.
        /// </summary>
        static readonly WLANNet.WLANNet Wlan = new WLANNet.WLANNet();

        static T Get<T>(Form form, string name)
        {
            // Looks up a private instance field by exact name; a renamed field makes GetField
            // return null and the call throws NullReferenceException, and a wrong T throws
            // InvalidCastException.
            return (T)form.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        // Radio on and the given networks in range, then the main window shown.
        static Form1 Open(params string[] networks)
        {
            // The networks file is written before PowerOn and before the window exists, so
            // whatever the window reads at startup already reflects it.
            Device.Write(Device.NewDir(), "networks.txt", networks);
            Wlan.PowerOn();
            var form = new Form1();
            form.Show();
            // DoEvents lets pending messages, such as painting and early timer ticks, run before
            // the fact starts reading controls.
            Application.DoEvents();
            return form;
        }

        // Form1 keeps its timers in statics that outlive the form: stop them with it.
        static void Close(Form1 form)
        {
            // Static fields are read with a null target, and the ?. operator skips a timer that
            // was never created; disposing a WinForms timer also stops it, so no tick reaches the
            // disposed form.
            foreach (string name in new[] { "timer", "SSIDtimer", "OnOffTimer" })
                ((Timer)typeof(Form1).GetField(name, BindingFlags.NonPublic | BindingFlags.Static).GetValue(null))?.Dispose();
            // ProgressValue is static as well and is put back to 0 here.
            Form1.ProgressValue = 0;
            form.Dispose();
        }

        // Clicks the button; the first modal window it opens (not Form1) is worked, then closed.
        static void OnDialog(Form1 form, string button, Action<Form> work)
        {
            bool seen = false;
            // The timer has to be running before the click, because a modal dialog blocks
            // PerformClick until it closes; only ticks pumped by the dialog's loop can reach it.
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    // Form1 is excluded by type and hidden forms by Visible; until the dialog
                    // appears, each tick returns early and the timer keeps polling.
                    Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !(f is Form1) && f.Visible);
                    if (dialog == null) return;
                    // Stopped before work runs, so a tick pumped during work cannot start a second
                    // pass over the same or a nested dialog.
                    timer.Stop();
                    seen = true;
                    work?.Invoke(dialog);
                    // If work already closed the dialog, for instance by clicking OK, it is left
                    // alone; otherwise Close ends the modal loop as a cancel, which is how a null
                    // work cancels.
                    if (dialog.Visible) dialog.Close();
                };
                timer.Start();
                Get<Button>(form, button).PerformClick();
            }
            // Checked after the click has returned; a click that opened nothing leaves seen false.
            Assert.True(seen, button + " opened no dialog");
        }

        // Types the path into a file dialog's file name box and clicks its Save or Open button.
        static void Choose(Form dialog, string path)
        {
            // Of the dialog's combo boxes, the editable file name box is the one of exact type
            // ComboBox with DropDown style; First throws if there is none.
            dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
            dialog.Controls.OfType<Button>().First(b => b.Text == "Save" || b.Text == "Open").PerformClick();
        }

        static string[] Row(ListViewItem item)
        {
            // Trailing NUL characters are trimmed from every cell so padded strings compare equal
            // to plain ones; a search row reads SSID, RSSI, privacy.
            return item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text.TrimEnd('\0')).ToArray();
        }

        static string Status(Form1 form, string item)
        {
            // Returns the second column of the status row whose first column equals item, or null
            // when no row has that label.
            return Get<ListView>(form, "m_list_status").Items.Cast<ListViewItem>().Where(i => i.Text == item).Select(i => Row(i)[1]).FirstOrDefault();
        }

        static void Search(Form1 form)
        {
            Get<Button>(form, "Search").PerformClick();
        }

        // Searches, focuses the network's row and clicks Connect; a secured one gets the key
        // and encryption type (index of the dialog's list) through the Password dialog.
        static void Connect(Form1 form, string ssid, string key = null, int typeIndex = 0)
        {
            // The network tab is brought forward before the search and the click.
            Get<TabControl>(form, "WLANTAP").SelectedIndex = 0;
            Search(form);
            var list = Get<ListView>(form, "listView1");
            // First throws if the SSID is missing from the refreshed list.
            list.FocusedItem = list.Items.Cast<ListViewItem>().First(i => i.Text == ssid);
            // An open network is joined by a plain click with no dialog expected.
            if (key == null) { Get<Button>(form, "Connect").PerformClick(); return; }
            OnDialog(form, "Connect", dialog =>
            {
                Assert.IsType<Password>(dialog);
                // typeIndex is the dialog's list index, not the stored type: index 2 leaves
                // Form1.type at 3 in the secured fact.
                Get<ComboBox>(dialog, "m_type").SelectedIndex = typeIndex;
                Get<TextBox>(dialog, "m_key").Text = key;
                Get<Button>(dialog, "m_ok").PerformClick();
            });
        }

        [Fact]
        public void Power_ToggleTurnsTheRadioOffWithACountdown()
        {
            // A network with privacy 0 takes - in the key column.
            var form = Open("Yard -50 0 -");
            try
            {
                Assert.Equal("Power OFF", Get<Button>(form, "OnOff").Text);
                Get<Button>(form, "OnOff").PerformClick();
                Assert.True(Device.Pump(() => Get<Label>(form, "remaintime_label1").Text == "8 Second Remaning..."));
                Assert.True(Get<Panel>(form, "onoff_panel").Visible);
                Assert.False(Get<Button>(form, "OnOff").Enabled);
                Assert.False(Get<Button>(form, "Search").Enabled);
                Assert.Equal("Power ON", Get<Button>(form, "OnOff").Text);
                // The radio is reported off only after the click has been processed, hence the
                // polling rather than a direct check.
                Assert.True(Device.Pump(() => !Wlan.GetPowerStatus()));
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 1;
                // While the radio is off the status tab reads NOT INSERTED.
                Assert.Equal("NOT INSERTED", Status(form, "Status"));

                // Clicked again in the last second, it turns the radio back on with a new countdown.
                Assert.True(Device.Pump(() => Get<Button>(form, "OnOff").Enabled, 10000));
                Assert.Equal("1 Second Remaning...", Get<Label>(form, "remaintime_label1").Text);
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 0;
                Get<Button>(form, "OnOff").PerformClick();
                // The second countdown starts from 7, not 8, and the radio is on again.
                Assert.True(Device.Pump(() => Get<Label>(form, "remaintime_label1").Text == "7 Second Remaning..."));
                Assert.True(Get<Panel>(form, "onoff_panel").Visible);
                Assert.False(Get<Button>(form, "OnOff").Enabled);
                Assert.True(Wlan.GetPowerStatus());
            }
            finally { Close(form); Wlan.PowerOn(); }
        }

        [Fact]
        public void Search_ListsNetworksInRangeWithSignalAndPrivacy()
        {
            // Of four lines, the comment line and Ghost with RSSI 0 are not listed, leaving two
            // rows in file order; privacy 1 shows True.
            var form = Open("Dock -45 1 k3y", "# a comment", "Lobby -70 0 -", "Ghost 0 0 -");
            try
            {
                Search(form);
                var rows = Get<ListView>(form, "listView1").Items.Cast<ListViewItem>().Select(Row).ToArray();
                Assert.Equal(2, rows.Length);
                Assert.Equal(new[] { "Dock", "-45", "True" }, rows[0]);
                Assert.Equal(new[] { "Lobby", "-70", "False" }, rows[1]);
            }
            finally { Close(form); }
        }

        [Fact]
        public void Connect_OpenNetworkAssociatesAndShowsTheStatusTab()
        {
            var form = Open("Lobby5 -70 0 -");
            try
            {
                Connect(form, "Lobby5");
                // A successful connect switches to the status tab, index 1.
                Assert.Equal(1, Get<TabControl>(form, "WLANTAP").SelectedIndex);
                Assert.Equal("ASSOCIATED", Status(form, "Status"));
                Assert.Equal("Lobby5", Status(form, "SSID"));
            }
            finally { Close(form); }
        }

        [Fact]
        public void Connect_SecuredNetworkThroughPasswordDialog_OnlyTheRightKeyAssociates()
        {
            var form = Open("Dock7 -45 1 s3cret-key-13");
            try
            {
                // A wrong key leaves the network NOT ASSOCIATED; the same dialog flow with the
                // right key then joins it.
                Connect(form, "Dock7", "wrong-key", 2);
                Assert.Equal("NOT ASSOCIATED", Status(form, "Status"));
                Connect(form, "Dock7", "s3cret-key-13", 2);
                Assert.Equal(3, Form1.type);
                Assert.Equal("ASSOCIATED", Status(form, "Status"));
                Assert.Equal("Dock7", Status(form, "SSID"));
            }
            finally { Close(form); }
        }

        [Fact]
        public void Status_ShowsTheLinkAndTheLiveSignalBar()
        {
            // After the key come channel, bit rate in Mbps, AP MAC, AP IP and client IP.
            var form = Open("Yard9 -60 0 - 11 24 00:11:22:33:44:5f 10.1.2.1 10.1.2.30");
            try
            {
                Assert.True(Wlan.ConnectAP("Yard9"));
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 1;
                // The client IP is shown with every octet padded to three digits and the MAC in
                // upper-case hex.
                Assert.Equal("010.001.002.030", Status(form, "Client IP"));
                Assert.Equal("00:11:22:33:44:5F", Status(form, "AP Mac"));
                Assert.Equal("11", Status(form, "Channel"));
                Assert.Equal("24 Mbps", Status(form, "Bit Rate"));
                var bar = Get<ProgressBar>(form, "progressBar1");
                // The asserted values match 100 plus the RSSI: -60 gives 40 and -30 gives 70.
                Assert.True(Device.Pump(() => bar.Value == 40));
                Assert.Equal("-60 dBm", Get<Label>(form, "m_rssi").Text);
                Device.Write(Environment.GetEnvironmentVariable("DEVICE_DIR"), "networks.txt", "Yard9 -30 0 -");
                Assert.True(Device.Pump(() => bar.Value == 70));
                // Once the joined SSID is out of range, the bar drops to 0 and the label shows a
                // bare 0 with no unit.
                Device.Write(Environment.GetEnvironmentVariable("DEVICE_DIR"), "networks.txt", "Other -30 0 -");
                Assert.True(Device.Pump(() => bar.Value == 0));
                Assert.Equal("0", Get<Label>(form, "m_rssi").Text);
                Device.Write(Environment.GetEnvironmentVariable("DEVICE_DIR"), "networks.txt", "Yard9 -104 0 -");
                // At -104 the sum would be -4, yet the bar stays at 0 while the label still shows
                // the reading.
                Assert.True(Device.Pump(() => Get<Label>(form, "m_rssi").Text == "-104 dBm"));
                Assert.Equal(0, bar.Value);
            }
            finally { Close(form); }
        }

        [Fact]
        public void Profile_ListsActivatesAndDeletesProfiles_NotTheActiveOne()
        {
            var form = Open("Prof1 -50 0 -", "Prof2 -55 1 abcde");
            try
            {
                // Prof2 is joined last, so it is the active profile.
                Assert.True(Wlan.ConnectAP("Prof1"));
                Assert.True(Wlan.ConnectAPEX("Prof2", "abcde", 1, 1));
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 2;
                var profiles = Get<ComboBox>(form, "profiles");
                Assert.Contains("Prof1", profiles.Items.Cast<string>());
                Assert.Contains("Prof2", profiles.Items.Cast<string>());
                Assert.Equal("Prof2", Get<Label>(form, "m_active").Text.TrimEnd('\0'));

                profiles.SelectedItem = "Prof1";
                // button1 makes the selected profile active and rejoins it, as the status tab
                // confirms.
                Get<Button>(form, "button1").PerformClick();
                Assert.Equal("Prof1", Get<Label>(form, "m_active").Text);
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 1;
                Assert.Equal("Prof1", Status(form, "SSID"));
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 2;

                profiles.SelectedItem = "Prof1";
                // Deleting the active profile opens a dialog; cancelling it keeps the profile.
                OnDialog(form, "button2", null);
                Assert.Contains("Prof1", profiles.Items.Cast<string>());
                profiles.SelectedItem = "Prof2";
                // An inactive profile is deleted without a dialog.
                Get<Button>(form, "button2").PerformClick();
                Assert.DoesNotContain("Prof2", profiles.Items.Cast<string>());
                Assert.Contains("Prof1", profiles.Items.Cast<string>());
            }
            finally { Close(form); }
        }

        [Fact]
        public void Profile_ExportWritesTheProfiles_ImportAddsThoseOfAFile()
        {
            var form = Open("Exp1 -50 1 key-exp1");
            string dir = Environment.GetEnvironmentVariable("DEVICE_DIR");
            try
            {
                // The third argument is the type written to the export line, as in Exp1 3
                // key-exp1.
                Assert.True(Wlan.ConnectAPEX("Exp1", "key-exp1", 3, 2));
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 2;
                var path = Get<TextBox>(form, "m_filepath");
                var result = Get<Label>(form, "m_result");

                OnDialog(form, "m_button_Export", d => Choose(d, Path.Combine(dir, "out.sdc")));
                Assert.Equal("Export Success!!", result.Text);
                Assert.Equal(Path.Combine(dir, "out.sdc"), path.Text);
                Assert.Contains("Exp1 3 key-exp1", File.ReadAllLines(path.Text));

                Device.Write(dir, "in.sdc", "# WLAN profiles: NAME TYPE KEY", "Imp1 2 abcdefgh", "Imp2 0 -");
                OnDialog(form, "m_button_Import", d => Choose(d, Path.Combine(dir, "in.sdc")));
                Assert.Equal("Import Success!!", result.Text);
                var profiles = Get<ComboBox>(form, "profiles").Items.Cast<string>();
                Assert.Contains("Imp1", profiles);
                Assert.Contains("Imp2", profiles);

                // A file holding only the header line makes the import fail.
                Device.Write(dir, "none.sdc", "# WLAN profiles: NAME TYPE KEY");
                OnDialog(form, "m_button_Import", d => Choose(d, Path.Combine(dir, "none.sdc")));
                Assert.Equal("Import Fail!!!", result.Text);

                // A cancelled export leaves the file at the path shown as it was.
                OnDialog(form, "m_button_Export", null);
                Assert.Equal("Import Fail!!!", result.Text);
                // The path box still names none.sdc from the last import, whose single header line
                // is unchanged.
                Assert.Equal(new[] { "# WLAN profiles: NAME TYPE KEY" }, File.ReadAllLines(path.Text));
            }
            finally { Close(form); }
        }

        [Fact]
        public void About_ShowsTheVersionsOfTheProgramAndBothLibraries()
        {
            var form = Open();
            try
            {
                Get<TabControl>(form, "WLANTAP").SelectedIndex = 3;
                // The WLAN library version is matched only by pattern, a token and then a
                // parenthesised token; the other two labels are compared exactly.
                Assert.Matches(@"^DLL:\S+ \(\S+\)$", Get<Label>(form, "m_szDLL_version").Text);
                Assert.Equal("Net DLL:1.0.2 (2014-10-22)", Get<Label>(form, "m_szNetDLL_version").Text);
                Assert.Equal("APP:1.0.2 (2013-11-26)", Get<Label>(form, "m_szAPP_version").Text);
            }
            finally { Close(form); }
        }
    }
}
