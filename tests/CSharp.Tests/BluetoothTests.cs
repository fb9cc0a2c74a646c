/*
 * Drives the BluetoothTestNet form through its buttons and checks the status label and list view
 * after each step, as a user would. Each test starts with Open, which writes bluetooth.txt lines
 * through Device.Write into the directory Device.NewDir gives, shows the form and presses Open.
 * The helpers find controls by their names, so renaming a control on the form breaks them. Most
 * tests wrap the form in using so that it is disposed, and the class's Dispose then drains the
 * message queue.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace Tests
{
    // 001_BluetoothTestNet through its form, against the Bluetooth.dll stand-in. Connections
    // live for the whole process, so each test uses addresses of its own.
    public class BluetoothTests : IDisposable
    {
        // Disposing the form calls Application.Exit, which posts a quit message: take it off
        // the queue so that it ends no later dialog.
        public void Dispose() { Application.DoEvents(); }

        // Shows the form on a world of the given bluetooth.txt lines and opens the stack.
        static Form Open(params string[] world)
        {
            // Because of params, a test can pass lines one by one or a whole array such as Gps
            // returns; with no lines, an empty file is written.
            Device.Write(Device.NewDir(), "bluetooth.txt", world);
            Form form = new BluetoothTestNet.BluetoothTestNet();
            // PerformClick clicks only a button that can be selected, which needs a visible form,
            // so the form is shown before any Click.
            form.Show();
            Click(form, "button_Open");
            return form;
        }

        /// <summary>
        /// Controls[button] searches only the form's direct children. A missing name gives null and
        /// then a NullReferenceException. On a disabled button, PerformClick does nothing.
        /// </summary>
        static void Click(Form form, string button) { ((Button)form.Controls[button]).PerformClick(); }
        static string State(Form form) { return form.Controls["label_State_View"].Text; }
        static ListView List(Form form) { return (ListView)form.Controls["listView_Info"]; }
        /// <summary>
        /// Setting Selected raises the list view's selection events, so the form's handlers run as
        /// they would for a user's click. Items[row] throws if row is -1 or past the end.
        /// </summary>
        static void Select(Form form, int row) { List(form).Items[row].Selected = true; }

        // Each row's cells, apart by "|".
        static string[] Rows(Form form)
        {
            // For example, a row with cells "Label Printer" and "00:07:80:4A:11:02" becomes "Label
            // Printer|00:07:80:4A:11:02", and a one-cell row is just its text.
            return List(form).Items.Cast<ListViewItem>()
                .Select(i => string.Join("|", i.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text))).ToArray();
        }

        // Device Find, the first device, Service Find, the first service, Create Conn.
        static void Create(Form form)
        {
            // Each step's list replaces the previous one, so row 0 is the first device after
            // Device Find and the first service after Service Find.
            Click(form, "button_Device_Find");
            Select(form, 0);
            Click(form, "button_Service_Find");
            Select(form, 0);
            Click(form, "button_Create_Connection");
        }

        // Conn Find, then selects the row of the address.
        static void FindConnection(Form form, string address)
        {
            Click(form, "button_Conn_Find");
            // If no row ends with the address, FindIndex gives -1 and Select throws, so the test
            // fails here rather than at a later assert.
            Select(form, Array.FindIndex(Rows(form), r => r.EndsWith(address)));
        }

        static string[] Gps(string address)
        {
            // The second line gives the device a 1101 service, the Bluetooth Serial Port class,
            // which Create needs to reach Create Conn.
            return new[] { "device " + address + " 1F00 paired GPS", "service " + address + " 1101 serial 1.2 3 NMEA Out" };
        }

        [Fact]
        public void OpenAndClose()
        {
            using (Form form = Open())
            {
                Assert.Equal("Open Success", State(form));
                Assert.True(form.Controls["button_Device_Find"].Enabled);
                Click(form, "button_Close");
                Assert.Equal("Close Success", State(form));
                Assert.True(form.Controls["button_Open"].Enabled);
                Assert.False(form.Controls["button_Device_Find"].Enabled);
            }
        }

        [Fact]
        public void DeviceFind_ListsPairedSerialDevices()
        {
            // Only one of the three devices is expected: the paired one with a 1101 serial
            // service. The unpaired device and the device with only a 1116 service are left out.
            using (Form form = Open("device 00:07:80:4A:11:02 040680 paired Label Printer",
                "service 00:07:80:4A:11:02 1101 serial 1.1 1 Serial Port",
                "device 00:24:9F:01:02:03 240404 unpaired Scanner",
                "service 00:24:9F:01:02:03 1101 serial 1.1 1 Serial Port",
                "device 00:1A:7D:DA:71:13 5A020C paired Phone",
                "service 00:1A:7D:DA:71:13 1116 nap 1.0 0 Network Access"))
            {
                Click(form, "button_Device_Find");
                Assert.Equal("Device Found", State(form));
                Assert.Equal(new[] { "Label Printer|00:07:80:4A:11:02" }, Rows(form));
            }
        }

        [Fact]
        public void ServiceFind_ListsSerialServicesOfSelectedDevice()
        {
            using (Form form = Open("device 00:12:6F:20:3C:9D 1F00 paired GPS",
                "service 00:12:6F:20:3C:9D 1101 serial 1.2 2 NMEA Out",
                "service 00:12:6F:20:3C:9D 1116 nap 1.0 0 Network Access",
                "service 00:12:6F:20:3C:9D 1101 serial 1.2 3 Config Port",
                "device 00:07:80:4A:11:02 040680 paired Printer",
                "service 00:07:80:4A:11:02 1101 serial 1.1 1 Printer Port"))
            {
                Click(form, "button_Device_Find");
                // The expected services belong to 00:12:6F:20:3C:9D, so that device must be row 1
                // of the found list, even though its lines come first.
                Select(form, 1);
                Click(form, "button_Service_Find");
                Assert.Equal("Service Found", State(form));
                // Only the two 1101 services are expected, with Config Port before NMEA Out even
                // though it is written after it. The 1116 service is left out.
                Assert.Equal(new[] { "Config Port", "NMEA Out" }, Rows(form));
                Assert.True(form.Controls["button_Create_Connection"].Enabled);
            }
        }

        [Fact]
        public void ServiceFind_WithoutSerialPortUuid_ShowsNotFoundRow()
        {
            using (Form form = Open("device 00:12:6F:00:00:01 1F00 paired Meter",
                "service 00:12:6F:00:00:01 8560CA18-623F-4A77-9F5E-3C526668051A serial 1.0 5 Channel"))
            {
                Click(form, "button_Device_Find");
                Select(form, 0);
                Click(form, "button_Service_Find");
                // The service line says serial but carries a full 128-bit UUID instead of 1101,
                // and that alone gives the not-found row and a disabled Create Conn.
                Assert.Equal(new[] { "Did not find the SPP Profile." }, Rows(form));
                Assert.False(form.Controls["button_Create_Connection"].Enabled);
            }
        }

        [Fact]
        public void CreateConn_ThenConnFind_ListsIt()
        {
            using (Form form = Open(Gps("00:12:6F:00:01:01")))
            {
                Create(form);
                Assert.Equal("Success", State(form));
                Assert.Equal(new[] { "Connection was created" }, Rows(form));
                Click(form, "button_Conn_Find");
                Assert.Equal("Connection Found", State(form));
                // Earlier tests' connections can also be listed, so the check looks for this
                // address instead of the whole list.
                Assert.Contains(Rows(form), r => r.EndsWith("|00:12:6F:00:01:01"));
            }
        }

        [Fact]
        public void ConnectAndDisconnect_RemovesTheConnection()
        {
            using (Form form = Open(Gps("00:12:6F:00:02:01")))
            {
                Create(form);
                FindConnection(form, "00:12:6F:00:02:01");
                Click(form, "button_Connect");
                Assert.Equal("Connected", State(form));
                Click(form, "button_Disconnect");
                Assert.Equal("Disconnected", State(form));
                // Made with BT_CONN_REMOVE_ON_DISC: gone once disconnected.
                Click(form, "button_Conn_Find");
                Assert.DoesNotContain(Rows(form), r => r.EndsWith("00:12:6F:00:02:01"));
            }
        }

        [Fact]
        public void Connect_ToDeviceOutOfRange_Fails()
        {
            using (Form form = Open(Gps("00:12:6F:00:03:01")))
            {
                Create(form);
                // This new world has only the adapter line and no device or service. Writing it
                // after the connection exists is what makes the Connect below give Connect Error.
                Device.Write(Device.NewDir(), "bluetooth.txt", "local 00:1B:7C:10:20:30 100114 Handheld");
                FindConnection(form, "00:12:6F:00:03:01");
                Click(form, "button_Connect");
                Assert.Equal("Connect Error", State(form));
            }
        }

        [Fact]
        public void DeleteConn_RemovesIt_AndItsIdIsThenInvalid()
        {
            using (Form form = Open(Gps("00:12:6F:00:04:01")))
            {
                Create(form);
                // A second Service Find and Create Conn make two connections to the same address,
                // so after the found one is deleted, exactly one row for it remains.
                Click(form, "button_Service_Find");
                Select(form, 0);
                Click(form, "button_Create_Connection");
                FindConnection(form, "00:12:6F:00:04:01");
                Click(form, "button_Delete_Connection");
                Assert.Equal("Delete Connection", State(form));
                Click(form, "button_Conn_Find");
                Assert.Single(Rows(form), r => r.EndsWith("00:12:6F:00:04:01"));
                // No new selection: Connect sends the deleted ID.
                Click(form, "button_Connect");
                Assert.Equal("Error Invalid parameter", State(form));
            }
        }

        [Fact]
        public void LocalInfo_ShowsAdapter()
        {
            using (Form form = Open("local 00:1B:7C:10:20:30 123456 Handheld"))
            {
                Click(form, "button_Device_Find");
                Click(form, "button_Local_Info");
                Assert.Equal("Local Information", State(form));
                // 0x123456 from the file is shown in decimal, 1193046, followed by its hex form.
                Assert.Equal(new[] { "Handheld|00:1B:7C:10:20:30|1193046 (0x123456)" }, Rows(form));
                // Selecting the adapter's row takes no device from the (empty) device list.
                Select(form, 0);
                Assert.Equal("Local Information", State(form));
            }
        }

        [Fact]
        public void DeleteAllDevices_ForgetsPairedDevices()
        {
            using (Form form = Open(Gps("00:12:6F:00:05:01")))
            {
                Click(form, "button_Device_Find");
                // The Gps device is found before the delete, so the empty list afterwards shows
                // that the delete took effect.
                Assert.Single(Rows(form));
                Click(form, "button_All_Of_Delete_Device");
                Assert.Equal("All Of Delete Devices Success", State(form));
                Click(form, "button_Device_Find");
                Assert.Empty(Rows(form));
            }
        }

        [Fact]
        public void Version_ShowsStackVersion()
        {
            using (Form form = Open())
            {
                string caption = null, text = null;
                // The Version message box blocks inside the click, so the check runs from a
                // WinForms timer. Every 100 ms its Tick looks for another open form; once one
                // appears, it reads the form and closes it, which lets the click return.
                Timer timer = new Timer { Interval = 100 };
                timer.Tick += delegate
                {
                    Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
                    if (box == null) return;
                    timer.Stop();
                    caption = box.Text;
                    // The text is read by reflection from the box type's private field
                    // msgbox_text. If that field is renamed, GetField returns null and this line
                    // throws.
                    text = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
                    box.Close();
                };
                timer.Start();
                Click(form, "button_Version");
                Assert.Equal("Version", caption);
                // The \n makes StartsWith check the heading and the start of the next line only,
                // so the rest of the version text can change without breaking the test.
                Assert.StartsWith("[ BLUETOOTH NET ]\n - Bluetooth.dll", text);
            }
        }

        [Fact]
        public void Exit_ClosesTheForm()
        {
            // There is no using here because the BTN_CLOSE click disposes the form itself, which
            // IsDisposed then confirms.
            Form form = Open();
            Click(form, "BTN_CLOSE");
            Assert.True(form.IsDisposed);
        }
    }
}
