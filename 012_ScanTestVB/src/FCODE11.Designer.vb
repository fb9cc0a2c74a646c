<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FCODE11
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
        Me.CB_XCD = New System.Windows.Forms.CheckBox()
        Me.CB_CDV = New System.Windows.Forms.CheckBox()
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
        Me.BTN_CANCEL.TabIndex = 6
        Me.BTN_CANCEL.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(10, 230)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(107, 33)
        Me.BTN_OK.TabIndex = 5
        Me.BTN_OK.Text = "OK"
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.Control
        Me.panel2.Controls.Add(Me.CB_XCD)
        Me.panel2.Controls.Add(Me.CB_CDV)
        Me.panel2.Controls.Add(Me.CB_ENABLE)
        Me.panel2.Location = New System.Drawing.Point(10, 36)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(221, 188)
        '
        'CB_XCD
        '
        Me.CB_XCD.Location = New System.Drawing.Point(24, 55)
        Me.CB_XCD.Name = "CB_XCD"
        Me.CB_XCD.Size = New System.Drawing.Size(180, 20)
        Me.CB_XCD.TabIndex = 2
        Me.CB_XCD.Text = "Transmit Check Digit"
        '
        'CB_CDV
        '
        Me.CB_CDV.Location = New System.Drawing.Point(24, 32)
        Me.CB_CDV.Name = "CB_CDV"
        Me.CB_CDV.Size = New System.Drawing.Size(180, 20)
        Me.CB_CDV.TabIndex = 1
        Me.CB_CDV.Text = "Check Digit Verification"
        '
        'CB_ENABLE
        '
        Me.CB_ENABLE.Location = New System.Drawing.Point(24, 9)
        Me.CB_ENABLE.Name = "CB_ENABLE"
        Me.CB_ENABLE.Size = New System.Drawing.Size(180, 20)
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
        Me.label1.Location = New System.Drawing.Point(20, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(50, 14)
        Me.label1.Text = "CODE11"
        '
        'FCODE11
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
        Me.Name = "FCODE11"
        Me.Text = "CODE11"
        Me.panel2.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents CB_XCD As System.Windows.Forms.CheckBox
    Private WithEvents CB_CDV As System.Windows.Forms.CheckBox
    Private WithEvents CB_ENABLE As System.Windows.Forms.CheckBox
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
