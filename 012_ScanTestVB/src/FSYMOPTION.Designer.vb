<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSYMOPTION
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BN_CLOSE = New System.Windows.Forms.Button()
        Me.BN_TELEPEN = New System.Windows.Forms.Button()
        Me.BN_MSI = New System.Windows.Forms.Button()
        Me.BN_CODABAR = New System.Windows.Forms.Button()
        Me.BN_CODE11 = New System.Windows.Forms.Button()
        Me.BN_CODE128 = New System.Windows.Forms.Button()
        Me.BN_EAN8 = New System.Windows.Forms.Button()
        Me.BN_UPCE = New System.Windows.Forms.Button()
        Me.BN_GS1 = New System.Windows.Forms.Button()
        Me.BN_KOREAPOST = New System.Windows.Forms.Button()
        Me.BN_CODE25 = New System.Windows.Forms.Button()
        Me.BN_CODE93 = New System.Windows.Forms.Button()
        Me.BN_CODE39 = New System.Windows.Forms.Button()
        Me.BN_EAN13 = New System.Windows.Forms.Button()
        Me.BN_UPCA = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BN_CLOSE
        '
        Me.BN_CLOSE.Location = New System.Drawing.Point(60, 228)
        Me.BN_CLOSE.Name = "BN_CLOSE"
        Me.BN_CLOSE.Size = New System.Drawing.Size(120, 30)
        Me.BN_CLOSE.TabIndex = 29
        Me.BN_CLOSE.Text = "CLOSE"
        '
        'BN_TELEPEN
        '
        Me.BN_TELEPEN.Location = New System.Drawing.Point(123, 199)
        Me.BN_TELEPEN.Name = "BN_TELEPEN"
        Me.BN_TELEPEN.Size = New System.Drawing.Size(100, 23)
        Me.BN_TELEPEN.TabIndex = 28
        Me.BN_TELEPEN.Text = "TELEPEN"
        '
        'BN_MSI
        '
        Me.BN_MSI.Location = New System.Drawing.Point(123, 171)
        Me.BN_MSI.Name = "BN_MSI"
        Me.BN_MSI.Size = New System.Drawing.Size(100, 23)
        Me.BN_MSI.TabIndex = 27
        Me.BN_MSI.Text = "MSI"
        '
        'BN_CODABAR
        '
        Me.BN_CODABAR.Location = New System.Drawing.Point(123, 143)
        Me.BN_CODABAR.Name = "BN_CODABAR"
        Me.BN_CODABAR.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODABAR.TabIndex = 26
        Me.BN_CODABAR.Text = "CODABAR"
        '
        'BN_CODE11
        '
        Me.BN_CODE11.Location = New System.Drawing.Point(123, 115)
        Me.BN_CODE11.Name = "BN_CODE11"
        Me.BN_CODE11.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODE11.TabIndex = 25
        Me.BN_CODE11.Text = "CODE11"
        '
        'BN_CODE128
        '
        Me.BN_CODE128.Location = New System.Drawing.Point(123, 87)
        Me.BN_CODE128.Name = "BN_CODE128"
        Me.BN_CODE128.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODE128.TabIndex = 24
        Me.BN_CODE128.Text = "CODE128"
        '
        'BN_EAN8
        '
        Me.BN_EAN8.Location = New System.Drawing.Point(123, 60)
        Me.BN_EAN8.Name = "BN_EAN8"
        Me.BN_EAN8.Size = New System.Drawing.Size(100, 23)
        Me.BN_EAN8.TabIndex = 23
        Me.BN_EAN8.Text = "EAN-8"
        '
        'BN_UPCE
        '
        Me.BN_UPCE.Location = New System.Drawing.Point(123, 32)
        Me.BN_UPCE.Name = "BN_UPCE"
        Me.BN_UPCE.Size = New System.Drawing.Size(100, 23)
        Me.BN_UPCE.TabIndex = 22
        Me.BN_UPCE.Text = "UPC-E"
        '
        'BN_GS1
        '
        Me.BN_GS1.Location = New System.Drawing.Point(17, 199)
        Me.BN_GS1.Name = "BN_GS1"
        Me.BN_GS1.Size = New System.Drawing.Size(100, 23)
        Me.BN_GS1.TabIndex = 21
        Me.BN_GS1.Text = "GS1"
        '
        'BN_KOREAPOST
        '
        Me.BN_KOREAPOST.Location = New System.Drawing.Point(17, 171)
        Me.BN_KOREAPOST.Name = "BN_KOREAPOST"
        Me.BN_KOREAPOST.Size = New System.Drawing.Size(100, 23)
        Me.BN_KOREAPOST.TabIndex = 20
        Me.BN_KOREAPOST.Text = "KOREA POST"
        '
        'BN_CODE25
        '
        Me.BN_CODE25.Location = New System.Drawing.Point(17, 143)
        Me.BN_CODE25.Name = "BN_CODE25"
        Me.BN_CODE25.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODE25.TabIndex = 19
        Me.BN_CODE25.Text = "CODE25"
        '
        'BN_CODE93
        '
        Me.BN_CODE93.Location = New System.Drawing.Point(17, 115)
        Me.BN_CODE93.Name = "BN_CODE93"
        Me.BN_CODE93.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODE93.TabIndex = 18
        Me.BN_CODE93.Text = "CODE93"
        '
        'BN_CODE39
        '
        Me.BN_CODE39.Location = New System.Drawing.Point(17, 87)
        Me.BN_CODE39.Name = "BN_CODE39"
        Me.BN_CODE39.Size = New System.Drawing.Size(100, 23)
        Me.BN_CODE39.TabIndex = 17
        Me.BN_CODE39.Text = "CODE39"
        '
        'BN_EAN13
        '
        Me.BN_EAN13.Location = New System.Drawing.Point(17, 60)
        Me.BN_EAN13.Name = "BN_EAN13"
        Me.BN_EAN13.Size = New System.Drawing.Size(100, 23)
        Me.BN_EAN13.TabIndex = 16
        Me.BN_EAN13.Text = "EAN-13"
        '
        'BN_UPCA
        '
        Me.BN_UPCA.Location = New System.Drawing.Point(17, 32)
        Me.BN_UPCA.Name = "BN_UPCA"
        Me.BN_UPCA.Size = New System.Drawing.Size(100, 23)
        Me.BN_UPCA.TabIndex = 15
        Me.BN_UPCA.Text = "UPC-A"
        '
        'FSYMOPTION
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BN_CLOSE)
        Me.Controls.Add(Me.BN_TELEPEN)
        Me.Controls.Add(Me.BN_MSI)
        Me.Controls.Add(Me.BN_CODABAR)
        Me.Controls.Add(Me.BN_CODE11)
        Me.Controls.Add(Me.BN_CODE128)
        Me.Controls.Add(Me.BN_EAN8)
        Me.Controls.Add(Me.BN_UPCE)
        Me.Controls.Add(Me.BN_GS1)
        Me.Controls.Add(Me.BN_KOREAPOST)
        Me.Controls.Add(Me.BN_CODE25)
        Me.Controls.Add(Me.BN_CODE93)
        Me.Controls.Add(Me.BN_CODE39)
        Me.Controls.Add(Me.BN_EAN13)
        Me.Controls.Add(Me.BN_UPCA)
        Me.Menu = Me.mainMenu1
        Me.Name = "FSYMOPTION"
        Me.Text = "SYMBOLOGY OPTION"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents BN_CLOSE As System.Windows.Forms.Button
    Private WithEvents BN_TELEPEN As System.Windows.Forms.Button
    Private WithEvents BN_MSI As System.Windows.Forms.Button
    Private WithEvents BN_CODABAR As System.Windows.Forms.Button
    Private WithEvents BN_CODE11 As System.Windows.Forms.Button
    Private WithEvents BN_CODE128 As System.Windows.Forms.Button
    Private WithEvents BN_EAN8 As System.Windows.Forms.Button
    Private WithEvents BN_UPCE As System.Windows.Forms.Button
    Private WithEvents BN_GS1 As System.Windows.Forms.Button
    Private WithEvents BN_KOREAPOST As System.Windows.Forms.Button
    Private WithEvents BN_CODE25 As System.Windows.Forms.Button
    Private WithEvents BN_CODE93 As System.Windows.Forms.Button
    Private WithEvents BN_CODE39 As System.Windows.Forms.Button
    Private WithEvents BN_EAN13 As System.Windows.Forms.Button
    Private WithEvents BN_UPCA As System.Windows.Forms.Button
End Class
