<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FCODE25
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BTN_CANCEL = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.TB_MAXLEN = New System.Windows.Forms.TextBox()
        Me.TB_MINLEN = New System.Windows.Forms.TextBox()
        Me.LB_MAX = New System.Windows.Forms.Label()
        Me.LB_MIN = New System.Windows.Forms.Label()
        Me.CB_XCD = New System.Windows.Forms.CheckBox()
        Me.CB_CDV = New System.Windows.Forms.CheckBox()
        Me.CB_CODE25_IATA = New System.Windows.Forms.CheckBox()
        Me.CB_CODE25_INDUSTRY = New System.Windows.Forms.CheckBox()
        Me.CB_CHINAPOST = New System.Windows.Forms.CheckBox()
        Me.CB_MATRIX_2OF5 = New System.Windows.Forms.CheckBox()
        Me.CB_ITF14 = New System.Windows.Forms.CheckBox()
        Me.CB_STANDARD_2OF5 = New System.Windows.Forms.CheckBox()
        Me.CB_ENABLE = New System.Windows.Forms.CheckBox()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel2.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.Location = New System.Drawing.Point(124, 230)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(107, 33)
        Me.BTN_CANCEL.TabIndex = 15
        Me.BTN_CANCEL.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(10, 230)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(107, 33)
        Me.BTN_OK.TabIndex = 14
        Me.BTN_OK.Text = "OK"
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.Control
        Me.panel2.Controls.Add(Me.TB_MAXLEN)
        Me.panel2.Controls.Add(Me.TB_MINLEN)
        Me.panel2.Controls.Add(Me.LB_MAX)
        Me.panel2.Controls.Add(Me.LB_MIN)
        Me.panel2.Controls.Add(Me.CB_XCD)
        Me.panel2.Controls.Add(Me.CB_CDV)
        Me.panel2.Controls.Add(Me.CB_CODE25_IATA)
        Me.panel2.Controls.Add(Me.CB_CODE25_INDUSTRY)
        Me.panel2.Controls.Add(Me.CB_CHINAPOST)
        Me.panel2.Controls.Add(Me.CB_MATRIX_2OF5)
        Me.panel2.Controls.Add(Me.CB_ITF14)
        Me.panel2.Controls.Add(Me.CB_STANDARD_2OF5)
        Me.panel2.Controls.Add(Me.CB_ENABLE)
        Me.panel2.Location = New System.Drawing.Point(10, 36)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(221, 188)
        '
        'TB_MAXLEN
        '
        Me.TB_MAXLEN.Location = New System.Drawing.Point(166, 161)
        Me.TB_MAXLEN.Name = "TB_MAXLEN"
        Me.TB_MAXLEN.Size = New System.Drawing.Size(48, 21)
        Me.TB_MAXLEN.TabIndex = 25
        '
        'TB_MINLEN
        '
        Me.TB_MINLEN.Location = New System.Drawing.Point(55, 161)
        Me.TB_MINLEN.Name = "TB_MINLEN"
        Me.TB_MINLEN.Size = New System.Drawing.Size(48, 21)
        Me.TB_MINLEN.TabIndex = 24
        '
        'LB_MAX
        '
        Me.LB_MAX.Location = New System.Drawing.Point(110, 162)
        Me.LB_MAX.Name = "LB_MAX"
        Me.LB_MAX.Size = New System.Drawing.Size(59, 20)
        Me.LB_MAX.Text = "Max.Len"
        '
        'LB_MIN
        '
        Me.LB_MIN.Location = New System.Drawing.Point(3, 162)
        Me.LB_MIN.Name = "LB_MIN"
        Me.LB_MIN.Size = New System.Drawing.Size(49, 20)
        Me.LB_MIN.Text = "Min.Len"
        '
        'CB_XCD
        '
        Me.CB_XCD.Location = New System.Drawing.Point(24, 139)
        Me.CB_XCD.Name = "CB_XCD"
        Me.CB_XCD.Size = New System.Drawing.Size(162, 20)
        Me.CB_XCD.TabIndex = 21
        Me.CB_XCD.Text = "Transmit Check Digit"
        '
        'CB_CDV
        '
        Me.CB_CDV.Location = New System.Drawing.Point(24, 122)
        Me.CB_CDV.Name = "CB_CDV"
        Me.CB_CDV.Size = New System.Drawing.Size(162, 20)
        Me.CB_CDV.TabIndex = 20
        Me.CB_CDV.Text = "Check Digit Verification"
        '
        'CB_CODE25_IATA
        '
        Me.CB_CODE25_IATA.Location = New System.Drawing.Point(24, 105)
        Me.CB_CODE25_IATA.Name = "CB_CODE25_IATA"
        Me.CB_CODE25_IATA.Size = New System.Drawing.Size(162, 20)
        Me.CB_CODE25_IATA.TabIndex = 19
        Me.CB_CODE25_IATA.Text = "Enable CODE25 IATA"
        '
        'CB_CODE25_INDUSTRY
        '
        Me.CB_CODE25_INDUSTRY.Location = New System.Drawing.Point(24, 88)
        Me.CB_CODE25_INDUSTRY.Name = "CB_CODE25_INDUSTRY"
        Me.CB_CODE25_INDUSTRY.Size = New System.Drawing.Size(180, 20)
        Me.CB_CODE25_INDUSTRY.TabIndex = 18
        Me.CB_CODE25_INDUSTRY.Text = "Enable CODE25 INDUSTRY"
        '
        'CB_CHINAPOST
        '
        Me.CB_CHINAPOST.Location = New System.Drawing.Point(24, 71)
        Me.CB_CHINAPOST.Name = "CB_CHINAPOST"
        Me.CB_CHINAPOST.Size = New System.Drawing.Size(162, 20)
        Me.CB_CHINAPOST.TabIndex = 17
        Me.CB_CHINAPOST.Text = "Enable CHINA POST"
        '
        'CB_MATRIX_2OF5
        '
        Me.CB_MATRIX_2OF5.Location = New System.Drawing.Point(24, 54)
        Me.CB_MATRIX_2OF5.Name = "CB_MATRIX_2OF5"
        Me.CB_MATRIX_2OF5.Size = New System.Drawing.Size(162, 20)
        Me.CB_MATRIX_2OF5.TabIndex = 16
        Me.CB_MATRIX_2OF5.Text = "Enable MATRIX 2of5"
        '
        'CB_ITF14
        '
        Me.CB_ITF14.Location = New System.Drawing.Point(24, 37)
        Me.CB_ITF14.Name = "CB_ITF14"
        Me.CB_ITF14.Size = New System.Drawing.Size(162, 20)
        Me.CB_ITF14.TabIndex = 15
        Me.CB_ITF14.Text = "Enable ITF14"
        '
        'CB_STANDARD_2OF5
        '
        Me.CB_STANDARD_2OF5.Location = New System.Drawing.Point(24, 20)
        Me.CB_STANDARD_2OF5.Name = "CB_STANDARD_2OF5"
        Me.CB_STANDARD_2OF5.Size = New System.Drawing.Size(162, 20)
        Me.CB_STANDARD_2OF5.TabIndex = 14
        Me.CB_STANDARD_2OF5.Text = "Enable STANDARD 2of5"
        '
        'CB_ENABLE
        '
        Me.CB_ENABLE.Location = New System.Drawing.Point(24, 3)
        Me.CB_ENABLE.Name = "CB_ENABLE"
        Me.CB_ENABLE.Size = New System.Drawing.Size(162, 20)
        Me.CB_ENABLE.TabIndex = 0
        Me.CB_ENABLE.Text = "Enable Interleaved 2of5"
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
        Me.label1.Size = New System.Drawing.Size(58, 14)
        Me.label1.Text = "CODE25"
        '
        'FCODE25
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
        Me.Name = "FCODE25"
        Me.Text = "CODE25"
        Me.panel2.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents TB_MAXLEN As System.Windows.Forms.TextBox
    Private WithEvents TB_MINLEN As System.Windows.Forms.TextBox
    Private WithEvents LB_MAX As System.Windows.Forms.Label
    Private WithEvents LB_MIN As System.Windows.Forms.Label
    Private WithEvents CB_XCD As System.Windows.Forms.CheckBox
    Private WithEvents CB_CDV As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE25_IATA As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE25_INDUSTRY As System.Windows.Forms.CheckBox
    Private WithEvents CB_CHINAPOST As System.Windows.Forms.CheckBox
    Private WithEvents CB_MATRIX_2OF5 As System.Windows.Forms.CheckBox
    Private WithEvents CB_ITF14 As System.Windows.Forms.CheckBox
    Private WithEvents CB_STANDARD_2OF5 As System.Windows.Forms.CheckBox
    Private WithEvents CB_ENABLE As System.Windows.Forms.CheckBox
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
