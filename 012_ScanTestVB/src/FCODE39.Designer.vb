<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCODE39
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Private mainMenu1 As System.Windows.Forms.MainMenu

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.BTN_CANCEL = New System.Windows.Forms.Button
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.panel2 = New System.Windows.Forms.Panel
        Me.TB_MAXLEN = New System.Windows.Forms.TextBox
        Me.TB_MINLEN = New System.Windows.Forms.TextBox
        Me.LB_MAX = New System.Windows.Forms.Label
        Me.LB_MIN = New System.Windows.Forms.Label
        Me.CB_XCD = New System.Windows.Forms.CheckBox
        Me.CB_CDV = New System.Windows.Forms.CheckBox
        Me.CB_ENABLE = New System.Windows.Forms.CheckBox
        Me.panel1 = New System.Windows.Forms.Panel
        Me.label1 = New System.Windows.Forms.Label
        Me.panel3 = New System.Windows.Forms.Panel
        Me.RD_FULLASCII = New System.Windows.Forms.RadioButton
        Me.RD_TRIOPTIC = New System.Windows.Forms.RadioButton
        Me.RD_PZN = New System.Windows.Forms.RadioButton
        Me.RD_CODE32 = New System.Windows.Forms.RadioButton
        Me.RD_STANDARD = New System.Windows.Forms.RadioButton
        Me.label2 = New System.Windows.Forms.Label
        Me.panel2.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.Location = New System.Drawing.Point(124, 230)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(107, 33)
        Me.BTN_CANCEL.TabIndex = 11
        Me.BTN_CANCEL.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(10, 230)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(107, 33)
        Me.BTN_OK.TabIndex = 10
        Me.BTN_OK.Text = "OK"
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.Control
        Me.panel2.Controls.Add(Me.panel3)
        Me.panel2.Controls.Add(Me.TB_MAXLEN)
        Me.panel2.Controls.Add(Me.TB_MINLEN)
        Me.panel2.Controls.Add(Me.LB_MAX)
        Me.panel2.Controls.Add(Me.LB_MIN)
        Me.panel2.Controls.Add(Me.CB_XCD)
        Me.panel2.Controls.Add(Me.CB_CDV)
        Me.panel2.Controls.Add(Me.CB_ENABLE)
        Me.panel2.Location = New System.Drawing.Point(10, 36)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(221, 188)
        '
        'TB_MAXLEN
        '
        Me.TB_MAXLEN.Location = New System.Drawing.Point(170, 155)
        Me.TB_MAXLEN.Name = "TB_MAXLEN"
        Me.TB_MAXLEN.Size = New System.Drawing.Size(48, 21)
        Me.TB_MAXLEN.TabIndex = 20
        '
        'TB_MINLEN
        '
        Me.TB_MINLEN.Location = New System.Drawing.Point(59, 155)
        Me.TB_MINLEN.Name = "TB_MINLEN"
        Me.TB_MINLEN.Size = New System.Drawing.Size(48, 21)
        Me.TB_MINLEN.TabIndex = 19
        '
        'LB_MAX
        '
        Me.LB_MAX.Location = New System.Drawing.Point(114, 156)
        Me.LB_MAX.Name = "LB_MAX"
        Me.LB_MAX.Size = New System.Drawing.Size(59, 20)
        Me.LB_MAX.Text = "Max.Len"
        '
        'LB_MIN
        '
        Me.LB_MIN.Location = New System.Drawing.Point(7, 156)
        Me.LB_MIN.Name = "LB_MIN"
        Me.LB_MIN.Size = New System.Drawing.Size(49, 20)
        Me.LB_MIN.Text = "Min.Len"
        '
        'CB_XCD
        '
        Me.CB_XCD.Location = New System.Drawing.Point(24, 41)
        Me.CB_XCD.Name = "CB_XCD"
        Me.CB_XCD.Size = New System.Drawing.Size(156, 20)
        Me.CB_XCD.TabIndex = 5
        Me.CB_XCD.Text = "Transmit Check Digit"
        '
        'CB_CDV
        '
        Me.CB_CDV.Location = New System.Drawing.Point(24, 22)
        Me.CB_CDV.Name = "CB_CDV"
        Me.CB_CDV.Size = New System.Drawing.Size(156, 20)
        Me.CB_CDV.TabIndex = 4
        Me.CB_CDV.Text = "Check Digit Verification"
        '
        'CB_ENABLE
        '
        Me.CB_ENABLE.Location = New System.Drawing.Point(24, 4)
        Me.CB_ENABLE.Name = "CB_ENABLE"
        Me.CB_ENABLE.Size = New System.Drawing.Size(100, 20)
        Me.CB_ENABLE.TabIndex = 0
        Me.CB_ENABLE.Text = "Enable"
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.SystemColors.Control
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Location = New System.Drawing.Point(74, 5)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(90, 25)
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(18, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 14)
        Me.label1.Text = "CODE39"
        '
        'panel3
        '
        Me.panel3.Controls.Add(Me.RD_FULLASCII)
        Me.panel3.Controls.Add(Me.RD_TRIOPTIC)
        Me.panel3.Controls.Add(Me.RD_PZN)
        Me.panel3.Controls.Add(Me.RD_CODE32)
        Me.panel3.Controls.Add(Me.RD_STANDARD)
        Me.panel3.Controls.Add(Me.label2)
        Me.panel3.Location = New System.Drawing.Point(9, 64)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(202, 85)
        '
        'RD_FULLASCII
        '
        Me.RD_FULLASCII.Location = New System.Drawing.Point(3, 61)
        Me.RD_FULLASCII.Name = "RD_FULLASCII"
        Me.RD_FULLASCII.Size = New System.Drawing.Size(100, 20)
        Me.RD_FULLASCII.TabIndex = 9
        Me.RD_FULLASCII.Text = "FULL ASCII"
        '
        'RD_TRIOPTIC
        '
        Me.RD_TRIOPTIC.Location = New System.Drawing.Point(104, 43)
        Me.RD_TRIOPTIC.Name = "RD_TRIOPTIC"
        Me.RD_TRIOPTIC.Size = New System.Drawing.Size(95, 20)
        Me.RD_TRIOPTIC.TabIndex = 8
        Me.RD_TRIOPTIC.Text = "TRIOPTIC"
        '
        'RD_PZN
        '
        Me.RD_PZN.Location = New System.Drawing.Point(3, 43)
        Me.RD_PZN.Name = "RD_PZN"
        Me.RD_PZN.Size = New System.Drawing.Size(95, 20)
        Me.RD_PZN.TabIndex = 7
        Me.RD_PZN.Text = "PZN"
        '
        'RD_CODE32
        '
        Me.RD_CODE32.Location = New System.Drawing.Point(104, 24)
        Me.RD_CODE32.Name = "RD_CODE32"
        Me.RD_CODE32.Size = New System.Drawing.Size(74, 20)
        Me.RD_CODE32.TabIndex = 6
        Me.RD_CODE32.Text = "CODE32"
        '
        'RD_STANDARD
        '
        Me.RD_STANDARD.Location = New System.Drawing.Point(3, 24)
        Me.RD_STANDARD.Name = "RD_STANDARD"
        Me.RD_STANDARD.Size = New System.Drawing.Size(95, 20)
        Me.RD_STANDARD.TabIndex = 5
        Me.RD_STANDARD.Text = "STANDARD"
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label2.Location = New System.Drawing.Point(25, 4)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(153, 17)
        Me.label2.Text = "Format"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FCODE39
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel1)
        Me.Menu = Me.mainMenu1
        Me.Name = "FCODE39"
        Me.Text = "CODE39"
        Me.panel2.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents TB_MAXLEN As System.Windows.Forms.TextBox
    Private WithEvents TB_MINLEN As System.Windows.Forms.TextBox
    Private WithEvents LB_MAX As System.Windows.Forms.Label
    Private WithEvents LB_MIN As System.Windows.Forms.Label
    Private WithEvents CB_XCD As System.Windows.Forms.CheckBox
    Private WithEvents CB_CDV As System.Windows.Forms.CheckBox
    Private WithEvents CB_ENABLE As System.Windows.Forms.CheckBox
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents panel3 As System.Windows.Forms.Panel
    Private WithEvents RD_FULLASCII As System.Windows.Forms.RadioButton
    Private WithEvents RD_TRIOPTIC As System.Windows.Forms.RadioButton
    Private WithEvents RD_PZN As System.Windows.Forms.RadioButton
    Private WithEvents RD_CODE32 As System.Windows.Forms.RadioButton
    Private WithEvents RD_STANDARD As System.Windows.Forms.RadioButton
    Private WithEvents label2 As System.Windows.Forms.Label
End Class
