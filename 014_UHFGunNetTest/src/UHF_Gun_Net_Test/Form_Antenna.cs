/*
 * Shows and changes the reader's region and transmit power through an RFIDUHF instance that the
 * caller passes in and keeps owning. The constructor fills a region array and the list box in the
 * same order, so a list index maps straight to a region value. It then reads the current region,
 * power and firmware version from the device to prefill the screen. OK runs SetConfig, which
 * writes the region first and the power second, and closes the form only when both calls return
 * _OK_. Cancel closes without writing anything.
 */
using System;
using System.Text;
using System.Windows.Forms;
using RFID_UHF_Net;

namespace UHF_Gun_Net_Test
{
    public partial class Form_Antenna : Form
    {
        /// <summary>
        /// Holds region values in the same order as the list box entries, so
        /// listBox_Region.SelectedIndex indexes this array directly. Adding or reordering a region
        /// means changing both lists together.
        /// </summary>
        private RFIDUHF.RFIDRegion[] _nRegionIndex;
        /// <summary>
        /// Reader created by the caller. This form only queries and configures it and never opens
        /// or closes it.
        /// </summary>
        private RFIDUHF _UHFNet = null;

        private void SetVersion()
        {
            RFIDUHF.RFID_VERSION pFirmwareVersion = new RFIDUHF.RFID_VERSION();
            RFIDUHF.RFID_VERSION pHwVersion = new RFIDUHF.RFID_VERSION();
            StringBuilder pbAppVersion = new StringBuilder(260);

            // Version fills both structs by reference and writes into the builder, whose capacity
            // is 260 characters.
            _UHFNet.Version(ref pFirmwareVersion, ref pHwVersion, pbAppVersion);
            // The App part is a literal, so the text Version put into pbAppVersion is not shown.
            label_Version.Text = string.Format("Firmware: {0}.{1}.{2} App: {3}", pFirmwareVersion.major, pFirmwareVersion.minor, pFirmwareVersion.maintenance, "1.0.4 (20150609)");
        }

        private void SetConfig()
        {
            RFIDUHF.RFID_STATUS rfidStatus = new RFIDUHF.RFID_STATUS();
            UInt32 nPower = 0;

            // Empty, non-numeric or negative text leaves nPower at 0, which is rejected like any
            // value above 300.
            UInt32.TryParse(textBox_Power.Text, out nPower);
            // For example, 300 and 1 pass this check, while 301 and 0 are rejected.
            if (nPower == 0 || nPower > 300)
            {
                MessageBox.Show("The value must be set from " + 0 + " to " + 300);
                return;
            }

            // The region is written before the power. If the region call fails, SetPower is never
            // attempted and the form stays open.
            Cursor.Current = Cursors.WaitCursor;
            rfidStatus = _UHFNet.SetRegionFrequency(_nRegionIndex[listBox_Region.SelectedIndex]);
            if (rfidStatus != RFIDUHF.RFID_STATUS._OK_)
            {
                MessageBox.Show("SetRegionFrequency Set Fail!");
                Cursor.Current = Cursors.Default;
                return;
            }

            // When this fails, the region has already been changed on the device.
            rfidStatus = _UHFNet.SetPower(nPower);
            Cursor.Current = Cursors.Default;
            if (rfidStatus != RFIDUHF.RFID_STATUS._OK_)
            {
                MessageBox.Show("SetPower Fail!");
                return;
            }
            this.Close();
        }

        public Form_Antenna(RFIDUHF uhf)
        {
            // Nine slots, one for each list box entry added below.
            _nRegionIndex = new RFIDUHF.RFIDRegion[9];
            
            InitializeComponent();
            _UHFNet = uhf;

            _nRegionIndex[0] = RFIDUHF.RFIDRegion.KOREAN_NEW;
            _nRegionIndex[1] = RFIDUHF.RFIDRegion.USA;
            _nRegionIndex[2] = RFIDUHF.RFIDRegion.EURO_NEW;
            _nRegionIndex[3] = RFIDUHF.RFIDRegion.JAPAN;
            _nRegionIndex[4] = RFIDUHF.RFIDRegion.CHINA;
            _nRegionIndex[5] = RFIDUHF.RFIDRegion.AUSTRAILIA;
            _nRegionIndex[6] = RFIDUHF.RFIDRegion.BRAZIL;
            _nRegionIndex[7] = RFIDUHF.RFIDRegion.MALAYSIA;
            _nRegionIndex[8] = RFIDUHF.RFIDRegion.TAIWAN;

            listBox_Region.Items.Add("KOREAN_NEW");
            listBox_Region.Items.Add("USA");
            listBox_Region.Items.Add("EURO_NEW");
            listBox_Region.Items.Add("JAPAN");
            listBox_Region.Items.Add("CHINA");
            listBox_Region.Items.Add("AUSTRAILIA");
            listBox_Region.Items.Add("BRAZIL");
            listBox_Region.Items.Add("MALAYSIA");
            listBox_Region.Items.Add("TAIWAN");
            // Gives a valid selection before the device is queried, so index 0 is used if the
            // query below finds no match.
            listBox_Region.SelectedIndex = 0;
            
            UInt32 nPower = 0;
            RFIDUHF.RFID_STATUS rfidStatus = new RFIDUHF.RFID_STATUS();
            RFIDUHF.RFIDRegion nRegionIndex;
            int i, nCheckRegion = 0;

            nRegionIndex = _UHFNet.GetRegionFrequency();

            // Finds the list position of the region the device reports. For example, JAPAN stops
            // the loop at i = 3. A region not in the array leaves nCheckRegion at 0.
            for (i = 0; i < listBox_Region.Items.Count; i++)
            {
                if (_nRegionIndex[i] == nRegionIndex)
                {
                    nCheckRegion = i;
                    break;
                }
            }
            listBox_Region.SelectedIndex = nCheckRegion;

            // If GetPower fails, nPower stays 0 and the box shows 0, which SetConfig rejects until
            // another value is typed.
            rfidStatus = _UHFNet.GetPower(ref nPower);
            if (rfidStatus != RFIDUHF.RFID_STATUS._OK_)
            {
                MessageBox.Show("UHF_GetPower Fail!");
            }
            textBox_Power.Text = string.Format("{0:G}", nPower);

            SetVersion();

            // On a CE device, the menu that holds OK and Cancel is disposed.
            if (_UHFNet.IsCEDevice() == true)
            {
                mainMenu1.Dispose();
            }
        }

        /// <summary>
        /// Exit...
        /// </summary>
        private void menuItem_OK_Click(object sender, EventArgs e)
        {
            // SetConfig closes the form only when both settings were applied, so a rejected or
            // failed value stays on screen to be corrected.
            SetConfig();
        }

        private void menuItem_Cancel_Click(object sender, EventArgs e)
        {
            // Closes without sending anything to the reader.
            Close();
        }

    }
}
