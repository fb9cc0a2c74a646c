namespace CamNetTest
{
    partial class Form_Cam_VGA
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_Cam_VGA));
            this.button_AAF = new System.Windows.Forms.Button();
            this.button_Option = new System.Windows.Forms.Button();
            this.label_Option_Version = new System.Windows.Forms.Label();
            this.button_Close = new System.Windows.Forms.Button();
            this.textBox_Save_Path = new System.Windows.Forms.TextBox();
            this.button_Start = new System.Windows.Forms.Button();
            this.button_Save_Mode = new System.Windows.Forms.Button();
            this.button_End = new System.Windows.Forms.Button();
            this.label_Save_Path = new System.Windows.Forms.Label();
            this.button_Format = new System.Windows.Forms.Button();
            this.button_Option_OK = new System.Windows.Forms.Button();
            this.button_Resolution = new System.Windows.Forms.Button();
            this.button_Effect = new System.Windows.Forms.Button();
            this.button_Zoom = new System.Windows.Forms.Button();
            this.label_Option_Title = new System.Windows.Forms.Label();
            this.panel_Option = new System.Windows.Forms.Panel();
            this.button_GPS = new System.Windows.Forms.Button();
            this.button_EXIF = new System.Windows.Forms.Button();
            this.label_Exposure = new System.Windows.Forms.Label();
            this.trackBar_Exposure = new System.Windows.Forms.TrackBar();
            this.button_Capture = new System.Windows.Forms.Button();
            this.button_Cam_Close = new System.Windows.Forms.Button();
            this.button_AF = new System.Windows.Forms.Button();
            this.button_Flash = new System.Windows.Forms.Button();
            this.button_Open = new System.Windows.Forms.Button();
            this.pictureBox_Preview = new System.Windows.Forms.PictureBox();
            this.panel_Option.SuspendLayout();
            this.SuspendLayout();
            // 
            // button_AAF
            // 
            resources.ApplyResources(this.button_AAF, "button_AAF");
            this.button_AAF.Name = "button_AAF";
            // 
            // button_Option
            // 
            resources.ApplyResources(this.button_Option, "button_Option");
            this.button_Option.Name = "button_Option";
            this.button_Option.Click += new System.EventHandler(this.button_Option_Click);
            // 
            // label_Option_Version
            // 
            resources.ApplyResources(this.label_Option_Version, "label_Option_Version");
            this.label_Option_Version.Name = "label_Option_Version";
            // 
            // button_Close
            // 
            resources.ApplyResources(this.button_Close, "button_Close");
            this.button_Close.Name = "button_Close";
            this.button_Close.Click += new System.EventHandler(this.button_Close_Click);
            // 
            // textBox_Save_Path
            // 
            resources.ApplyResources(this.textBox_Save_Path, "textBox_Save_Path");
            this.textBox_Save_Path.Name = "textBox_Save_Path";
            this.textBox_Save_Path.GotFocus += new System.EventHandler(this.textBox_Save_Path_GotFocus);
            // 
            // button_Start
            // 
            resources.ApplyResources(this.button_Start, "button_Start");
            this.button_Start.Name = "button_Start";
            this.button_Start.Click += new System.EventHandler(this.button_Start_Click);
            // 
            // button_Save_Mode
            // 
            resources.ApplyResources(this.button_Save_Mode, "button_Save_Mode");
            this.button_Save_Mode.Name = "button_Save_Mode";
            this.button_Save_Mode.Click += new System.EventHandler(this.button_Save_Mode_Click);
            // 
            // button_End
            // 
            resources.ApplyResources(this.button_End, "button_End");
            this.button_End.Name = "button_End";
            this.button_End.Click += new System.EventHandler(this.button_End_Click);
            // 
            // label_Save_Path
            // 
            resources.ApplyResources(this.label_Save_Path, "label_Save_Path");
            this.label_Save_Path.Name = "label_Save_Path";
            // 
            // button_Format
            // 
            resources.ApplyResources(this.button_Format, "button_Format");
            this.button_Format.Name = "button_Format";
            this.button_Format.Click += new System.EventHandler(this.button_Format_Click);
            // 
            // button_Option_OK
            // 
            resources.ApplyResources(this.button_Option_OK, "button_Option_OK");
            this.button_Option_OK.Name = "button_Option_OK";
            this.button_Option_OK.Click += new System.EventHandler(this.button_Option_OK_Click);
            // 
            // button_Resolution
            // 
            resources.ApplyResources(this.button_Resolution, "button_Resolution");
            this.button_Resolution.Name = "button_Resolution";
            this.button_Resolution.Click += new System.EventHandler(this.button_Resolution_Click);
            // 
            // button_Effect
            // 
            resources.ApplyResources(this.button_Effect, "button_Effect");
            this.button_Effect.Name = "button_Effect";
            this.button_Effect.Click += new System.EventHandler(this.button_Effect_Click);
            // 
            // button_Zoom
            // 
            resources.ApplyResources(this.button_Zoom, "button_Zoom");
            this.button_Zoom.Name = "button_Zoom";
            this.button_Zoom.Click += new System.EventHandler(this.button_Zoom_Click);
            // 
            // label_Option_Title
            // 
            this.label_Option_Title.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.label_Option_Title, "label_Option_Title");
            this.label_Option_Title.Name = "label_Option_Title";
            // 
            // panel_Option
            // 
            this.panel_Option.BackColor = System.Drawing.SystemColors.Info;
            this.panel_Option.Controls.Add(this.button_GPS);
            this.panel_Option.Controls.Add(this.button_AAF);
            this.panel_Option.Controls.Add(this.button_EXIF);
            this.panel_Option.Controls.Add(this.label_Option_Version);
            this.panel_Option.Controls.Add(this.textBox_Save_Path);
            this.panel_Option.Controls.Add(this.label_Save_Path);
            this.panel_Option.Controls.Add(this.button_Save_Mode);
            this.panel_Option.Controls.Add(this.button_Format);
            this.panel_Option.Controls.Add(this.button_Resolution);
            this.panel_Option.Controls.Add(this.button_Effect);
            this.panel_Option.Controls.Add(this.label_Option_Title);
            this.panel_Option.Controls.Add(this.label_Exposure);
            this.panel_Option.Controls.Add(this.trackBar_Exposure);
            resources.ApplyResources(this.panel_Option, "panel_Option");
            this.panel_Option.Name = "panel_Option";
            // 
            // button_GPS
            // 
            resources.ApplyResources(this.button_GPS, "button_GPS");
            this.button_GPS.Name = "button_GPS";
            this.button_GPS.Click += new System.EventHandler(this.button_GPS_Click);
            // 
            // button_EXIF
            // 
            resources.ApplyResources(this.button_EXIF, "button_EXIF");
            this.button_EXIF.Name = "button_EXIF";
            this.button_EXIF.Click += new System.EventHandler(this.button_EXIF_Click);
            // 
            // label_Exposure
            // 
            resources.ApplyResources(this.label_Exposure, "label_Exposure");
            this.label_Exposure.Name = "label_Exposure";
            // 
            // trackBar_Exposure
            // 
            resources.ApplyResources(this.trackBar_Exposure, "trackBar_Exposure");
            this.trackBar_Exposure.Maximum = 5;
            this.trackBar_Exposure.Name = "trackBar_Exposure";
            // 
            // button_Capture
            // 
            resources.ApplyResources(this.button_Capture, "button_Capture");
            this.button_Capture.Name = "button_Capture";
            this.button_Capture.Click += new System.EventHandler(this.button_Capture_Click);
            // 
            // button_Cam_Close
            // 
            resources.ApplyResources(this.button_Cam_Close, "button_Cam_Close");
            this.button_Cam_Close.Name = "button_Cam_Close";
            this.button_Cam_Close.Click += new System.EventHandler(this.Form_Cam_Closed);
            // 
            // button_AF
            // 
            resources.ApplyResources(this.button_AF, "button_AF");
            this.button_AF.Name = "button_AF";
            this.button_AF.Click += new System.EventHandler(this.button_AF_Click);
            // 
            // button_Flash
            // 
            resources.ApplyResources(this.button_Flash, "button_Flash");
            this.button_Flash.Name = "button_Flash";
            this.button_Flash.Click += new System.EventHandler(this.button_Flash_Click);
            // 
            // button_Open
            // 
            resources.ApplyResources(this.button_Open, "button_Open");
            this.button_Open.Name = "button_Open";
            this.button_Open.Click += new System.EventHandler(this.button_Open_Click);
            // 
            // pictureBox_Preview
            // 
            resources.ApplyResources(this.pictureBox_Preview, "pictureBox_Preview");
            this.pictureBox_Preview.Name = "pictureBox_Preview";
            // 
            // Form_Cam_VGA
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            resources.ApplyResources(this, "$this");
            this.Controls.Add(this.button_Open);
            this.Controls.Add(this.button_Option);
            this.Controls.Add(this.button_Close);
            this.Controls.Add(this.button_Start);
            this.Controls.Add(this.button_End);
            this.Controls.Add(this.button_Option_OK);
            this.Controls.Add(this.button_Zoom);
            this.Controls.Add(this.panel_Option);
            this.Controls.Add(this.button_Capture);
            this.Controls.Add(this.button_Cam_Close);
            this.Controls.Add(this.button_AF);
            this.Controls.Add(this.button_Flash);
            this.Controls.Add(this.pictureBox_Preview);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "Form_Cam_VGA";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.Form_Cam_Load);
            this.Closed += new System.EventHandler(this.Form_Cam_Closed);
            this.panel_Option.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Button button_AAF;
        private System.Windows.Forms.Button button_Option;

        private System.Windows.Forms.Label label_Option_Version;
        private System.Windows.Forms.Button button_Close;

        private System.Windows.Forms.TextBox textBox_Save_Path;
        private System.Windows.Forms.Button button_Start;

        private System.Windows.Forms.Button button_Save_Mode;
        private System.Windows.Forms.Button button_End;

        private System.Windows.Forms.Label label_Save_Path;
        private System.Windows.Forms.Button button_Format;

        private System.Windows.Forms.Button button_Option_OK;
        private System.Windows.Forms.Button button_Resolution;

        private System.Windows.Forms.Button button_Effect;
        private System.Windows.Forms.Button button_Zoom;

        private System.Windows.Forms.Label label_Option_Title;
        private System.Windows.Forms.Panel panel_Option;
        private System.Windows.Forms.Label label_Exposure;

        private System.Windows.Forms.TrackBar trackBar_Exposure;
        private System.Windows.Forms.Button button_Capture;
        private System.Windows.Forms.Button button_Cam_Close;

        private System.Windows.Forms.Button button_AF;
        private System.Windows.Forms.Button button_Flash;
        private System.Windows.Forms.Button button_Open;
        private System.Windows.Forms.PictureBox pictureBox_Preview;
        private System.Windows.Forms.Button button_EXIF;
        private System.Windows.Forms.Button button_GPS;
    }
}
