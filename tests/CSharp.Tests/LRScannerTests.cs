/*
 * Tests LRScanner reads against barcodes listed one per line as "TYPE data" in barcodes.txt under
 * a fresh DEVICE_DIR. Read returns at once and LRScannerDataEvent delivers the result later, so
 * tests pump this thread's messages to wait for it. Checks that expect no read pump for 400 ms and
 * require nothing to arrive. Hot-key tests simulate the trigger by pressing and releasing keys
 * through CorePressHotKey. The symbology and option tests round-trip settings with the get and set
 * methods, some by reflection.
 */
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using LRScannerNet;
using Xunit;

namespace Tests
{
    // LRScannerNet (006) against the LRScanner.dll stand-in: each job through LRScanner, with this
    // thread's messages pumped until the scan event arrives.
    public class LRScannerTests
    {
        /// <summary>
        /// down is 1 for a key press and 0 for a release.
        /// </summary>
        [DllImport("coredll.dll")]
        static extern int CorePressHotKey(uint vk, int down);

        // A scanner opened over a fresh DEVICE_DIR holding these barcodes, default symbologies,
        // and the reads its event delivers.
        static LRScanner Open(List<LRScannerDataArgs> reads, params string[] barcodes)
        {
            Device.Write(Device.NewDir(), "barcodes.txt", barcodes);
            LRScanner scanner = new LRScanner();
            scanner.LRScannerDataEvent += (sender, e) => reads.Add(e);
            Assert.True(scanner.SetSymbologyDefault());
            Assert.True(scanner.Open());
            return scanner;
        }

        /// <summary>
        /// A full press: key down immediately followed by key up.
        /// </summary>
        static void Press(uint vk)
        {
            CorePressHotKey(vk, 1);
            CorePressHotKey(vk, 0);
        }

