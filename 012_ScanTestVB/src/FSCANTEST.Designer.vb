<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FSCANTEST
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
        Me.BN_SYMBOLOGY = New System.Windows.Forms.Button()
        Me.BN_SYMOPTION = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BN_SYMBOLOGY
        '
        Me.BN_SYMBOLOGY.Location = New System.Drawing.Point(40, 40)
        Me.BN_SYMBOLOGY.Name = "BN_SYMBOLOGY"
        Me.BN_SYMBOLOGY.Size = New System.Drawing.Size(160, 30)
        Me.BN_SYMBOLOGY.TabIndex = 0
        Me.BN_SYMBOLOGY.Text = "SYMBOLOGY"
        '
        'BN_SYMOPTION
        '
        Me.BN_SYMOPTION.Location = New System.Drawing.Point(40, 80)
        Me.BN_SYMOPTION.Name = "BN_SYMOPTION"
        Me.BN_SYMOPTION.Size = New System.Drawing.Size(160, 30)
        Me.BN_SYMOPTION.TabIndex = 1
        Me.BN_SYMOPTION.Text = "SYMBOLOGY OPTION"
        '
        'FSCANTEST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BN_SYMOPTION)
        Me.Controls.Add(Me.BN_SYMBOLOGY)
        Me.Menu = Me.mainMenu1
        Me.Name = "FSCANTEST"
        Me.Text = "ScanTestVB"
        Me.ResumeLayout(False)

    End Sub

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents BN_SYMBOLOGY As System.Windows.Forms.Button
    Private WithEvents BN_SYMOPTION As System.Windows.Forms.Button
End Class
