/*
 * Main screen that drives a UHF RFID reader. It opens the reader on load and subscribes to the
 * reader's inventory and power callbacks. Inventory starts and stops from the Start button or from
 * the F14/F22 keys. Each EPC the reader reports is counted in a list view. m_bOpen records whether
 * the reader was opened successfully, m_bStartInventory decides whether inventory callbacks are
 * processed, and m_bTriggerUp pairs each key press with one start and one stop. The Config and
 * Access dialogs receive the same RFIDUHF object.
 */
using System;
using System.Text;
using System.Windows.Forms;
using RFID_UHF_Net;

namespace UHF_Gun_Net_Test
{
    public partial class Form_Main : Form
    {
        // UHF Library
        private RFIDUHF UHFNet = null;
        /// <summary>
        /// Set to true only by the callers of a successful OpenRFID(true). Inventory and the Access
        /// menu do nothing while it is false.
        /// </summary>
        public bool m_bOpen = false;
        /// <summary>
        /// Set by Inventory. While it is false, OnReceivedInventory discards incoming data.
        /// </summary>
        public bool m_bStartInventory = false;

        /// <summary>
        /// When true, InsertListView plays a sound for each new EPC.
        /// </summary>
        public bool m_bSoundPlay = true;
        /// <summary>
        /// True while the trigger is released. KeyDown starts inventory only when it is true, and
        /// KeyUp stops only when it is false, so auto-repeated KeyDown events do not restart
        /// inventory.
        /// </summary>
        public bool m_bTriggerUp = true;

        /// <summary>
        /// Threshold compared with the fCutOffVoltage value that ReadBattery returns.
        /// </summary>
        public const float m_fCutOffValue = (float)3.4;
        /// <summary>
        /// Sub-item indexes in each list row: 0 holds the EPC and 1 holds the read count, matching
        /// the column order set in the constructor.
        /// </summary>
        private const int SERIAL_EPC = 0;
        private const int SERIAL_CNT = 1;

        public Form_Main()
        {
            InitializeComponent();

            // One reader object for the form's lifetime, shared with both dialogs.
            UHFNet = new RFIDUHF();

            listView_Result.Columns.Add("EPC", 150, HorizontalAlignment.Left);
            listView_Result.Columns.Add("Count", 50, HorizontalAlignment.Left);

            if (UHFNet.IsCEDevice() == true)
            {
                label_Title.Visible = false;
            }
        }

        private void Form_Main_Load(object sender, EventArgs e)
        {
            // A failed open only shows a message. The handlers below are still attached, so a
            // later power-on callback can open the reader.
            if(!OpenRFID(true))
            {
                label_Result.Text = "Rfid Init Error";                
                MessageBox.Show(label_Result.Text);
            }
            else
            {
                m_bOpen = true;
            }
            UHFNet.MessageClass.InventoryFunc += new ReceivedInventory(OnReceivedInventory);
            UHFNet.MessageClass.PowerFunc += new ReceivedPower(OnReceivedPower);

            KeyPreview = true;
            textBox_Emul_Result.Focus();

        }

        /// <summary>
        /// Reopens the reader on power-on if it is closed, and closes it on power-off if it is
        /// open. m_bOpen becomes false on power-off even when Close reports an error.
        /// </summary>
        public void OnReceivedPower(bool a_bPowerOn)
        {
            Cursor.Current = Cursors.WaitCursor;

            if (a_bPowerOn == true)
            {
                if (m_bOpen == false)
                {
                    if (OpenRFID(true) == true)
                    {
                        m_bOpen = true;
                    }
                }
            }
            else
            {
                if (m_bOpen == true)
                {
                    OpenRFID(false);
                    m_bOpen = false;
                }
            }

            Cursor.Current = Cursors.Default;
        }