        [Fact]
        public void ReadDeliversDataAndTypeUntilNoBarcodeIsLeft()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "EAN13 4006381333931", "QR hello world");
            Assert.True(scanner.Read());
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.True(scanner.Read());
            Assert.True(Device.Pump(() => reads.Count == 2));
            Assert.Equal("4006381333931", reads[0].ScanData);
            Assert.Equal("EAN13", reads[0].ScanType);
            Assert.Equal("hello world", reads[1].ScanData);
            Assert.Equal("QR", reads[1].ScanType);
            // With both barcodes taken, Read still returns true, but no event arrives within 400
            // ms.
            Assert.True(scanner.Read());
            Assert.False(Device.Pump(() => reads.Count > 2, 400));
        }

        [Fact]
        public void CloseStopsTheReadAndRefusesNewOnes()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "CODE39 A1");
            Assert.True(scanner.Read());
            // Closing with a read pending stops it, so no data arrives, and any later Read fails.
            Assert.True(scanner.Close());
            Assert.False(scanner.Read());
            Assert.False(Device.Pump(() => reads.Count > 0, 400));
        }

        [Fact]
        public void ReadCancelStopsThePendingReadWithoutTakingTheBarcode()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "CODE128 C-1");
            Assert.True(scanner.Read());
            // Cancelling does not use up the barcode: the next Read still delivers "C-1".
            Assert.True(scanner.ReadCancel());
            Assert.False(Device.Pump(() => reads.Count > 0, 400));
            Assert.True(scanner.Read());
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.Equal("C-1", reads[0].ScanData);
        }

        [Fact]
        public void VersionIsTheNativeTextAndTheNetDllLine()
        {
            LRScanner scanner = new LRScanner();
            string version = scanner.GetVersionInfo();
            // The version text begins with the native label and ends with the .NET DLL line, and
            // it is also kept in m_strVersion.
            Assert.StartsWith("LRScanner.dll : ", version);
            Assert.EndsWith("\r\nNetDLL : 1.0.1 (20141106)", version);
            Assert.Equal(version, scanner.m_strVersion);
        }

        [Fact]
        public void DeviceTypeComesFromTheDeviceFile()
        {
            // scan_device.txt names the device type that GetDeviceType reports.
            Device.Write(Device.NewDir(), "scan_device.txt", "M3ORANGE");
            Assert.Equal(SCAN_DEVICE_TYPE.DEVICE_M3ORANGE, new LRScanner().GetDeviceType());
        }

        [Fact]
        public void SymbologyFlagsAreSetAllAndDefault()
        {
            LRScanner scanner = new LRScanner();
            DECODER initial, flags;
            Assert.True(scanner.SetSymbologyDefault());
            Assert.True(scanner.GetSymbology(out initial));
            DECODER changed = initial;
            // Two flags are flipped from their default values, set, and read back unchanged.
            changed.bAZTEC = !initial.bAZTEC;
            changed.bTLC39 = !initial.bTLC39;
            Assert.True(scanner.SetSymbology(ref changed));
            Assert.True(scanner.GetSymbology(out flags));
            Assert.Equal(changed, flags);

            Assert.True(scanner.SetSymbologyAll());
            Assert.True(scanner.GetSymbology(out flags));
            // After SetSymbologyAll, every public field of DECODER must read true; the cast
            // assumes each field is a bool.
            foreach (FieldInfo field in typeof(DECODER).GetFields())
                Assert.True((bool)field.GetValue(flags), field.Name);

            Assert.True(scanner.SetSymbologyDefault());
            Assert.True(scanner.GetSymbology(out flags));
            Assert.Equal(initial, flags);
        }

        [Fact]
        public void ReadPassesOverADisabledSymbology()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "QR skipped", "CODE39 taken");
            DECODER flags;
            scanner.GetSymbology(out flags);
            // With QR off and CODE39 on, Read passes over "QR skipped" and delivers the CODE39
            // barcode.
            flags.bQRCODE = false;
            flags.bCODE39 = true;
            scanner.SetSymbology(ref flags);
            Assert.True(scanner.Read());
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.Equal("taken", reads[0].ScanData);
            Assert.Equal("CODE39", reads[0].ScanType);
        }

        [Fact]
        public void DecoderOptionsAreSetAndGot()
        {
            LRScanner scanner = new LRScanner();
            DECODER_PARAMS option, got;
            Assert.True(scanner.GetOption(out option));
            // One flag is flipped and two numbers are raised so that the read-back can prove each
            // change was stored.
            option.bXmitAimID = !option.bXmitAimID;
            option.nTimeOut = option.nTimeOut + 3;
            option.nSecurityLevel = option.nSecurityLevel + 1;
            Assert.True(scanner.SetOption(ref option));
            Assert.True(scanner.GetOption(out got));
            Assert.Equal(option, got);
        }

        [Fact]
        public void EachSymbologyParameterSetIsSetAndGot()
        {
            LRScanner scanner = new LRScanner();
            string[] names = { "CODABAR", "CODABLOCK", "CODE11", "CODE39", "CODE128", "UPCA", "UPCE",
                "EAN8", "EAN13", "GS1COMPOSITE", "GS1DATABAR", "INT25", "MSI", "PLESSEY", "POSTNET",
                "STANDARD2OF5", "TELEPEN" };
            foreach (string name in names)
            {
                // Each Get method fills args[0] through its out parameter. Every field of the
                // returned value is inverted, assuming all are bool; the value is set and then
                // read back for comparison.
                object[] args = new object[1];
                Assert.True((bool)typeof(LRScanner).GetMethod("Get" + name).Invoke(scanner, args), name);
                object set = args[0];
                foreach (FieldInfo field in set.GetType().GetFields())
                    field.SetValue(set, !(bool)field.GetValue(set));
                Assert.True((bool)typeof(LRScanner).GetMethod("Set" + name).Invoke(scanner, new object[] { set }), name);
                Assert.True((bool)typeof(LRScanner).GetMethod("Get" + name).Invoke(scanner, args), name);
                Assert.Equal(set, args[0]);
            }
        }

        [Fact]
        public void TriggerReadsWhileHeldAndReleaseCancels()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "UPCA 036000291452", "UPCA 012345678905");
            // Registers id 1 on key 0x70 without sync mode. Holding the key reads the first
            // barcode, and releasing it cancels reading.
            Assert.True(scanner.RegHotKey(1, 0x70, false));
            CorePressHotKey(0x70, 1);
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.Equal("036000291452", reads[0].ScanData);
            CorePressHotKey(0x70, 0);
            // A quick press and release cancels before any second read arrives within 400 ms.
            Press(0x70);
            Assert.False(Device.Pump(() => reads.Count > 1, 400));
            Assert.True(scanner.UnRegHotKey(1));
        }

        [Fact]
        public void TriggerInContinueModeTogglesBetweenReadAndCancel()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "INT25 1234567890");
            // In continue mode, each press toggles: the first starts a read, the second cancels
            // it, and the third starts one that delivers.
            scanner.m_bContinueMode = true;
            Assert.True(scanner.RegHotKey(2, 0x71, false));
            Press(0x71);
            Press(0x71);
            Assert.False(Device.Pump(() => reads.Count > 0, 400));
            Press(0x71);
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.Equal("1234567890", reads[0].ScanData);
            Assert.True(scanner.UnRegHotKey(2));
        }

        [Fact]
        public void TriggerInSyncModeKeepsTheReadAfterRelease()
        {
            var reads = new List<LRScannerDataArgs>();
            LRScanner scanner = Open(reads, "CODABAR A40156B");
            // In sync mode the read completes after the key is released, and UnRegHotKey leaves
            // m_bSyncMode false.
            Assert.True(scanner.RegHotKey(3, 0x72, true));
            Press(0x72);
            Assert.True(Device.Pump(() => reads.Count == 1));
            Assert.Equal("CODABAR", reads[0].ScanType);
            Assert.True(scanner.UnRegHotKey(3));
            Assert.False(scanner.m_bSyncMode);
        }
    }
}
