<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIQTEST
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents BN_CLOSE As System.Windows.Forms.Button
    Private WithEvents BN_IQSTOP As System.Windows.Forms.Button
    Private WithEvents BN_IQOPTION As System.Windows.Forms.Button
    Private WithEvents BN_IQSTART As System.Windows.Forms.Button
    Private WithEvents TB_IQDATA As System.Windows.Forms.TextBox
    Friend WithEvents PIC_IQ_IMAGE As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.BN_CLOSE = New System.Windows.Forms.Button
        Me.BN_IQSTOP = New System.Windows.Forms.Button
        Me.BN_IQOPTION = New System.Windows.Forms.Button
        Me.BN_IQSTART = New System.Windows.Forms.Button
        Me.TB_IQDATA = New System.Windows.Forms.TextBox
        Me.PIC_IQ_IMAGE = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'BN_CLOSE
        '
        Me.BN_CLOSE.Location = New System.Drawing.Point(121, 238)
        Me.BN_CLOSE.Name = "BN_CLOSE"
        Me.BN_CLOSE.Size = New System.Drawing.Size(116, 25)
        Me.BN_CLOSE.TabIndex = 11
        Me.BN_CLOSE.Text = "CLOSE"
        '
        'BN_IQSTOP
        '
        Me.BN_IQSTOP.Location = New System.Drawing.Point(121, 209)
        Me.BN_IQSTOP.Name = "BN_IQSTOP"
        Me.BN_IQSTOP.Size = New System.Drawing.Size(116, 25)
        Me.BN_IQSTOP.TabIndex = 10
        Me.BN_IQSTOP.Text = "IQ STOP"
        '
        'BN_IQOPTION
        '
        Me.BN_IQOPTION.Location = New System.Drawing.Point(3, 238)
        Me.BN_IQOPTION.Name = "BN_IQOPTION"
        Me.BN_IQOPTION.Size = New System.Drawing.Size(116, 25)
        Me.BN_IQOPTION.TabIndex = 9
        Me.BN_IQOPTION.Text = "IQ OPTION"
        '
        'BN_IQSTART
        '
        Me.BN_IQSTART.Location = New System.Drawing.Point(3, 209)
        Me.BN_IQSTART.Name = "BN_IQSTART"
        Me.BN_IQSTART.Size = New System.Drawing.Size(116, 25)
        Me.BN_IQSTART.TabIndex = 8
        Me.BN_IQSTART.Text = "IQ START"
        '
        'TB_IQDATA
        '
        Me.TB_IQDATA.Location = New System.Drawing.Point(3, 140)
        Me.TB_IQDATA.Multiline = True
        Me.TB_IQDATA.Name = "TB_IQDATA"
        Me.TB_IQDATA.ReadOnly = True
        Me.TB_IQDATA.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TB_IQDATA.Size = New System.Drawing.Size(234, 65)
        Me.TB_IQDATA.TabIndex = 7
        '
        'PIC_IQ_IMAGE
        '
        Me.PIC_IQ_IMAGE.Location = New System.Drawing.Point(3, 27)
        Me.PIC_IQ_IMAGE.Name = "PIC_IQ_IMAGE"
        Me.PIC_IQ_IMAGE.Size = New System.Drawing.Size(234, 107)
        '
        'FIQTEST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.PIC_IQ_IMAGE)
        Me.Controls.Add(Me.BN_CLOSE)
        Me.Controls.Add(Me.BN_IQSTOP)
        Me.Controls.Add(Me.BN_IQOPTION)
        Me.Controls.Add(Me.BN_IQSTART)
        Me.Controls.Add(Me.TB_IQDATA)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FIQTEST"
        Me.Text = "IQ IMAGING TEST"
        Me.ResumeLayout(False)

    End Sub

End Class