        public bool IsEnoughBattery()
        {
            RFIDUHF.RFID_STATUS rfidStatus = new RFIDUHF.RFID_STATUS();
            uint nCommandDuration = 0;
            float fCutOffVoltage = 0.0f;

            // Returns false only when the read succeeds and the value is below 3.4. For example,
            // 3.2 with _OK_ gives false, while 3.2 with an error status gives true, so a failed
            // read never blocks inventory.
            rfidStatus = UHFNet.ReadBattery(ref nCommandDuration, ref fCutOffVoltage);
            if (fCutOffVoltage < m_fCutOffValue && rfidStatus == RFIDUHF.RFID_STATUS._OK_)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        private void OnReceivedInventory()
        {
            if (m_bStartInventory == false)
            {
                return;
            }
            int nLength = 0;
            StringBuilder szEPC = new StringBuilder(260);
            string sEPC = null;

            // GetData fills the builder and returns the valid length. With CRC unchecked the last
            // four characters (the CRC-16) are cut. For example, a length of 32 keeps 28.
            nLength = UHFNet.GetData(szEPC);
            // With CRC unchecked, a length under 4 makes Substring throw
            // ArgumentOutOfRangeException.
            if(checkBox_CRC.Checked == true)
                sEPC = szEPC.ToString().Substring(0,nLength);
            else if(checkBox_CRC.Checked == false)
                sEPC = szEPC.ToString().Substring(0,nLength-4);
            InsertListView(sEPC);  // Insert SERIAL_NUM

            // In Once mode, inventory stops after the first tag. The trigger is marked released so
            // that the next key press starts a new read.
            if (checkBox_Once.Checked)
            {
                Inventory(false);
                m_bTriggerUp = true;
            }
        }

        public void Inventory(bool bStart)
        {
            if (m_bOpen == false)
            {
                return;
            }

            if (bStart == true)
            {
                // Low battery also closes the reader and clears m_bOpen, so the reader must be
                // reopened before reading again.
                if (IsEnoughBattery() == false)
                {
                    MessageBox.Show("It need more battery power.");
                    if (m_bOpen == true)
                    {
                        OpenRFID(false);
                        m_bOpen = false;
                    }
                    return;
                }
                // The status from Inventory and InventoryStop is not checked. The flag and labels
                // change whatever the reader returns.
                UHFNet.Inventory();
                m_bStartInventory = true;
                button_Start.Text = "STOP";
                label_Result.Text = "Read Inventory";
            }
            else
            {
                UHFNet.InventoryStop();
                m_bStartInventory = false;
                button_Start.Text = "START";
                label_Result.Text = "Stop Read";
            }
            return;
        }

        /// <summary>
        /// true calls Init and false calls Close. A non-OK status returns false and leaves
        /// label_Result unchanged. Callers update m_bOpen themselves.
        /// </summary>
        public bool OpenRFID(bool bOpen)
        {
            if (bOpen == true)
            {
                RFIDUHF.RFID_STATUS rfidStatus = new RFIDUHF.RFID_STATUS();

                rfidStatus = UHFNet.Init();
                if (rfidStatus != RFIDUHF.RFID_STATUS._OK_)
                {
                    String szStatus = string.Format("RFID Init Error-{0:G}", rfidStatus);
                    return false;
                }
                label_Result.Text = "Open UHF";
            }
            else
            {
                RFIDUHF.RFID_STATUS rfidStatus = new RFIDUHF.RFID_STATUS();

                rfidStatus = UHFNet.Close();
                if (rfidStatus != RFIDUHF.RFID_STATUS._OK_)
                {
                    String szStatus = string.Format("{0:G}", rfidStatus);
                    return false;
                }
                label_Result.Text = "Close UHF";
            }

            return true;
        }

        private void button_Start_Click(object sender, EventArgs e)
        {
            // Toggles inventory: it starts if idle and stops if running.
            Inventory(!(this.m_bStartInventory));
        }

        public void InsertListView(string strTagData)
        {
            int iTotal = 0;
            string strEPC = null;

            iTotal = listView_Result.Items.Count;

            // A list with more than 200 rows is emptied before the new data is matched. For
            // example, with 201 rows the list clears and the incoming EPC becomes the only row,
            // with a count of 1.
            if (iTotal > 200)
            {
                listView_Result.Items.Clear();
                iTotal = listView_Result.Items.Count;
            }

            int iIndex = -1;
            // Linear search by exact EPC text. A match increments that row's count, for example
            // from "4" to "5".
            for (int i = 0; i < iTotal; i++)
            {
                strEPC = listView_Result.Items[i].SubItems[SERIAL_EPC].Text;

                if (strTagData == strEPC)
                {
                    iIndex = i;
                    int iCount = int.Parse(listView_Result.Items[i].SubItems[SERIAL_CNT].Text) + 1;
                    listView_Result.Items[i].SubItems[SERIAL_CNT].Text = iCount.ToString();
                    break;
                }
            }

            if (iIndex == -1)
            {
                ListViewItem itm = new ListViewItem(strTagData);
                itm.SubItems.Add("1");
                // A new EPC goes to the top with a count of 1, and only new EPCs trigger the
                // sound.
                listView_Result.Items.Insert(0, itm);
                if (m_bSoundPlay == true)
                {
                    UHFNet.Sound("\\Windows\\voicbeep.wav", 0, (int)(RFIDUHF.SND.SND_FILENAME | RFIDUHF.SND.SND_ASYNC));
                }
            }

            // COUNT TAG

            iTotal = listView_Result.Items.Count;
            // Shows the number of distinct EPCs on screen, not the total number of reads.
            label_Tag_Count.Text = string.Format("TAG - {0:G}", iTotal);
        }

        /// <summary>
        /// Handler with a window-message-style signature. It only reopens a closed reader and
        /// always returns zero.
        /// </summary>
        public IntPtr ReceivedPower(IntPtr wParam, IntPtr lParam)
        {
            Cursor.Current = Cursors.WaitCursor;

            if (m_bOpen == false)
            {
                if (OpenRFID(true) == true)
                {
                    m_bOpen = true;
                }
            }

            Cursor.Current = Cursors.Default;

            return IntPtr.Zero;
        }

        private void button_Clear_Click(object sender, EventArgs e)
        {
            listView_Result.Items.Clear();
            // After clearing, the label reads "TAG COUNT" until the next insert sets it back to
            // "TAG - n".
            label_Tag_Count.Text = string.Format("TAG COUNT");
        }

        private void button_Open_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            // m_bOpen is not checked first, so Init runs again even when the reader is already
            // open.
            if (OpenRFID(true) == true)
            {
                m_bOpen = true;
            }

            Cursor.Current = Cursors.Default;
        }

