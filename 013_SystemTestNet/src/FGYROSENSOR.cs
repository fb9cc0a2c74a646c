/*
 * Shows a settings dialog for a gravity sensor. On load it reads the current parameters from
 * SystemNet into m_GSensor_Params and copies them into the radio buttons and check boxes. The
 * CheckedChanged handlers keep the boxes' enabled states consistent with each other. The radio
 * handlers write GsensorEnable into the struct at once, while the five box fields are copied only
 * when OK is clicked, just before SetGSensorValue. Cancel closes the dialog without writing
 * anything back.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using SystemNet;
using System.Text;

namespace SystemTestNet
{
    public partial class FGYROSENSOR : Form
    {
		private const int SPI_GETPLATFORMTYPE = 257;

        /// <summary>
        /// Created in the constructor before InitializeComponent, so it exists by the time Load
        /// calls GetGSensorValue.
        /// </summary>
        private SystemNet.SystemNet m_System = null;

        /// <summary>
        /// Holds the parameters read on load and edited by the radio handlers and OK_Click. Because
        /// it is replaced in Load, changes made before Load are lost.
        /// </summary>
        public SystemNet.GSensor_PARAMS m_GSensor_Params;

        [DllImport("coredll.dll")]
        public static extern Boolean SystemParametersInfo(uint uiAction, uint uiParam, StringBuilder pvParam, bool fWinIni);

        public FGYROSENSOR()
        {
            m_System = new SystemNet.SystemNet();
            InitializeComponent();
			// Capacity 255 matches the uiParam passed to SystemParametersInfo, so the call cannot
			// be told the buffer is larger than it is.
			StringBuilder platformType = new StringBuilder(255);
			// GET PLATFORM TYPE
			SystemParametersInfo(SPI_GETPLATFORMTYPE, 255, platformType, false);
			// Trim removes surrounding whitespace or padding from the returned text before it is
			// compared exactly with the two platform names.
			if((platformType.ToString().Trim() == "PocketPC") || (platformType.ToString().Trim() == "SmartPhone"))
			{
				MainMenu MenuItems = new MainMenu();
				// Kiem tra Device plafform Pocket PC or Device Plafform Smart Phone
				this.Menu = MenuItems;
			}
        }

        private void FGYROSENSOR_Load(object sender, EventArgs e)
        {
            m_GSensor_Params = new GSensor_PARAMS();
            // Setting Checked below raises the CheckedChanged handlers whenever a value changes,
            // so the enable rules run as each control is loaded. If GsensorEnable is neither 1 nor
            // 0, neither radio button is set.
            m_System.GetGSensorValue(out m_GSensor_Params);
            if (m_GSensor_Params.GsensorEnable == 1) RD_GSENSORON.Checked = true;
            else if (m_GSensor_Params.GsensorEnable == 0) RD_GSENSOROFF.Checked = true;
            CB_MotionDisplayOff.Checked = m_GSensor_Params.MotionDisplayOff;
            CB_MotionDisplayWakeup.Checked = m_GSensor_Params.MotionDisplayWakeup;
            CB_MotionSleepOn.Checked = m_GSensor_Params.MotionSleepOn;
            CB_MotionSleepOnPrevent.Checked = m_GSensor_Params.MotionSleepOnPrevent;
            CB_DisplayRotate.Checked = m_GSensor_Params.DisplayRotate;
        }

        private void CB_MotionSleepOn_CheckStateChanged(object sender, EventArgs e)
        {
            // DisplayOff is enabled again only when both sleep boxes are clear. For example, with
            // SleepOn and SleepOnPrevent both checked, unchecking SleepOn leaves DisplayOff
            // disabled.
            if (CB_MotionSleepOn.Checked == true)
            {
                CB_MotionDisplayOff.Enabled = false;
            }
            else if ((CB_MotionSleepOn.Checked == false) && (CB_MotionSleepOnPrevent.Checked == false))
            {
                CB_MotionDisplayOff.Enabled = true;
            }
        }

        private void CB_MotionSleepOnPrevent_CheckStateChanged(object sender, EventArgs e)
        {
            // Mirrors CB_MotionSleepOn_CheckStateChanged with the two sleep boxes swapped.
            if (CB_MotionSleepOnPrevent.Checked == true)
            {
                CB_MotionDisplayOff.Enabled = false;
            }
            else if ((CB_MotionSleepOnPrevent.Checked == false)
                && (CB_MotionSleepOn.Checked == false))
            {
                CB_MotionDisplayOff.Enabled = true;
            }
        }

        private void CB_MotionDisplayOff_CheckStateChanged(object sender, EventArgs e)
        {
            // Checking DisplayOff disables both sleep boxes, and checking either sleep box
            // disables DisplayOff, so the two groups cannot be turned on together through the UI.
            if (CB_MotionDisplayOff.Checked == true)
            {
                CB_MotionDisplayWakeup.Enabled = true;
                CB_MotionSleepOn.Enabled = false;
                CB_MotionSleepOnPrevent.Enabled = false;
            }
            else if (CB_MotionDisplayOff.Checked == false)
            {
                CB_MotionSleepOn.Enabled = true;
                CB_MotionSleepOnPrevent.Enabled = true;
                // Wakeup is cleared before it is disabled, so OK cannot save it as true while
                // DisplayOff is off.
                CB_MotionDisplayWakeup.Checked = false;
                CB_MotionDisplayWakeup.Enabled = false;
            }
        }

        private void RD_GSENSORON_CheckedChanged(object sender, EventArgs e)
        {
            // This does not test RD_GSENSORON.Checked, so it runs whenever the ON button changes
            // state.
            m_GSensor_Params.GsensorEnable = 1;
            CB_MotionDisplayOff.Enabled = true;
            CB_MotionSleepOn.Enabled = true;
            CB_MotionSleepOnPrevent.Enabled = true;
            CB_DisplayRotate.Enabled = true;
        }

        /// <summary>
        /// Turning the sensor off clears every option, so OK then saves them all as false.
        /// The boxes are cleared before they are disabled, because clearing one runs the enable
        /// rules above, which would enable others again.
        /// </summary>
        private void RD_GSENSOROFF_CheckedChanged(object sender, EventArgs e)
        {
            m_GSensor_Params.GsensorEnable = 0;
            CB_DisplayRotate.Checked = false;
            CB_MotionDisplayOff.Checked = false;
            CB_MotionDisplayWakeup.Checked = false;
            CB_MotionSleepOn.Checked = false;
            CB_MotionSleepOnPrevent.Checked = false;
            CB_MotionDisplayOff.Enabled = false;
            CB_MotionDisplayWakeup.Enabled = false;
            CB_MotionSleepOn.Enabled = false;
            CB_MotionSleepOnPrevent.Enabled = false;
            CB_DisplayRotate.Enabled = false;
        }

        private void OK_Click(object sender, EventArgs e)
        {
            // GsensorEnable is already set by the radio handlers, so only the five check box
            // fields are copied here before the struct is passed to SetGSensorValue.
            m_GSensor_Params.MotionDisplayOff = CB_MotionDisplayOff.Checked;
            m_GSensor_Params.MotionDisplayWakeup = CB_MotionDisplayWakeup.Checked;
            m_GSensor_Params.MotionSleepOn = CB_MotionSleepOn.Checked;
            m_GSensor_Params.MotionSleepOnPrevent = CB_MotionSleepOnPrevent.Checked;
            m_GSensor_Params.DisplayRotate = CB_DisplayRotate.Checked;
            m_System.SetGSensorValue(ref m_GSensor_Params);
            this.DialogResult = DialogResult.OK;
        }

        private void CANCEL_Click(object sender, EventArgs e)
        {
            // Nothing is sent to SetGSensorValue, although GsensorEnable in m_GSensor_Params may
            // already have changed in memory.
            this.DialogResult = DialogResult.Cancel;
        }
    }
}
