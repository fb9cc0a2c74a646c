/*
 * Shows a Volume / Vibration test screen that reads the device's main and phone volume through one
 * SystemNet instance and writes them back as the user moves two vertical sliders. The constructor
 * reads the model once, sizes each slider, converts the current device level to a slider position
 * and disables controls the model does not use. The ValueChanged handlers run the reverse
 * conversion and call SetVolumeLevel or SetPhoneVolumeLevel. The model value and the setup flag
 * are shared by the constructor and the handlers, and the flag must be set last so that placing
 * the sliders does not write back to the device. Mute writes fixed levels, moves the sliders to
 * match and then calls VolumeMute; the vibrate buttons and Close pass straight through.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace SystemTestNet
{
    public partial class FVOLUME : Form
    {
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern IntPtr SetFocus(IntPtr hwnd);

        /// <summary>
        /// Each screen creates its own SystemNet, and every read and write on this screen goes
        /// through this instance.
        /// </summary>
        private SystemNet.SystemNet m_System;
        /// <summary>
        /// Main level as read at construction, on the device's scale rather than the slider's;
        /// nothing updates it afterwards.
        /// </summary>
        private int nVolumeLevel_Cur;
        /// <summary>
        /// Phone level read at construction; it stays 0 on models whose phone slider is disabled
        /// and is never read there.
        /// </summary>
        private int nPhoneVolumeLevel_Cur;
        /// <summary>
        /// 0 while the constructor places the sliders, 1 afterwards; both ValueChanged handlers act
        /// only when it is 1, so the Value assignments in the constructor are not echoed back
        /// through SetVolumeLevel or SetPhoneVolumeLevel.
        /// </summary>
        private int nSetupDone;
        /// <summary>
        /// Model read once in the constructor; it picks the slider scale, the conversion and the
        /// mute levels in the constructor, Mute and both ValueChanged handlers.
        /// </summary>
        private SystemNet.MODEL_TYPE m_DeviceInfo;

        public FVOLUME()
        {
            // The controls must exist before the model checks below enable, disable or resize
            // them.
            InitializeComponent();

            this.nSetupDone = 0;
            this.m_System = new SystemNet.SystemNet();
            this.m_DeviceInfo = this.m_System.GetDeviceInfo();

            #region Vibrate
            // On MC75A the phone slider and both vibrate buttons are disabled; its phone slider is
            // still given a position further down, but the user cannot move it.
            if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC75A)
            {
                this.TB_PHONEVOLUME.Enabled = false;
                this.BN_VIBRATEON.Enabled = false;
                this.BN_VIBRATEOFF.Enabled = false;
            }
            #endregion

            #region MAIN SLIDER LEVEL SETTING
            // Main slider scale is 0..10 for MC45_9MM and MC75A, 0..6 for the MC3190/MC67 AIRIFLEX
            // group, and 0..5 for every other model. Every model but MC32N0 holds the level in
            // reverse, as TB_MAINVOLUME_ValueChanged writes it, so the slider shows Maximum - level.
            if ( this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC45_9MM  ||
                 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC75A)
            {
                // Maximum is widened before Value is set: the designer leaves it at 5, and the
                // TrackBar throws on a Value outside Minimum..Maximum, so a reading of 2 (slider
                // 8) would fail if the order were swapped.
                this.TB_MAINVOLUME.Maximum = 10;
                this.TB_MAINVOLUME.Minimum = 0;

                this.nVolumeLevel_Cur = this.m_System.GetVolumeLevel();
                // Example: device level 3 places the slider at 7; the reading must lie in 0..10 or
                // the assignment throws.
                this.TB_MAINVOLUME.Value = 10 - this.nVolumeLevel_Cur;
			}
			else if ( this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190_AIRIFLEX ||
					  this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_AIRIFLEX_MSP ||
					  this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX ||
					  this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX_MSP)
			{
				this.TB_MAINVOLUME.Maximum = 6;
				this.TB_MAINVOLUME.Minimum = 0;

				this.nVolumeLevel_Cur = this.m_System.GetVolumeLevel();
				// Device level 2 places the slider at 4; readings outside 0..6 would be rejected
				// by the TrackBar.
				this.TB_MAINVOLUME.Value = 6 - this.nVolumeLevel_Cur;
			}
			else
            {
                this.TB_MAINVOLUME.Maximum = 5;
                this.TB_MAINVOLUME.Minimum = 0;

                this.nVolumeLevel_Cur = this.m_System.GetVolumeLevel();
                // Example on this 0..5 scale: level 2 shows as 2 on MC32N0 and as 3 on every other
                // model in this branch.
                if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC32N0_AIRIFLEX)
                    this.TB_MAINVOLUME.Value = this.nVolumeLevel_Cur;
                else
                    this.TB_MAINVOLUME.Value = 5 - this.nVolumeLevel_Cur;
			}
			#endregion

			#region PHONE SLIDER LEVEL SETTING
			// These models do not use the phone slider: the slider and its label are disabled, and
			// the slider keeps its designer range and position.
			if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC45_9MM ||
				this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190_AIRIFLEX ||
				this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_AIRIFLEX_MSP ||
				this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX ||
				this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX_MSP)
            {
                this.label3.Enabled = false;
                this.TB_PHONEVOLUME.Enabled = false;
            }
            else if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC32N0_AIRIFLEX)
            {
                this.TB_PHONEVOLUME.Maximum = 5;
                this.TB_PHONEVOLUME.Minimum = 0;

                // Unlike the branch below, this reading is not clamped, so it must lie in 0..5 for
                // the Value assignment to succeed.
                this.nPhoneVolumeLevel_Cur = this.m_System.GetPhoneVolumeLevel();
                this.TB_PHONEVOLUME.Value = this.nPhoneVolumeLevel_Cur;
            }
            else
            {
                this.TB_PHONEVOLUME.Maximum = 5;
                this.TB_PHONEVOLUME.Minimum = 0;
                this.nPhoneVolumeLevel_Cur = this.m_System.GetPhoneVolumeLevel();
                // Other models hold the phone level on the slider's scale too, as
                // TB_PHONEVOLUME_ValueChanged writes it: device 2 shows as slider 2. Any value
                // outside 0..5 shows as 3.
                switch (nPhoneVolumeLevel_Cur)
                {
                    case 0:
                        this.nPhoneVolumeLevel_Cur = 0;
                        break;
                    case 1:
                        this.nPhoneVolumeLevel_Cur = 1;
                        break;
                    case 2:
                        this.nPhoneVolumeLevel_Cur = 2;
                        break;
                    case 3:
                        this.nPhoneVolumeLevel_Cur = 3;
                        break;
                    case 4:
                        this.nPhoneVolumeLevel_Cur = 4;
                        break;
                    case 5:
                        this.nPhoneVolumeLevel_Cur = 5;
                        break;
                    default:
                        this.nPhoneVolumeLevel_Cur = 3;
                        break;
                }
                // The clamp above keeps this assignment inside the 0..5 range set just before it.
                this.TB_PHONEVOLUME.Value = this.nPhoneVolumeLevel_Cur;
            }
			#endregion

			// From here on, every Value change reaches the device, including the ones the Mute
			// handler makes.
			this.nSetupDone = 1;
        }


        /// <summary>
        /// Writes the level that pairs with slider 0 on each model (10, 6, 0 or 5), moves the
        /// matching slider to 0 to stay in step, and only then calls VolumeMute.
        /// </summary>
        private void BN_VOLUMEMUTE_Click(object sender, EventArgs e)
        {
            if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC45_9MM ||
                this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC75A)
            {
                // The slider assignment that follows raises ValueChanged unless the slider is
                // already at 0, and that handler maps 0 back to 10, so the device receives the
                // same level a second time.
                this.m_System.SetVolumeLevel(10);
                this.TB_MAINVOLUME.Value = 0;
			}
			else if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190_AIRIFLEX ||
					 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_AIRIFLEX_MSP ||
					 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX ||
					 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX_MSP)
			{
				// The handler's 0..6 reversal turns slider 0 into 6, matching this write.
				this.m_System.SetVolumeLevel(6);
				this.TB_MAINVOLUME.Value = 0;
			}
			else if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC32N0_AIRIFLEX)
            {
                // MC32N0 levels are not reversed, so level 0 and slider 0 agree; its phone level
                // is zeroed as well.
                this.m_System.SetVolumeLevel(0);
                this.TB_MAINVOLUME.Value = 0;
                this.m_System.SetPhoneVolumeLevel(0);
                this.TB_PHONEVOLUME.Value = 0;
            }
            else
            {
                // On the 0..5 reversed scale, main level 5 pairs with slider 0; phone levels are
                // not reversed, so phone 0 pairs with phone slider 0.
                this.m_System.SetVolumeLevel(5);
                this.TB_MAINVOLUME.Value = 0;
                this.m_System.SetPhoneVolumeLevel(0);
                this.TB_PHONEVOLUME.Value = 0;
            }
            this.BN_VIBRATEOFF.Focus();
            // ValueChanged handlers run synchronously inside the Value assignments, so any writes
            // they make have finished before this call.
            this.m_System.VolumeMute();
        }

        private void BN_VIBRATEON_Click(object sender, EventArgs e)
        {
            // The Off button below passes false to the same call.
            this.m_System.Vibrate(true);
        }

        private void BN_VIBRATEOFF_Click(object sender, EventArgs e)
        {
            this.m_System.Vibrate(false);
        }

        /// <summary>
        /// Converts the slider position back to the device's scale and writes it; does nothing
        /// until the constructor has finished.
        /// </summary>
        private void TB_MAINVOLUME_ValueChanged(object sender, EventArgs e)
        {
            if (this.nSetupDone == 1)
            {
                int nValue = this.TB_MAINVOLUME.Value;
                if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC45_9MM ||
                    this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC75A)
                {
                    // Reverses the 0..10 scale as device level = 10 - slider, e.g. slider 2 sends
                    // 8; any position outside 0..10 sends 3.
                    switch (nValue)
                    {
                        case 0:
                            nValue = 10;
                            break;
                        case 1:
                            nValue = 9;
                            break;
                        case 2:
                            nValue = 8;
                            break;
                        case 3:
                            nValue = 7;
                            break;
                        case 4:
                            nValue = 6;
                            break;
                        case 5:
                            nValue = 5;
                            break;
                        case 6:
                            nValue = 4;
                            break;
                        case 7:
                            nValue = 3;
                            break;
                        case 8:
                            nValue = 2;
                            break;
                        case 9:
                            nValue = 1;
                            break;
                        case 10:
                            nValue = 0;
                            break;
                        default:
                            nValue = 3;
                            break;
                    }
				}
				else if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190_AIRIFLEX ||
						 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_AIRIFLEX_MSP ||
						 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX ||
						 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX_MSP)
				{
					// Same reversal on the 0..6 scale: slider 1 sends 5, and anything outside 0..6
					// sends 3.
					switch (nValue)
					{
						case 0:
							nValue = 6;
							break;
						case 1:
							nValue = 5;
							break;
						case 2:
							nValue = 4;
							break;
						case 3:
							nValue = 3;
							break;
						case 4:
							nValue = 2;
							break;
						case 5:
							nValue = 1;
							break;
						case 6:
							nValue = 0;
							break;
						default:
							nValue = 3;
							break;
					}
				}
				else if (this.m_DeviceInfo != SystemNet.MODEL_TYPE.MODEL_MC32N0_AIRIFLEX)
                {
                    // Reverses the 0..5 scale used by the remaining models: slider 4 sends 1.
                    switch (nValue)
                    {
                        case 0:
                            nValue = 5;
                            break;
                        case 1:
                            nValue = 4;
                            break;
                        case 2:
                            nValue = 3;
                            break;
                        case 3:
                            nValue = 2;
                            break;
                        case 4:
                            nValue = 1;
                            break;
                        case 5:
                            nValue = 0;
                            break;
                        default:
                            nValue = 3;
                            break;
					}
				}
                // Every model reaches this single write; only the conversion before it differs.
                this.m_System.SetVolumeLevel(nValue);
            }
        }

        /// <summary>
        /// Converts the phone slider position to a device phone level and writes it; like the main
        /// handler it does nothing until setup is done.
        /// </summary>
        private void TB_PHONEVOLUME_ValueChanged(object sender, EventArgs e)
        {
            if (this.nSetupDone == 1)
            {
                int nValue = this.TB_PHONEVOLUME.Value;
                if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC45_9MM ||
                    this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC75A)
                {
                    // No reversal here: positions 0..10 pass through unchanged, and anything else
                    // becomes 3.
                    switch (nValue)
                    {
                        case 0:
                            nValue = 0;
                            break;
                        case 1:
                            nValue = 1;
                            break;
                        case 2:
                            nValue = 2;
                            break;
                        case 3:
                            nValue = 3;
                            break;
                        case 4:
                            nValue = 4;
                            break;
                        case 5:
                            nValue = 5;
                            break;
                        case 6:
                            nValue = 6;
                            break;
                        case 7:
                            nValue = 7;
                            break;
                        case 8:
                            nValue = 8;
                            break;
                        case 9:
                            nValue = 9;
                            break;
                        case 10:
                            nValue = 10;
                            break;
                        default:
                            nValue = 3;
                            break;
					}
				}
				else if (this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC3190_AIRIFLEX ||
						 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_AIRIFLEX_MSP ||
						 this.m_DeviceInfo == SystemNet.MODEL_TYPE.MODEL_MC67_NA_AIRIFLEX)
				{
					// Reverses the 0..6 scale, e.g. slider 2 sends 4, with 3 for anything outside
					// 0..6.
					switch (nValue)
					{
						case 0:
							nValue = 6;
							break;
						case 1:
							nValue = 5;
							break;
						case 2:
							nValue = 4;
							break;
						case 3:
							nValue = 3;
							break;
						case 4:
							nValue = 2;
							break;
						case 5:
							nValue = 1;
							break;
						case 6:
							nValue = 0;
							break;
						default:
							nValue = 3;
							break;
					}
				}
				else
                {
                    // Pass-through on 0..5 for MC32N0 and every model not named above; positions
                    // outside 0..5 send 3.
                    switch (nValue)
                    {
                        case 0:
                            nValue = 0;
                            break;
                        case 1:
                            nValue = 1;
                            break;
                        case 2:
                            nValue = 2;
                            break;
                        case 3:
                            nValue = 3;
                            break;
                        case 4:
                            nValue = 4;
                            break;
                        case 5:
                            nValue = 5;
                            break;
                        default:
                            nValue = 3;
                            break;
				    }
                }
                this.m_System.SetPhoneVolumeLevel(nValue);

			}
		}

        private void BTN_CLOSE_Click(object sender, EventArgs e)
        {
            // Closes the modal screen; the main form's using block disposes it once ShowDialog
            // returns.
            this.Close();
        }
    }
}
