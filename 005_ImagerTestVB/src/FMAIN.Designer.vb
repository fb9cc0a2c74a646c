<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMAIN
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private WithEvents BN_CAMTEST As System.Windows.Forms.Button
    Private WithEvents BN_IQTEST As System.Windows.Forms.Button
    Private WithEvents BN_DECOPTION As System.Windows.Forms.Button
    Private WithEvents BN_CENTERING As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BN_CAMTEST = New System.Windows.Forms.Button
        Me.BN_IQTEST = New System.Windows.Forms.Button
        Me.BN_DECOPTION = New System.Windows.Forms.Button
        Me.BN_CENTERING = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BN_CAMTEST
        '
        Me.BN_CAMTEST.Location = New System.Drawing.Point(3, 3)
        Me.BN_CAMTEST.Name = "BN_CAMTEST"
        Me.BN_CAMTEST.Size = New System.Drawing.Size(234, 25)
        Me.BN_CAMTEST.TabIndex = 0
        Me.BN_CAMTEST.Text = "CAM TEST"
        '
        'BN_IQTEST
        '
        Me.BN_IQTEST.Location = New System.Drawing.Point(3, 34)
        Me.BN_IQTEST.Name = "BN_IQTEST"
        Me.BN_IQTEST.Size = New System.Drawing.Size(234, 25)
        Me.BN_IQTEST.TabIndex = 1
        Me.BN_IQTEST.Text = "IQ IMAGING TEST"
        '
        'BN_DECOPTION
        '
        Me.BN_DECOPTION.Location = New System.Drawing.Point(3, 65)
        Me.BN_DECOPTION.Name = "BN_DECOPTION"
        Me.BN_DECOPTION.Size = New System.Drawing.Size(234, 25)
        Me.BN_DECOPTION.TabIndex = 2
        Me.BN_DECOPTION.Text = "DECODE OPTION"
        '
        'BN_CENTERING
        '
        Me.BN_CENTERING.Location = New System.Drawing.Point(3, 96)
        Me.BN_CENTERING.Name = "BN_CENTERING"
        Me.BN_CENTERING.Size = New System.Drawing.Size(234, 25)
        Me.BN_CENTERING.TabIndex = 3
        Me.BN_CENTERING.Text = "CENTERING"
        '
        'FMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BN_CENTERING)
        Me.Controls.Add(Me.BN_DECOPTION)
        Me.Controls.Add(Me.BN_IQTEST)
        Me.Controls.Add(Me.BN_CAMTEST)
        Me.MinimizeBox = False
        Me.Name = "FMAIN"
        Me.Text = "IMAGER TEST"
        Me.ResumeLayout(False)

    End Sub

End Class
