<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FCAMOPTION
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Required designer variable.
	''' </summary>
	Private components As System.ComponentModel.IContainer = Nothing

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing AndAlso (Me.components IsNot Nothing) Then
			Me.components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	#Region "Windows Form Designer generated code"

	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.mainMenu1 = New MainMenu()
		Me.BN_CANCEL = New System.Windows.Forms.Button()
		Me.BN_OK = New System.Windows.Forms.Button()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.label8 = New System.Windows.Forms.Label()
		Me.label7 = New System.Windows.Forms.Label()
		Me.label6 = New System.Windows.Forms.Label()
		Me.TB_SAVEFORMAT = New System.Windows.Forms.TextBox()
		Me.TB_FILENAME = New System.Windows.Forms.TextBox()
		Me.CB_SAVEMODE = New System.Windows.Forms.ComboBox()
		Me.TB_SAVEFOLDER = New System.Windows.Forms.TextBox()
		Me.label5 = New System.Windows.Forms.Label()
		Me.panel3 = New System.Windows.Forms.Panel()
		Me.CB_RESOLUTION = New System.Windows.Forms.ComboBox()
		Me.label4 = New System.Windows.Forms.Label()
		Me.NUD_JPEGQUALITY = New System.Windows.Forms.NumericUpDown()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label1 = New System.Windows.Forms.Label()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.RD_BMP = New System.Windows.Forms.RadioButton()
		Me.RD_JPG = New System.Windows.Forms.RadioButton()
		Me.label2 = New System.Windows.Forms.Label()
		Me.panel1.SuspendLayout()
		Me.panel3.SuspendLayout()
		Me.panel2.SuspendLayout()
		Me.SuspendLayout()
		' 
		' BN_CANCEL
		' 
		Me.BN_CANCEL.Location = New System.Drawing.Point(122, 239)
		Me.BN_CANCEL.Name = "BN_CANCEL"
		Me.BN_CANCEL.Size = New System.Drawing.Size(115, 25)
		Me.BN_CANCEL.TabIndex = 12
		Me.BN_CANCEL.Text = "CANCEL"
		' 
		' BN_OK
		' 
		Me.BN_OK.Location = New System.Drawing.Point(3, 239)
		Me.BN_OK.Name = "BN_OK"
		Me.BN_OK.Size = New System.Drawing.Size(115, 25)
		Me.BN_OK.TabIndex = 11
		Me.BN_OK.Text = "OK"
		' 
		' panel1
		' 
		Me.panel1.BackColor = System.Drawing.SystemColors.Control
		Me.panel1.Controls.Add(Me.label8)
		Me.panel1.Controls.Add(Me.label7)
		Me.panel1.Controls.Add(Me.label6)
		Me.panel1.Controls.Add(Me.TB_SAVEFORMAT)
		Me.panel1.Controls.Add(Me.TB_FILENAME)
		Me.panel1.Controls.Add(Me.CB_SAVEMODE)
		Me.panel1.Controls.Add(Me.TB_SAVEFOLDER)
		Me.panel1.Controls.Add(Me.label5)
		Me.panel1.Location = New System.Drawing.Point(3, 138)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(234, 96)
		' 
		' label8
		' 
		Me.label8.Location = New System.Drawing.Point(8, 70)
		Me.label8.Name = "label8"
		Me.label8.Size = New System.Drawing.Size(72, 20)
		Me.label8.Text = "File Name"
		' 
		' label7
		' 
		Me.label7.Location = New System.Drawing.Point(8, 46)
		Me.label7.Name = "label7"
		Me.label7.Size = New System.Drawing.Size(76, 20)
		Me.label7.Text = "Save Mode"
		' 
		' label6
		' 
		Me.label6.Location = New System.Drawing.Point(8, 21)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(72, 20)
		Me.label6.Text = "Save Folder"
		' 
		' TB_SAVEFORMAT
		' 
		Me.TB_SAVEFORMAT.Location = New System.Drawing.Point(184, 69)
		Me.TB_SAVEFORMAT.Name = "TB_SAVEFORMAT"
		Me.TB_SAVEFORMAT.Size = New System.Drawing.Size(38, 21)
		Me.TB_SAVEFORMAT.TabIndex = 5
		' 
		' TB_FILENAME
		' 
		Me.TB_FILENAME.Location = New System.Drawing.Point(86, 69)
		Me.TB_FILENAME.Name = "TB_FILENAME"
		Me.TB_FILENAME.Size = New System.Drawing.Size(92, 21)
		Me.TB_FILENAME.TabIndex = 4
		' 
		' CB_SAVEMODE
		' 
		Me.CB_SAVEMODE.Items.Add("DATE MODE")
		Me.CB_SAVEMODE.Items.Add("CUSTOM WITH NUM MODE")
		Me.CB_SAVEMODE.Items.Add("CUSTOM MODE")
		Me.CB_SAVEMODE.Location = New System.Drawing.Point(86, 44)
		Me.CB_SAVEMODE.Name = "CB_SAVEMODE"
		Me.CB_SAVEMODE.Size = New System.Drawing.Size(136, 22)
		Me.CB_SAVEMODE.TabIndex = 3
		' 
		' TB_SAVEFOLDER
		' 
		Me.TB_SAVEFOLDER.Location = New System.Drawing.Point(86, 20)
		Me.TB_SAVEFOLDER.Name = "TB_SAVEFOLDER"
		Me.TB_SAVEFOLDER.Size = New System.Drawing.Size(136, 21)
		Me.TB_SAVEFOLDER.TabIndex = 2
		' 
		' label5
		' 
		Me.label5.Font = New System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold)
		Me.label5.Location = New System.Drawing.Point(3, 2)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(100, 19)
		Me.label5.Text = "SAVE OPTION"
		' 
		' panel3
		' 
		Me.panel3.BackColor = System.Drawing.SystemColors.Control
		Me.panel3.Controls.Add(Me.CB_RESOLUTION)
		Me.panel3.Controls.Add(Me.label4)
		Me.panel3.Controls.Add(Me.NUD_JPEGQUALITY)
		Me.panel3.Controls.Add(Me.label3)
		Me.panel3.Controls.Add(Me.label1)
		Me.panel3.Location = New System.Drawing.Point(3, 57)
		Me.panel3.Name = "panel3"
		Me.panel3.Size = New System.Drawing.Size(234, 75)
		' 
		' CB_RESOLUTION
		' 
		Me.CB_RESOLUTION.Items.Add("640X480")
		Me.CB_RESOLUTION.Items.Add("320X240")
		Me.CB_RESOLUTION.Items.Add("160X120")
		Me.CB_RESOLUTION.Location = New System.Drawing.Point(86, 46)
		Me.CB_RESOLUTION.Name = "CB_RESOLUTION"
		Me.CB_RESOLUTION.Size = New System.Drawing.Size(136, 22)
		Me.CB_RESOLUTION.TabIndex = 16
		' 
		' label4
		' 
		Me.label4.Location = New System.Drawing.Point(8, 48)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(76, 20)
		Me.label4.Text = "Resolution"
		' 
		' NUD_JPEGQUALITY
		' 
		Me.NUD_JPEGQUALITY.Location = New System.Drawing.Point(86, 19)
		Me.NUD_JPEGQUALITY.Name = "NUD_JPEGQUALITY"
		Me.NUD_JPEGQUALITY.Size = New System.Drawing.Size(59, 22)
		Me.NUD_JPEGQUALITY.TabIndex = 13
		' 
		' label3
		' 
		Me.label3.Location = New System.Drawing.Point(8, 22)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(76, 17)
		Me.label3.Text = "Jpeg Quality"
		' 
		' label1
		' 
		Me.label1.Font = New System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold)
		Me.label1.Location = New System.Drawing.Point(3, 2)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(100, 19)
		Me.label1.Text = "CAM OPTION"
		' 
		' panel2
		' 
		Me.panel2.BackColor = System.Drawing.SystemColors.Control
		Me.panel2.Controls.Add(Me.RD_BMP)
		Me.panel2.Controls.Add(Me.RD_JPG)
		Me.panel2.Controls.Add(Me.label2)
		Me.panel2.Location = New System.Drawing.Point(3, 23)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(234, 29)
		' 
		' RD_BMP
		' 
		Me.RD_BMP.Location = New System.Drawing.Point(173, 4)
		Me.RD_BMP.Name = "RD_BMP"
		Me.RD_BMP.Size = New System.Drawing.Size(53, 20)
		Me.RD_BMP.TabIndex = 2
		Me.RD_BMP.Text = "BMP"
		' 
		' RD_JPG
		' 
		Me.RD_JPG.Location = New System.Drawing.Point(108, 4)
		Me.RD_JPG.Name = "RD_JPG"
		Me.RD_JPG.Size = New System.Drawing.Size(62, 20)
		Me.RD_JPG.TabIndex = 1
		Me.RD_JPG.Text = "JPG"
		' 
		' label2
		' 
		Me.label2.Font = New System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold)
		Me.label2.Location = New System.Drawing.Point(3, 6)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(100, 20)
		Me.label2.Text = "SAVE FORMAT"
		' 
		' FCAMOPTION
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96F, 96F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(240, 268)
		Me.Controls.Add(Me.BN_CANCEL)
		Me.Controls.Add(Me.BN_OK)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.panel3)
		Me.Controls.Add(Me.panel2)
		Me.Menu = mainMenu1
		Me.MinimizeBox = False
		Me.Name = "FCAMOPTION"
		Me.Text = "CAM OPTION"
		Me.panel1.ResumeLayout(False)
		Me.panel3.ResumeLayout(False)
		Me.panel2.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub

	#End Region

	Private mainMenu1 As MainMenu
	Private WithEvents BN_CANCEL As System.Windows.Forms.Button
	Private WithEvents BN_OK As System.Windows.Forms.Button
	Private WithEvents panel1 As System.Windows.Forms.Panel
	Private WithEvents label8 As System.Windows.Forms.Label
	Private WithEvents label7 As System.Windows.Forms.Label
	Private WithEvents label6 As System.Windows.Forms.Label
	Private WithEvents TB_SAVEFORMAT As System.Windows.Forms.TextBox
	Private WithEvents TB_FILENAME As System.Windows.Forms.TextBox
	Private WithEvents CB_SAVEMODE As System.Windows.Forms.ComboBox
	Private WithEvents TB_SAVEFOLDER As System.Windows.Forms.TextBox
	Private WithEvents label5 As System.Windows.Forms.Label
	Private WithEvents panel3 As System.Windows.Forms.Panel
	Private WithEvents CB_RESOLUTION As System.Windows.Forms.ComboBox
	Private WithEvents label4 As System.Windows.Forms.Label
	Private WithEvents NUD_JPEGQUALITY As System.Windows.Forms.NumericUpDown
	Private WithEvents label3 As System.Windows.Forms.Label
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents panel2 As System.Windows.Forms.Panel
	Private WithEvents RD_BMP As System.Windows.Forms.RadioButton
	Private WithEvents RD_JPG As System.Windows.Forms.RadioButton
	Private WithEvents label2 As System.Windows.Forms.Label
End Class