        private void button_Close_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            OpenRFID(false);
            // Cleared even if Close reports an error.
            m_bOpen = false;

            Cursor.Current = Cursors.Default;
        }

        private void Form_Main_KeyDown(object sender, KeyEventArgs e)
        {
            // F14 and F22 both act as the read trigger.
            if (e.KeyCode == Keys.F14 || e.KeyCode == Keys.F22)
            {
                if (m_bTriggerUp == true)
                {
                    Inventory(true);
                    m_bTriggerUp = false;
                }
            }

            if (e.KeyCode == Keys.Enter) // Only for test, key data capture by hardware receives "cr" after serial number
            {
                if (textBox_Emul_Result.TextLength > 0)
                {
                    InsertListView(textBox_Emul_Result.Text);
                    textBox_Emul_Result.Text = "";
                }
            }
        }

        private void Form_Main_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F14 || e.KeyCode == Keys.F22)
            {
                if (m_bTriggerUp == false)
                {
                    Inventory(false);
                    m_bTriggerUp = true;
                }
            }
        }

        private void menuItem_Access_Click(object sender, EventArgs e)
        {
            // The Access dialog opens only when the reader is open.
            if (m_bOpen == false)
            {
                return;
            }

            Form_Access pFormAccess = new Form_Access(UHFNet);
            pFormAccess.ShowDialog();
        }

        private void menuItem_Config_Click(object sender, EventArgs e)
        {
            // Unlike Access, Config opens without checking m_bOpen, and Form_Antenna's constructor
            // queries the reader immediately.
            Form_Antenna pFormAntenna = new Form_Antenna(UHFNet);
            pFormAntenna.ShowDialog();
        }
    }
}
