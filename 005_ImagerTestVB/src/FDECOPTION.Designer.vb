<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDECOPTION
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Private mainMenu1 As System.Windows.Forms.MainMenu

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오. 
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BTN_CANCEL = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.NUD_MAXSEARCH = New System.Windows.Forms.NumericUpDown()
        Me.NUD_MAXDECODE = New System.Windows.Forms.NumericUpDown()
        Me.NUD_PRINT = New System.Windows.Forms.NumericUpDown()
        Me.NUD_LINEAR = New System.Windows.Forms.NumericUpDown()
        Me.CB_VIDEO = New System.Windows.Forms.CheckBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.CB_DECODEMODE = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.Location = New System.Drawing.Point(122, 234)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(115, 29)
        Me.BTN_CANCEL.TabIndex = 16
        Me.BTN_CANCEL.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(3, 234)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(115, 29)
        Me.BTN_OK.TabIndex = 15
        Me.BTN_OK.Text = "OK"
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.SystemColors.Control
        Me.panel1.Controls.Add(Me.NUD_MAXSEARCH)
        Me.panel1.Controls.Add(Me.NUD_MAXDECODE)
        Me.panel1.Controls.Add(Me.NUD_PRINT)
        Me.panel1.Controls.Add(Me.NUD_LINEAR)
        Me.panel1.Controls.Add(Me.CB_VIDEO)
        Me.panel1.Controls.Add(Me.label6)
        Me.panel1.Controls.Add(Me.label4)
        Me.panel1.Controls.Add(Me.label3)
        Me.panel1.Controls.Add(Me.label2)
        Me.panel1.Controls.Add(Me.CB_DECODEMODE)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Controls.Add(Me.label5)
        Me.panel1.Location = New System.Drawing.Point(3, 33)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(234, 195)
        '
        'NUD_MAXSEARCH
        '
        Me.NUD_MAXSEARCH.Location = New System.Drawing.Point(150, 137)
        Me.NUD_MAXSEARCH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NUD_MAXSEARCH.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_MAXSEARCH.Name = "NUD_MAXSEARCH"
        Me.NUD_MAXSEARCH.Size = New System.Drawing.Size(60, 22)
        Me.NUD_MAXSEARCH.TabIndex = 17
        Me.NUD_MAXSEARCH.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_MAXDECODE
        '
        Me.NUD_MAXDECODE.Location = New System.Drawing.Point(150, 109)
        Me.NUD_MAXDECODE.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NUD_MAXDECODE.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_MAXDECODE.Name = "NUD_MAXDECODE"
        Me.NUD_MAXDECODE.Size = New System.Drawing.Size(60, 22)
        Me.NUD_MAXDECODE.TabIndex = 16
        Me.NUD_MAXDECODE.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_PRINT
        '
        Me.NUD_PRINT.Location = New System.Drawing.Point(151, 81)
        Me.NUD_PRINT.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NUD_PRINT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_PRINT.Name = "NUD_PRINT"
        Me.NUD_PRINT.Size = New System.Drawing.Size(60, 22)
        Me.NUD_PRINT.TabIndex = 15
        Me.NUD_PRINT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUD_LINEAR
        '
        Me.NUD_LINEAR.Location = New System.Drawing.Point(151, 53)
        Me.NUD_LINEAR.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NUD_LINEAR.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_LINEAR.Name = "NUD_LINEAR"
        Me.NUD_LINEAR.Size = New System.Drawing.Size(60, 22)
        Me.NUD_LINEAR.TabIndex = 14
        Me.NUD_LINEAR.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CB_VIDEO
        '
        Me.CB_VIDEO.Location = New System.Drawing.Point(58, 167)
        Me.CB_VIDEO.Name = "CB_VIDEO"
        Me.CB_VIDEO.Size = New System.Drawing.Size(116, 20)
        Me.CB_VIDEO.TabIndex = 13
        Me.CB_VIDEO.Text = "Video Reverse"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(25, 139)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(119, 20)
        Me.label6.Text = "Max Search(mSecs)"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(25, 111)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(119, 20)
        Me.label4.Text = "Max Decode(mSecs)"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(25, 83)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(100, 20)
        Me.label3.Text = "Print Weight"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(25, 55)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(100, 20)
        Me.label2.Text = "Linear Range"
        '
        'CB_DECODEMODE
        '
        Me.CB_DECODEMODE.Items.Add("STANDARD OMNI")
        Me.CB_DECODEMODE.Items.Add("QUICK OMNI(2D)")
        Me.CB_DECODEMODE.Items.Add("AGRESSIVE LINEAR(1D)")
        Me.CB_DECODEMODE.Location = New System.Drawing.Point(92, 24)
        Me.CB_DECODEMODE.Name = "CB_DECODEMODE"
        Me.CB_DECODEMODE.Size = New System.Drawing.Size(135, 22)
        Me.CB_DECODEMODE.TabIndex = 8
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(3, 26)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(83, 20)
        Me.label1.Text = "Decode Mode"
        '
        'label5
        '
        Me.label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label5.Location = New System.Drawing.Point(3, 2)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(132, 19)
        Me.label5.Text = "DECODE OPTION"
        '
        'FDECOPTION
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.panel1)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FDECOPTION"
        Me.Text = "DECODE OPTION"
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents NUD_MAXSEARCH As _
            System.Windows.Forms.NumericUpDown
    Private WithEvents NUD_MAXDECODE As _
            System.Windows.Forms.NumericUpDown
    Private WithEvents NUD_PRINT As _
            System.Windows.Forms.NumericUpDown
    Private WithEvents NUD_LINEAR As _
            System.Windows.Forms.NumericUpDown
    Private WithEvents CB_VIDEO As System.Windows.Forms.CheckBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents CB_DECODEMODE As System.Windows.Forms.ComboBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents label5 As System.Windows.Forms.Label
End Class
