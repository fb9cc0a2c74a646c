/*
 * Shows a modal RFID options dialog for picking a tag type, a read sound and a read vibration. The
 * caller sets the public fields m_RfidType, m_SoundMode and m_VibrationMode before the form loads.
 * Form_Option_Load then fills the tag list for that reader type, selects the RFID object's current
 * tag type and checks the matching radio buttons. OK, from the menu or the on-form button, copies
 * the choices back into the public fields, sets m_bOK and sends the chosen list index to the RFID
 * object. Cancel only clears m_bOK and closes.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using RFIDNet;

namespace RfidTestNet
{
        /// <summary>
        /// Form_Option에 대한 요약 설명입니다.
        /// </summary>
        public class Form_Option : System.Windows.Forms.Form
        {
                /// <summary>
                /// 필수 디자이너 변수입니다.
                /// </summary>
                private System.ComponentModel.Container components = null;
                private System.Windows.Forms.MainMenu mainMenu1;
                private ComboBox comboBox_TagType;
                private Label label1;
                private Panel panel1;
                private RadioButton radioButton_Sound_None;
                private RadioButton radioButton_Sound_2;
                private RadioButton radioButton_Sound_1;
                private RadioButton radioButton_Sound_Beep;
                private Label label2;

                /// <summary>
                /// Read at load to preselect a sound button and rewritten by OK(), so the caller
                /// can read the chosen mode after the dialog closes.
                /// </summary>
                public SOUND_MODE m_SoundMode = SOUND_MODE.SOUND_ONE;
                /// <summary>
                /// Reference passed to the constructor; Form_Option_Load reads the tag type from it
                /// and OK() writes the tag type back, so it must be non-null before the form loads.
                /// </summary>
                private RFIDCommon m_Rfid;
                private RadioButton radioButton_Vibration_1;
                private RadioButton radioButton_Vibration_2;
                private RadioButton radioButton_Vibration_None;
                private Label label3;
                /// <summary>
                /// Radio buttons are mutually exclusive only within their parent container, so
                /// keeping sound (panel3) and vibration (panel2) in separate panels lets one of
                /// each be checked.
                /// </summary>
                private Panel panel2;
                private Panel panel3;
                private MenuItem menuItem_OK;
                private MenuItem menuItem_Cancel;
                private System.Windows.Forms.Label label_Option_Title;
                private Button button_Cancel;
                private Button button_OK;
                /// <summary>
                /// Shares the SOUND_MODE enum but only SILENT, VIBRATION_ONE and VIBRATION_TWO are
                /// mapped; it has no initializer, so any other value leaves every vibration button
                /// unchecked at load.
                /// </summary>
                public SOUND_MODE m_VibrationMode;
                /// <summary>
                /// Set to true only by OK() and to false by either cancel handler; closing the form
                /// any other way leaves its earlier value.
                /// </summary>
                public bool m_bOK;
                /// <summary>
                /// Must be set before the form loads; with the default RFID_TYPE_NONE no tag names
                /// are added to the combo box.
                /// </summary>
                public RFID_TYPE m_RfidType = RFID_TYPE.RFID_TYPE_NONE;

                //################################################################
                public Form_Option(RFIDCommon rfid)
                {
                        //
                        // Windows Form 디자이너 지원에 필요합니다.
                        //
                        InitializeComponent();

                        m_Rfid = rfid;
		}
                /// <summary>
                /// 사용중인 모든 리소스를 정리합니다.
                /// </summary>
                protected override void Dispose(bool disposing)
                {
                        if (disposing)
                        {
                                if (components != null)
                                {
                                        components.Dispose();
                                }
                        }
                        base.Dispose(disposing);
                }

                #region Windows Form 디자이너에서 생성한 코드
                /// <summary>
                /// 디자이너 지원에 필요한 메서드입니다. 
                /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
                /// </summary>
                private void InitializeComponent()
                {
                        this.mainMenu1 = new System.Windows.Forms.MainMenu();
                        this.menuItem_OK = new System.Windows.Forms.MenuItem();
                        this.menuItem_Cancel = new System.Windows.Forms.MenuItem();
                        this.comboBox_TagType = new System.Windows.Forms.ComboBox();
                        this.label1 = new System.Windows.Forms.Label();
                        this.panel1 = new System.Windows.Forms.Panel();
                        this.radioButton_Sound_None = new System.Windows.Forms.RadioButton();
                        this.radioButton_Sound_2 = new System.Windows.Forms.RadioButton();
                        this.radioButton_Sound_1 = new System.Windows.Forms.RadioButton();
                        this.radioButton_Sound_Beep = new System.Windows.Forms.RadioButton();
                        this.label2 = new System.Windows.Forms.Label();
                        this.radioButton_Vibration_1 = new System.Windows.Forms.RadioButton();
                        this.radioButton_Vibration_2 = new System.Windows.Forms.RadioButton();
                        this.radioButton_Vibration_None = new System.Windows.Forms.RadioButton();
                        this.label3 = new System.Windows.Forms.Label();
                        this.panel2 = new System.Windows.Forms.Panel();
                        this.panel3 = new System.Windows.Forms.Panel();
                        this.label_Option_Title = new System.Windows.Forms.Label();
                        this.button_Cancel = new System.Windows.Forms.Button();
                        this.button_OK = new System.Windows.Forms.Button();
                        this.panel1.SuspendLayout();
                        this.panel2.SuspendLayout();
                        this.panel3.SuspendLayout();
                        this.SuspendLayout();

                        // 
                        // mainMenu1
                        // 
                        this.mainMenu1.MenuItems.Add(this.menuItem_OK);
                        this.mainMenu1.MenuItems.Add(this.menuItem_Cancel);
                        // 
                        // menuItem_OK
                        // 
                        this.menuItem_OK.Text = "OK";
                        this.menuItem_OK.Click += new System.EventHandler(this.menuItem_OK_Click);
                        // 
                        // menuItem_Cancel
                        // 
                        this.menuItem_Cancel.Text = "Cancel";
                        this.menuItem_Cancel.Click += new System.EventHandler(this.menuItem_Cancel_Click);
                        // 
                        // comboBox_TagType
                        // 
                        this.comboBox_TagType.Location = new System.Drawing.Point(12, 35);
                        this.comboBox_TagType.Name = "comboBox_TagType";
                        this.comboBox_TagType.Size = new System.Drawing.Size(201, 22);
                        this.comboBox_TagType.TabIndex = 0;
                        // 
                        // label1
                        // 
                        this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
                        this.label1.Location = new System.Drawing.Point(12, 10);
                        this.label1.Name = "label1";
                        this.label1.Size = new System.Drawing.Size(140, 18);
                        this.label1.Text = "Set Tag Type";
                        // 
                        // panel1
                        // 
                        this.panel1.BackColor = System.Drawing.SystemColors.Info;
                        this.panel1.Controls.Add(this.label1);
                        this.panel1.Controls.Add(this.comboBox_TagType);
                        this.panel1.Location = new System.Drawing.Point(3, 28);
                        this.panel1.Name = "panel1";
                        this.panel1.Size = new System.Drawing.Size(234, 65);
                        // 
                        // radioButton_Sound_None
                        // 
                        this.radioButton_Sound_None.Location = new System.Drawing.Point(6, 28);
                        this.radioButton_Sound_None.Name = "radioButton_Sound_None";
                        this.radioButton_Sound_None.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Sound_None.TabIndex = 0;
                        this.radioButton_Sound_None.Text = "None";
                        // 
                        // radioButton_Sound_2
                        // 
                        this.radioButton_Sound_2.Location = new System.Drawing.Point(148, 28);
                        this.radioButton_Sound_2.Name = "radioButton_Sound_2";
                        this.radioButton_Sound_2.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Sound_2.TabIndex = 2;
                        this.radioButton_Sound_2.Text = "Sound2";
                        // 
                        // radioButton_Sound_1
                        // 
                        this.radioButton_Sound_1.Location = new System.Drawing.Point(77, 28);
                        this.radioButton_Sound_1.Name = "radioButton_Sound_1";
                        this.radioButton_Sound_1.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Sound_1.TabIndex = 1;
                        this.radioButton_Sound_1.Text = "Sound1";
                        // 
                        // radioButton_Sound_Beep
                        // 
                        this.radioButton_Sound_Beep.Location = new System.Drawing.Point(6, 51);
                        this.radioButton_Sound_Beep.Name = "radioButton_Sound_Beep";
                        this.radioButton_Sound_Beep.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Sound_Beep.TabIndex = 3;
                        this.radioButton_Sound_Beep.Text = "Beep";
                        // 
                        // label2
                        // 
                        this.label2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
                        this.label2.Location = new System.Drawing.Point(10, 6);
                        this.label2.Name = "label2";
                        this.label2.Size = new System.Drawing.Size(86, 19);
                        this.label2.Text = "Read Sound";
                        // 
                        // radioButton_Vibration_1
                        // 
                        this.radioButton_Vibration_1.Location = new System.Drawing.Point(77, 30);
                        this.radioButton_Vibration_1.Name = "radioButton_Vibration_1";
                        this.radioButton_Vibration_1.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Vibration_1.TabIndex = 1;
                        this.radioButton_Vibration_1.Text = "0.5 Sec";
                        // 
                        // radioButton_Vibration_2
                        // 
                        this.radioButton_Vibration_2.Location = new System.Drawing.Point(148, 30);
                        this.radioButton_Vibration_2.Name = "radioButton_Vibration_2";
                        this.radioButton_Vibration_2.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Vibration_2.TabIndex = 2;
                        this.radioButton_Vibration_2.Text = "1 Sec";
                        // 
                        // radioButton_Vibration_None
                        // 
                        this.radioButton_Vibration_None.Location = new System.Drawing.Point(6, 30);
                        this.radioButton_Vibration_None.Name = "radioButton_Vibration_None";
                        this.radioButton_Vibration_None.Size = new System.Drawing.Size(65, 17);
                        this.radioButton_Vibration_None.TabIndex = 0;
                        this.radioButton_Vibration_None.Text = "None";
                        // 
                        // label3
                        // 
                        this.label3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
                        this.label3.Location = new System.Drawing.Point(10, 8);
                        this.label3.Name = "label3";
                        this.label3.Size = new System.Drawing.Size(132, 19);
                        this.label3.Text = "Read Vibration";
                        // 
                        // panel2
                        // 
                        this.panel2.BackColor = System.Drawing.SystemColors.Info;
                        this.panel2.Controls.Add(this.label3);
                        this.panel2.Controls.Add(this.radioButton_Vibration_1);
                        this.panel2.Controls.Add(this.radioButton_Vibration_2);
                        this.panel2.Controls.Add(this.radioButton_Vibration_None);
                        this.panel2.Location = new System.Drawing.Point(3, 184);
                        this.panel2.Name = "panel2";
                        this.panel2.Size = new System.Drawing.Size(234, 59);
                        // 
                        // panel3
                        // 
                        this.panel3.BackColor = System.Drawing.SystemColors.Info;
                        this.panel3.Controls.Add(this.label2);
                        this.panel3.Controls.Add(this.radioButton_Sound_Beep);
                        this.panel3.Controls.Add(this.radioButton_Sound_1);
                        this.panel3.Controls.Add(this.radioButton_Sound_2);
                        this.panel3.Controls.Add(this.radioButton_Sound_None);
                        this.panel3.Location = new System.Drawing.Point(3, 99);
                        this.panel3.Name = "panel3";
                        this.panel3.Size = new System.Drawing.Size(234, 79);
                        // 
                        // label_Option_Title
                        // 
                        this.label_Option_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
                        this.label_Option_Title.Location = new System.Drawing.Point(0, 0);
                        this.label_Option_Title.Name = "label_Option_Title";
                        this.label_Option_Title.Size = new System.Drawing.Size(240, 25);
                        this.label_Option_Title.Text = "RFID Option";
                        this.label_Option_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
                        // 
                        // button_Cancel
                        // 
                        this.button_Cancel.Location = new System.Drawing.Point(162, 245);
                        this.button_Cancel.Name = "button_Cancel";
                        this.button_Cancel.Size = new System.Drawing.Size(72, 20);
                        this.button_Cancel.TabIndex = 4;
                        this.button_Cancel.Text = "Cancel";
                        this.button_Cancel.Visible = false;
                        this.button_Cancel.Click += new System.EventHandler(this.button_Cancel_Click);
                        // 
                        // button_OK
                        // 
                        this.button_OK.Location = new System.Drawing.Point(84, 245);
                        this.button_OK.Name = "button_OK";
                        this.button_OK.Size = new System.Drawing.Size(72, 20);
                        this.button_OK.TabIndex = 5;
                        this.button_OK.Text = "OK";
                        this.button_OK.Visible = false;
                        this.button_OK.Click += new System.EventHandler(this.button_OK_Click);
                        // 
                        // Form_Option
                        // 
                        this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
                        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
                        this.AutoScroll = true;
                        this.ClientSize = new System.Drawing.Size(240, 268);
                        this.Controls.Add(this.button_OK);
                        this.Controls.Add(this.button_Cancel);
                        this.Controls.Add(this.label_Option_Title);
                        this.Controls.Add(this.panel3);
                        this.Controls.Add(this.panel2);
                        this.Controls.Add(this.panel1);
                        this.Menu = this.mainMenu1;
                        this.Name = "Form_Option";
                        this.Text = "Option";
                        this.Load += new System.EventHandler(this.Form_Option_Load);

                        this.panel1.ResumeLayout(false);
                        this.panel2.ResumeLayout(false);
                        this.panel3.ResumeLayout(false);
                        this.ResumeLayout(false);

                }
                #endregion

                /// <summary>
                /// Initialises the controls from the fields; it runs on the Load event, so every
                /// field must be set before the form is shown.
                /// </summary>
                private void Form_Option_Load(object sender, System.EventArgs e)
                {
                        switch (m_RfidType)
                        {
                                // The position of each name is the index later passed to
                                // SetTagType, so reordering or inserting entries changes which
                                // value is sent for a given name.
                                case RFID_TYPE.RFID_TYPE_13p56Mhz:
                                        // 13.56Mhz
                                        comboBox_TagType.Items.Insert(0, "ISO_14443_TYPE_A");
                                        comboBox_TagType.Items.Insert(1, "ISO_14443_TYPE_B");
                                        comboBox_TagType.Items.Insert(2, "ICODE_UID");
                                        comboBox_TagType.Items.Insert(3, "ICODE_EPC");
                                        comboBox_TagType.Items.Insert(4, "ICODE");
                                        comboBox_TagType.Items.Insert(5, "SR176");
                                        comboBox_TagType.Items.Insert(6, "ACTIVATE_ALL_TAG");
                                        comboBox_TagType.Items.Insert(7, "ISO_15693");
                                        break;
                                // Same eight-slot layout for the 125 kHz reader: for example,
                                // choosing "HITAG2" sends index 5.
                                case RFID_TYPE.RFID_TYPE_125Khz:
                                        // 125Khz
                                        comboBox_TagType.Items.Insert(0, "ACTIVATE_ALL_TAGS");
                                        comboBox_TagType.Items.Insert(1, "EM4x02");
                                        comboBox_TagType.Items.Insert(2, "EM4x05");
                                        comboBox_TagType.Items.Insert(3, "EM4x50");
                                        comboBox_TagType.Items.Insert(4, "HITAG1_S");
                                        comboBox_TagType.Items.Insert(5, "HITAG2");
                                        comboBox_TagType.Items.Insert(6, "TI_RFID_SYSTEMS");
                                        comboBox_TagType.Items.Insert(7, "Q5");
                                        break;
                        }

                        // SelectedIndex accepts only -1 through Items.Count - 1; with an empty
                        // list (for example RFID_TYPE_NONE) any value from GetTagType other than
                        // -1 throws ArgumentOutOfRangeException.
                        comboBox_TagType.SelectedIndex = m_Rfid.GetTagType();

                        // Each case sets all four buttons explicitly; a mode with no case leaves
                        // them all unchecked.
                        switch (m_SoundMode)
                        {
                                case SOUND_MODE.SILENT:
                                        radioButton_Sound_None.Checked = true;
                                        radioButton_Sound_1.Checked = false;
                                        radioButton_Sound_2.Checked = false;
                                        radioButton_Sound_Beep.Checked = false;
                                        break;
                                case SOUND_MODE.SOUND_ONE:
                                        radioButton_Sound_None.Checked = false;
                                        radioButton_Sound_1.Checked = true;
                                        radioButton_Sound_2.Checked = false;
                                        radioButton_Sound_Beep.Checked = false;
                                        break;
                                case SOUND_MODE.SOUND_TWO:
                                        radioButton_Sound_None.Checked = false;
                                        radioButton_Sound_1.Checked = false;
                                        radioButton_Sound_2.Checked = true;
                                        radioButton_Sound_Beep.Checked = false;
                                        break;
                                case SOUND_MODE.SOUND_BEEP:
                                        radioButton_Sound_None.Checked = false;
                                        radioButton_Sound_1.Checked = false;
                                        radioButton_Sound_2.Checked = false;
                                        radioButton_Sound_Beep.Checked = true;
                                        break;
                        }

                        switch (m_VibrationMode)
                        {
                                case SOUND_MODE.SILENT:
                                        radioButton_Vibration_None.Checked = true;
                                        radioButton_Vibration_1.Checked = false;
                                        radioButton_Vibration_2.Checked = false;
                                        break;
                                case SOUND_MODE.VIBRATION_ONE:
                                        radioButton_Vibration_None.Checked = false;
                                        radioButton_Vibration_1.Checked = true;
                                        radioButton_Vibration_2.Checked = false;
                                        break;
                                case SOUND_MODE.VIBRATION_TWO:
                                        radioButton_Vibration_None.Checked = false;
                                        radioButton_Vibration_1.Checked = false;
                                        radioButton_Vibration_2.Checked = true;
                                        break;
                        }

			// When DeviceFunc.IsCEDevice() reports true, the soft-key menu is removed and the
			// hidden on-form OK and Cancel buttons take over the same actions.
			if (DeviceFunc.IsCEDevice())
			{
				mainMenu1.Dispose();

				button_OK.Visible = true;
				button_Cancel.Visible = true;
			}
                }

                /// <summary>
                /// OK() runs before Close() so the fields already hold the new choices when
                /// ShowDialog returns to the caller.
                /// </summary>
                private void menuItem_OK_Click(object sender, System.EventArgs e)
                {
                        OK();

                        Close();
                }

                /// <summary>
                /// Leaves m_SoundMode, m_VibrationMode and the RFID tag type as they were, so the
                /// caller sees the previous settings.
                /// </summary>
                private void menuItem_Cancel_Click(object sender, System.EventArgs e)
                {
                        m_bOK = false;
                        Close();
                }

                /// <summary>
                /// Maps the checked radio buttons back to enum values in priority order; if no
                /// sound button is checked the result falls through to SILENT, and the same applies
                /// to vibration.
                /// </summary>
                private void OK() 
                {
                        m_bOK = true;
                        if (radioButton_Sound_1.Checked)
                        {
                                m_SoundMode = SOUND_MODE.SOUND_ONE;
                        }
                        else if (radioButton_Sound_2.Checked)
                        {
                                m_SoundMode = SOUND_MODE.SOUND_TWO;
                        }
                        else if (radioButton_Sound_Beep.Checked)
                        {
                                m_SoundMode = SOUND_MODE.SOUND_BEEP;
                        }
                        else
                        {
                                m_SoundMode = SOUND_MODE.SILENT;
                        }

                        if (radioButton_Vibration_1.Checked)
                        {
                                m_VibrationMode = SOUND_MODE.VIBRATION_ONE;
                        }
                        else if (radioButton_Vibration_2.Checked)
                        {
                                m_VibrationMode = SOUND_MODE.VIBRATION_TWO;
                        }
                        else
                        {
                                m_VibrationMode = SOUND_MODE.SILENT;
                        }

                        // Sends the combo box's index, not its text; if nothing is selected the
                        // index is -1 and that value is passed as is.
                        m_Rfid.SetTagType(comboBox_TagType.SelectedIndex);
                }

                /// <summary>
                /// On-form counterpart of menuItem_OK_Click, following the same OK-then-Close
                /// order.
                /// </summary>
                private void button_OK_Click(object sender, EventArgs e)
                {
                        OK();
                        Close();
                }

                /// <summary>
                /// Same as the menu Cancel: marks the dialog as not accepted and closes without
                /// touching any setting.
                /// </summary>
                private void button_Cancel_Click(object sender, EventArgs e)
                {
                        m_bOK = false;
                        Close();
                }
        }
}
