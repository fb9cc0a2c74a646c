using System;
using System.Windows.Forms;

namespace SystemTestNet
{
    public partial class FBACKLIGHT : Form
    {
        private SystemNet.SystemNet m_System;
        /// <summary>
        /// The time-out choices in seconds, one for each item of the four time-out boxes, in
        /// the same order. 0 is "Never": the backlight time-out is then set unchecked.
        /// </summary>
        private int[] nTimeOut = new int[] { 0, 10, 30, 60, 120, 180, 300, 600 };
        private string[] strTimeOut = new string[] { "Never", "10 sec", "30 sec", "1 min", "2 min", "3 min", "5 min", "10 min" };
        /// <summary>
        /// Guard for the change handlers, as in FVOLUME: 0 while the constructor loads the
        /// controls, so nothing is written back; 1 once setup ends.
        /// </summary>
        private int nSetupDone;

        /// <summary>
        /// Loads the backlight level (BACKLIGHTLEVEL codes, 0..8) and the four time-outs. A
        /// time-out that is not one of the choices leaves its box empty.
        /// </summary>
        public FBACKLIGHT()
        {
            InitializeComponent();

            this.nSetupDone = 0;
            this.m_System = new SystemNet.SystemNet();

            this.TB_BACKLIGHTLEVEL.Value = this.m_System.GetBacklightlevel();

            this.CB_BLBATTERY.Items.AddRange(strTimeOut);
            this.CB_BLEXTERNAL.Items.AddRange(strTimeOut);
            this.CB_PWBATTERY.Items.AddRange(strTimeOut);
            this.CB_PWEXTERNAL.Items.AddRange(strTimeOut);
            this.CB_BLBATTERY.SelectedIndex = Array.IndexOf(nTimeOut, this.m_System.GetBackLightTimeOut((int)SystemNet.POWERTYPE.BATTERY_POWER));
            this.CB_BLEXTERNAL.SelectedIndex = Array.IndexOf(nTimeOut, this.m_System.GetBackLightTimeOut((int)SystemNet.POWERTYPE.EXTERNAL_POWER));
            this.CB_PWBATTERY.SelectedIndex = Array.IndexOf(nTimeOut, this.m_System.GetPowerTimeOut((int)SystemNet.POWERTYPE.BATTERY_POWER));
            this.CB_PWEXTERNAL.SelectedIndex = Array.IndexOf(nTimeOut, this.m_System.GetPowerTimeOut((int)SystemNet.POWERTYPE.EXTERNAL_POWER));

            // From here on, changes are written to the device.
            this.nSetupDone = 1;
        }

        private void BN_BACKLIGHTON_Click(object sender, EventArgs e)
        {
            this.m_System.BacklightOn(true);
        }

        private void BN_BACKLIGHTOFF_Click(object sender, EventArgs e)
        {
            this.m_System.BacklightOn(false);
        }

        private void TB_BACKLIGHTLEVEL_ValueChanged(object sender, EventArgs e)
        {
            if (this.nSetupDone == 1)
            {
                this.m_System.SetBacklightlevel(this.TB_BACKLIGHTLEVEL.Value);
            }
        }

        private void CB_BLBATTERY_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetBackLightTimeOut(SystemNet.POWERTYPE.BATTERY_POWER, this.CB_BLBATTERY.SelectedIndex);
        }

        private void CB_BLEXTERNAL_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetBackLightTimeOut(SystemNet.POWERTYPE.EXTERNAL_POWER, this.CB_BLEXTERNAL.SelectedIndex);
        }

        private void CB_PWBATTERY_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetPowerTimeOut(SystemNet.POWERTYPE.BATTERY_POWER, this.CB_PWBATTERY.SelectedIndex);
        }

        private void CB_PWEXTERNAL_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetPowerTimeOut(SystemNet.POWERTYPE.EXTERNAL_POWER, this.CB_PWEXTERNAL.SelectedIndex);
        }

        /// <summary>
        /// "Never" clears bCheck, so the backlight no longer goes off by itself.
        /// </summary>
        private void SetBackLightTimeOut(SystemNet.POWERTYPE PowerType, int nItem)
        {
            if (this.nSetupDone == 1 && nItem >= 0)
            {
                this.m_System.SetBackLightTimeOut((int)PowerType, nTimeOut[nItem] != 0, nTimeOut[nItem]);
            }
        }

        private void SetPowerTimeOut(SystemNet.POWERTYPE PowerType, int nItem)
        {
            if (this.nSetupDone == 1 && nItem >= 0)
            {
                this.m_System.SetPowerTimeOut((int)PowerType, nTimeOut[nItem]);
            }
        }

        private void BTN_CLOSE_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
