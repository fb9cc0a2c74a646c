using System;
using System.Windows.Forms;
using SystemNet;

namespace SystemTestNet
{
    public partial class FPOWERCPU : Form
    {
        private SystemNet.SystemNet m_System = null;

        private SystemNet.MODEL_TYPE m_DeviceInfo;

        public FPOWERCPU()
        {
            m_System = new SystemNet.SystemNet();
            InitializeComponent();
        }

        /// <summary>
        /// The CPU box lists the model's clock table in code order (the tables FSTATUS shows), so
        /// an item's index is the code GetCpuClock returns and SetCpuClock takes. A model without
        /// a table gets an empty, disabled box; Bluetooth is disabled on the models FSTATUS shows
        /// as "N/A".
        /// </summary>
        private void FPOWERCPU_Load(object sender, EventArgs e)
        {
            IntPtr nCpuClock;
            m_DeviceInfo = m_System.GetDeviceInfo();
            switch (m_DeviceInfo)
            {
                case MODEL_TYPE.MODEL_H20:
                case MODEL_TYPE.MODEL_H27:
                    // SKY_CPUTYPE: 0 is the fastest clock.
                    CB_CPUCLOCK.Items.AddRange(new object[] { "624MHz", "520MHz", "416MHz", "312MHz", "208MHz" });
                    break;
                case MODEL_TYPE.MODEL_H30:
                case MODEL_TYPE.MODEL_H12:
                case MODEL_TYPE.MODEL_POS6102C:
                    // ORANGE_CPUTYPE, M3T_CPUTYPE, POS_CPUTYPE
                    CB_CPUCLOCK.Items.AddRange(new object[] { "208MHz", "416MHz", "624MHz", "806MHz" });
                    break;
                case MODEL_TYPE.MODEL_H50:
                case MODEL_TYPE.MODEL_POS6302:
                    // BLACK_CPUTYPE
                    CB_CPUCLOCK.Items.AddRange(new object[] { "300MHz", "600MHz", "800MHz", "1000MHz" });
                    break;
            }
            if (CB_CPUCLOCK.Items.Count == 0) CB_CPUCLOCK.Enabled = false;
            else
            {
                int nCurClock = m_System.GetCpuClock(out nCpuClock);
                if (nCurClock >= 0 && nCurClock < CB_CPUCLOCK.Items.Count) CB_CPUCLOCK.SelectedIndex = nCurClock;
            }

            if (m_System.GetWlan()) RD_WLANON.Checked = true;
            else RD_WLANOFF.Checked = true;

            if (m_DeviceInfo == MODEL_TYPE.MODEL_POS6102_MOBILE || m_DeviceInfo == MODEL_TYPE.MODEL_H70 ||
                m_DeviceInfo == MODEL_TYPE.MODEL_POS6102C || m_DeviceInfo == MODEL_TYPE.MODEL_H12 ||
                m_DeviceInfo == MODEL_TYPE.MODEL_H40)
                panel2.Enabled = false;
            else if (m_System.GetBluetooth()) RD_BTON.Checked = true;
            else RD_BTOFF.Checked = true;
        }

        /// <summary>
        /// Writes the selected clock, WLAN and Bluetooth (where the box and the radio are enabled).
        /// </summary>
        private void OK_Click(object sender, EventArgs e)
        {
            if (CB_CPUCLOCK.SelectedIndex >= 0) m_System.SetCpuClock(CB_CPUCLOCK.SelectedIndex);
            m_System.SetWlan(RD_WLANON.Checked);
            if (panel2.Enabled) m_System.SetBluetooth(RD_BTON.Checked);
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Nothing is written, so the device keeps the values read at load.
        /// </summary>
        private void CANCEL_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
    }
}
