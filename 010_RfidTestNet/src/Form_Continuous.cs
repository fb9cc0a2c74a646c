/*
 * Reads RFID tags and tallies each distinct serial in a list view. With One Read checked, a Start
 * press reads once on the UI thread; otherwise ContinuousReadStart sets m_bContinueRead and starts
 * ContinuousRead on a new thread, which polls GetData until the flag is cleared. Each serial goes
 * through UpdateListView_Read, which runs on the UI thread and either raises the Count of a listed
 * serial or adds a row and plays the sound and vibration modes. After Stop, the Start button stays
 * disabled until timer_ReadStop ticks once. A power-resume notification restarts a read that was
 * running.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Drawing;

using RFIDNet;
using System.Threading;

namespace RfidTestNet
{
        /// <summary>
        /// Form_Continuous에 대한 요약 설명입니다.
        /// </summary>
        public class Form_Continuous : System.Windows.Forms.Form
        {
                /// <summary>
                /// Sub-item positions of a row, in the order of the Idx, Tag Serial and Count
                /// columns that Load adds.
                /// </summary>
                private const int SERIAL_INDEX = 0;
                private const int SERIAL_TAG = 1;
                private const int SERIAL_COUNT = 2;

                /// <summary>
                /// 필수 디자이너 변수입니다.
                /// </summary>
                private System.ComponentModel.Container components = null;
                private System.Windows.Forms.MainMenu mainMenu1;
                private ListView listView_Result;
                private CheckBox checkBox_OneRead;
                private Label label_TagCount;
                private Button button_Start;
                private Button button_Clear;
                /// <summary>
                /// Its ResumeFunc event, subscribed in Load, drives OnPowerResume.
                /// </summary>
                private RFIDMessage m_Message = new RFIDMessage();

                private RFIDCommon m_Rfid;
                /// <summary>
                /// Passed to SoundPlay together with m_SoundMode for each new serial; nothing here
                /// sets it, so it holds the enum's default unless the caller assigns it.
                /// </summary>
                public SOUND_MODE m_VibrationMode;
                private Panel panel1;
                private System.Windows.Forms.Label label_Continuous_Title;
                public SOUND_MODE m_SoundMode = SOUND_MODE.SOUND_ONE;
                private System.Windows.Forms.Timer timer_ReadStop;
                /// <summary>
                /// Shared by the UI thread and ContReadThread: the worker's loop runs while it is
                /// true, and UpdateListView_Read ignores serials once it is false, unless One Read
                /// is checked.
                /// </summary>
                private bool m_bContinueRead;
                /// <summary>
                /// A new thread is created on every start; the field only refers to the latest one.
                /// </summary>
                public Thread ContReadThread;
                //########################################################################
                public Form_Continuous(RFIDCommon rfid)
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
		void InitializeComponent()
		{
                        this.mainMenu1 = new System.Windows.Forms.MainMenu();
                        this.listView_Result = new System.Windows.Forms.ListView();
                        this.checkBox_OneRead = new System.Windows.Forms.CheckBox();
                        this.label_TagCount = new System.Windows.Forms.Label();
                        this.button_Start = new System.Windows.Forms.Button();
                        this.button_Clear = new System.Windows.Forms.Button();
                        this.panel1 = new System.Windows.Forms.Panel();
                        this.label_Continuous_Title = new System.Windows.Forms.Label();
                        this.timer_ReadStop = new System.Windows.Forms.Timer();
                        this.panel1.SuspendLayout();
                        this.SuspendLayout();
                        // 
                        // listView_Result
                        // 
                        this.listView_Result.Location = new System.Drawing.Point(3, 28);
                        this.listView_Result.Name = "listView_Result";
                        this.listView_Result.Size = new System.Drawing.Size(234, 156);
                        this.listView_Result.TabIndex = 0;
                        this.listView_Result.View = System.Windows.Forms.View.Details;
                        // 
                        // checkBox_OneRead
                        // 
                        this.checkBox_OneRead.Anchor = System.Windows.Forms.AnchorStyles.None;
                        this.checkBox_OneRead.Location = new System.Drawing.Point(6, 7);
                        this.checkBox_OneRead.Name = "checkBox_OneRead";
                        this.checkBox_OneRead.Size = new System.Drawing.Size(100, 20);
                        this.checkBox_OneRead.TabIndex = 1;
                        this.checkBox_OneRead.Text = "One Read";
                        // 
                        // label_TagCount
                        // 
                        this.label_TagCount.Location = new System.Drawing.Point(4, 32);
                        this.label_TagCount.Name = "label_TagCount";
                        this.label_TagCount.Size = new System.Drawing.Size(99, 33);
                        this.label_TagCount.Text = "TAG COUNT";
                        this.label_TagCount.TextAlign = System.Drawing.ContentAlignment.TopCenter;
                        // 
                        // button_Start
                        // 
                        this.button_Start.Location = new System.Drawing.Point(117, 10);
                        this.button_Start.Name = "button_Start";
                        this.button_Start.Size = new System.Drawing.Size(103, 24);
                        this.button_Start.TabIndex = 3;
                        this.button_Start.Text = "Start";
                        this.button_Start.Click += new System.EventHandler(this.button_Start_Click);
                        // 
                        // button_Clear
                        // 
                        this.button_Clear.Location = new System.Drawing.Point(117, 40);
                        this.button_Clear.Name = "button_Clear";
                        this.button_Clear.Size = new System.Drawing.Size(103, 24);
                        this.button_Clear.TabIndex = 4;
                        this.button_Clear.Text = "Clear";
                        this.button_Clear.Click += new System.EventHandler(this.button_Clear_Click);
                        // 
                        // panel1
                        // 
                        this.panel1.Controls.Add(this.button_Clear);
                        this.panel1.Controls.Add(this.button_Start);
                        this.panel1.Controls.Add(this.label_TagCount);
                        this.panel1.Controls.Add(this.checkBox_OneRead);
                        this.panel1.Location = new System.Drawing.Point(3, 190);
                        this.panel1.Name = "panel1";
                        this.panel1.Size = new System.Drawing.Size(234, 75);
                        // 
                        // label_Continuous_Title
                        // 
                        this.label_Continuous_Title.Font = new System.Drawing.Font("Tahoma", 13F, System.Drawing.FontStyle.Bold);
                        this.label_Continuous_Title.Location = new System.Drawing.Point(0, 0);
                        this.label_Continuous_Title.Name = "label_Continuous_Title";
                        this.label_Continuous_Title.Size = new System.Drawing.Size(240, 25);
                        this.label_Continuous_Title.Text = "Continuous Read";
                        this.label_Continuous_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter;
                        // 
                        // timer_ReadStop
                        // 
                        this.timer_ReadStop.Interval = 1000;
                        this.timer_ReadStop.Tick += new System.EventHandler(this.timer_ReadStop_Tick);
                        // 
                        // Form_Continuous
                        // 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
                        this.Controls.Add(this.label_Continuous_Title);
                        this.Controls.Add(this.panel1);
                        this.Controls.Add(this.listView_Result);
                        this.Menu = this.mainMenu1;
                        this.Name = "Form_Continuous";
                        this.Text = "Continuous Read";
                        this.Load += new System.EventHandler(this.Form_Continuous_Load);
                        this.Closing += new System.ComponentModel.CancelEventHandler(this.Form_Continuous_Closing);
                        this.panel1.ResumeLayout(false);
                        this.ResumeLayout(false);
		}
                #endregion

                private void Form_Continuous_Load(object sender, System.EventArgs e)
                {
                        label_TagCount.Text = "Total Count\n0";

                        listView_Result.Columns.Add("Idx", 30, HorizontalAlignment.Left);
                        listView_Result.Columns.Add("Tag Serial", 150, HorizontalAlignment.Left);
                        listView_Result.Columns.Add("Count", 60, HorizontalAlignment.Left);

                        m_Message.ResumeFunc += new RFIDMessage.RFID_PowerResumeDelegate(OnPowerResume);

			if (DeviceFunc.IsCEDevice())
			{
				mainMenu1.Dispose();
			}
                }

                /// <summary>
                /// Same signature as UpdateListView_Read, so the method can hand itself to Invoke.
                /// </summary>
                private delegate void ControlDelegate(string strMsg);
                private void UpdateListView_Read(string strSerial)
                {
                        // When called from the worker thread, Invoke runs the update on the UI
                        // thread and blocks the worker until it finishes, so serials are processed
                        // one at a time.
                        if (listView_Result.InvokeRequired)
                        {
                                ControlDelegate cd = new ControlDelegate(UpdateListView_Read);
                                this.Invoke(cd, new object[] { strSerial });
                                return;
                        }

                        // count를 구한다. 아이템 수 만큼 순환 하여, 찾는 값이 있는지 확인한다.
                        if (m_bContinueRead || checkBox_OneRead.Checked)
                        {
                                // nCount starts as the number of rows and becomes the next Idx if
                                // the serial is new; with 3 rows, a new serial gets Idx 4 and the
                                // label shows 4.
                                int nCount = listView_Result.Items.Count;
                                string strValue;
                                int nValue;

                                bool bEqual = false;

        //###############################################################################
        // 동일한 태그가 목록에 있는지 확인을 한다.
        // 찾는 값이 있을 때 count값을 1 증가시킨다.
                                for (int i = 0; i < nCount; i++)
                                {
                                        // The Tag Serial text is compared exactly with the
                                        // incoming string.
                                        strValue = listView_Result.Items[i].SubItems[SERIAL_TAG].Text;

                                        if (strValue == strSerial)
                                        {
                                                bEqual = true;
                                                // The count is kept only as text, so it is parsed,
                                                // raised and written back; "2" becomes "3".
                                                nValue = Int32.Parse(listView_Result.Items[i].SubItems[SERIAL_COUNT].Text) + 1;
                                                listView_Result.Items[i].SubItems[SERIAL_COUNT].Text = nValue.ToString();
                                        }
                                }
                //##############################################################################
                // 찾는 값이 없을 때 리스트뷰 새로운 아이템에 입력을 한다.
                                if (!bEqual)
                                {
                                        nCount++;
                                        ListViewItem item = new ListViewItem(new string[]
                                                { nCount.ToString(), strSerial, "1" } );
                                        listView_Result.Items.Add(item);

                                        //#################################################################
                                        /// 새로운 태그가 발견되면 진동과 소리로 알림을 준다.
                                        m_Rfid.SoundPlay(m_SoundMode);
                                        m_Rfid.SoundPlay(m_VibrationMode);
                                        //#################################################################
                                }
                                // Shows the number of distinct serials, not the number of reads:
                                // reading tag A three times leaves the label at 1 and A's Count at
                                // 3.
                                label_TagCount.Text = "Total Count\n" + nCount.ToString();
                        }

                }

                /// <summary>
                /// Starting sets the flag before the thread starts, so the loop sees it as true.
                /// Stopping only clears the flag; the worker notices at its next check and sends
                /// the stop command itself.
                /// </summary>
                private void ContinuousReadStart(bool bStart)
                {
                        if (bStart)
                        {
                                m_bContinueRead = true;

                                // One Read stays locked while a continuous read runs, so the mode
                                // cannot change mid-read.
                                checkBox_OneRead.Enabled = false;

                                //#############################
                                button_Start.Text = "Stop";
                                ContReadThread = new Thread(new ThreadStart(ContinuousRead));
                                ContReadThread.Start();
                                //#############################
                        }
                        else
                        {
                                m_bContinueRead = false;

                                checkBox_OneRead.Enabled = true;

                                //#####################
                                button_Start.Text = "Start";
                                //#####################
                        }
                }

                /// <summary>
                /// The stop only clears the flag, and the one-second sleep gives the old worker
                /// time to leave its loop. If the flag were set again first, the old loop would
                /// keep running next to the new thread.
                /// </summary>
                private void OnPowerResume()
                {
                        // Only a continuous read that was running is started again.
                        if (m_bContinueRead == false)
                        {
                                return;
                        }
                        ContinuousReadStart(false);
                        Thread.Sleep(1000);
                        ContinuousReadStart(true);
                }

                /// <summary>
                /// One Read starts reading, waits 200 ms, takes a single GetData result and stops,
                /// all on the UI thread, with Start disabled meanwhile.
                /// </summary>
                private void button_Start_Click(object sender, System.EventArgs e)
                {
                        if (checkBox_OneRead.Checked)
                        {
                                button_Start.Enabled = false;
                                m_Rfid.SendContinuousRead(true);

                                Thread.Sleep(200);

                                StringBuilder str = new StringBuilder(512);
                                m_Rfid.GetData(str);

                                // Results of two characters or fewer are treated as no tag.
                                if (str.Length > 2)
                                {
                                        UpdateListView_Read(str.ToString());
                                }

                                m_Rfid.SendContinuousRead(false);
                                button_Start.Enabled = true;
                        }
                        else
                        {
                                if (m_bContinueRead == false)
                                {
                                        ContinuousReadStart(true);
                                }
                                else
                                {
                                        // After Stop, Start stays disabled until
                                        // timer_ReadStop_Tick, about 1000 ms later.
                                        button_Start.Enabled = false;
                                        ContinuousReadStart(false);

                                        timer_ReadStop.Interval = 1000;
                                        timer_ReadStop.Enabled = true;
                                }
                        }
                }

                /// <summary>
                /// Runs on ContReadThread. A 13.56 MHz radio gets multi-tag mode switched on before
                /// reading and off after it, with a 200 ms pause on each side. Each pass of the
                /// loop polls GetData into a new 512-capacity buffer without pausing.
                /// </summary>
                private void ContinuousRead()
                {
                        // Thread Read 임.
                        if (m_Rfid.GetRadioType() == RFID_TYPE.RFID_TYPE_13p56Mhz)
                        {
                                m_Rfid.EnableMultiTag(true);
                                Thread.Sleep(200);
                        }
                        m_Rfid.SendContinuousRead(true);
                        while (m_bContinueRead)
                        {
                                StringBuilder str = new StringBuilder(512);

                                m_Rfid.GetData(str);

                                if (str.Length > 2)
                                {
                                        // Checked again because Stop can clear the flag while
                                        // GetData is running.
                                        if (m_bContinueRead == true)
                                        {
                                                UpdateListView_Read(str.ToString());
                                        }
                                }
                        }

                        // Sent by the worker after its loop ends, so the stop command follows the
                        // last GetData.
                        m_Rfid.SendContinuousRead(false);

                        if (m_Rfid.GetRadioType() == RFID_TYPE.RFID_TYPE_13p56Mhz)
                        {
                                Thread.Sleep(200);
                                m_Rfid.EnableMultiTag(false);
                        }
                }

                /// <summary>
                /// Clearing the rows also restarts the Idx numbering at 1, since Idx comes from
                /// Items.Count.
                /// </summary>
                private void button_Clear_Click(object sender, System.EventArgs e)
                {
                        label_TagCount.Text = "Total Count\n0";
                        listView_Result.Items.Clear();
                }

                /// <summary>
                /// Clears the flag and waits 200 ms so the worker can see it before the form
                /// closes.
                /// </summary>
                private void Form_Continuous_Closing(object sender, System.ComponentModel.CancelEventArgs e)
                {
                        ContinuousReadStart(false);
                        Thread.Sleep(200);
                }

                /// <summary>
                /// Disables itself, so it fires only once per Stop.
                /// </summary>
                private void timer_ReadStop_Tick(object sender, EventArgs e)
                {
                        button_Start.Enabled = true;
                        timer_ReadStop.Enabled = false;

                }
        }
}
