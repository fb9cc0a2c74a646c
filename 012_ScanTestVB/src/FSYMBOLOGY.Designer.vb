Imports System
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FSYMBOLOGY
    Inherits System.Windows.Forms.Form
    ''' 
    ''' Design code
    ''' 
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As MainMenu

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
        Me.BN_OK = New System.Windows.Forms.Button
        Me.BN_DEFAULT = New System.Windows.Forms.Button
        Me.BN_ALL = New System.Windows.Forms.Button
        Me.CB_TELEPEN = New System.Windows.Forms.CheckBox
        Me.CB_MSI = New System.Windows.Forms.CheckBox
        Me.CB_CODABAR = New System.Windows.Forms.CheckBox
        Me.CB_CODE11 = New System.Windows.Forms.CheckBox
        Me.CB_CODE128 = New System.Windows.Forms.CheckBox
        Me.CB_EAN8 = New System.Windows.Forms.CheckBox
        Me.CB_UPCE = New System.Windows.Forms.CheckBox
        Me.CB_GS1 = New System.Windows.Forms.CheckBox
        Me.CB_KOREAPOST = New System.Windows.Forms.CheckBox
        Me.CB_CODE25 = New System.Windows.Forms.CheckBox
        Me.CB_CODE93 = New System.Windows.Forms.CheckBox
        Me.CB_CODE39 = New System.Windows.Forms.CheckBox
        Me.CB_EAN13 = New System.Windows.Forms.CheckBox
        Me.CB_UPCA = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'BN_CLOSE
        '
        Me.BN_CLOSE.Location = New System.Drawing.Point(125, 237)
        Me.BN_CLOSE.Name = "BN_CLOSE"
        Me.BN_CLOSE.Size = New System.Drawing.Size(100, 25)
        Me.BN_CLOSE.TabIndex = 35
        Me.BN_CLOSE.Text = "CLOSE"
        '
        'BN_OK
        '
        Me.BN_OK.Location = New System.Drawing.Point(16, 237)
        Me.BN_OK.Name = "BN_OK"
        Me.BN_OK.Size = New System.Drawing.Size(100, 25)
        Me.BN_OK.TabIndex = 34
        Me.BN_OK.Text = "OK"
        '
        'BN_DEFAULT
        '
        Me.BN_DEFAULT.Location = New System.Drawing.Point(125, 206)
        Me.BN_DEFAULT.Name = "BN_DEFAULT"
        Me.BN_DEFAULT.Size = New System.Drawing.Size(100, 25)
        Me.BN_DEFAULT.TabIndex = 33
        Me.BN_DEFAULT.Text = "DEFAULT"
        '
        'BN_ALL
        '
        Me.BN_ALL.Location = New System.Drawing.Point(16, 206)
        Me.BN_ALL.Name = "BN_ALL"
        Me.BN_ALL.Size = New System.Drawing.Size(100, 25)
        Me.BN_ALL.TabIndex = 32
        Me.BN_ALL.Text = "ALL"
        '
        'CB_TELEPEN
        '
        Me.CB_TELEPEN.Location = New System.Drawing.Point(125, 173)
        Me.CB_TELEPEN.Name = "CB_TELEPEN"
        Me.CB_TELEPEN.Size = New System.Drawing.Size(100, 20)
        Me.CB_TELEPEN.TabIndex = 31
        Me.CB_TELEPEN.Text = "TELEPEN"
        '
        'CB_MSI
        '
        Me.CB_MSI.Location = New System.Drawing.Point(125, 150)
        Me.CB_MSI.Name = "CB_MSI"
        Me.CB_MSI.Size = New System.Drawing.Size(100, 20)
        Me.CB_MSI.TabIndex = 30
        Me.CB_MSI.Text = "MSI"
        '
        'CB_CODABAR
        '
        Me.CB_CODABAR.Location = New System.Drawing.Point(125, 127)
        Me.CB_CODABAR.Name = "CB_CODABAR"
        Me.CB_CODABAR.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODABAR.TabIndex = 29
        Me.CB_CODABAR.Text = "CODABAR"
        '
        'CB_CODE11
        '
        Me.CB_CODE11.Location = New System.Drawing.Point(125, 104)
        Me.CB_CODE11.Name = "CB_CODE11"
        Me.CB_CODE11.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODE11.TabIndex = 28
        Me.CB_CODE11.Text = "CODE11"
        '
        'CB_CODE128
        '
        Me.CB_CODE128.Location = New System.Drawing.Point(125, 81)
        Me.CB_CODE128.Name = "CB_CODE128"
        Me.CB_CODE128.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODE128.TabIndex = 27
        Me.CB_CODE128.Text = "CODE128"
        '
        'CB_EAN8
        '
        Me.CB_EAN8.Location = New System.Drawing.Point(125, 58)
        Me.CB_EAN8.Name = "CB_EAN8"
        Me.CB_EAN8.Size = New System.Drawing.Size(100, 20)
        Me.CB_EAN8.TabIndex = 26
        Me.CB_EAN8.Text = "EAN-8"
        '
        'CB_UPCE
        '
        Me.CB_UPCE.Location = New System.Drawing.Point(125, 35)
        Me.CB_UPCE.Name = "CB_UPCE"
        Me.CB_UPCE.Size = New System.Drawing.Size(100, 20)
        Me.CB_UPCE.TabIndex = 25
        Me.CB_UPCE.Text = "UPC-E"
        '
        'CB_GS1
        '
        Me.CB_GS1.Location = New System.Drawing.Point(16, 173)
        Me.CB_GS1.Name = "CB_GS1"
        Me.CB_GS1.Size = New System.Drawing.Size(100, 20)
        Me.CB_GS1.TabIndex = 24
        Me.CB_GS1.Text = "GS1"
        '
        'CB_KOREAPOST
        '
        Me.CB_KOREAPOST.Location = New System.Drawing.Point(16, 150)
        Me.CB_KOREAPOST.Name = "CB_KOREAPOST"
        Me.CB_KOREAPOST.Size = New System.Drawing.Size(100, 20)
        Me.CB_KOREAPOST.TabIndex = 23
        Me.CB_KOREAPOST.Text = "KOREA POST"
        '
        'CB_CODE25
        '
        Me.CB_CODE25.Location = New System.Drawing.Point(16, 127)
        Me.CB_CODE25.Name = "CB_CODE25"
        Me.CB_CODE25.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODE25.TabIndex = 22
        Me.CB_CODE25.Text = "CODE25"
        '
        'CB_CODE93
        '
        Me.CB_CODE93.Location = New System.Drawing.Point(16, 104)
        Me.CB_CODE93.Name = "CB_CODE93"
        Me.CB_CODE93.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODE93.TabIndex = 21
        Me.CB_CODE93.Text = "CODE93"
        '
        'CB_CODE39
        '
        Me.CB_CODE39.Location = New System.Drawing.Point(16, 81)
        Me.CB_CODE39.Name = "CB_CODE39"
        Me.CB_CODE39.Size = New System.Drawing.Size(100, 20)
        Me.CB_CODE39.TabIndex = 20
        Me.CB_CODE39.Text = "CODE39"
        '
        'CB_EAN13
        '
        Me.CB_EAN13.Location = New System.Drawing.Point(16, 58)
        Me.CB_EAN13.Name = "CB_EAN13"
        Me.CB_EAN13.Size = New System.Drawing.Size(100, 20)
        Me.CB_EAN13.TabIndex = 19
        Me.CB_EAN13.Text = "EAN-13"
        '
        'CB_UPCA
        '
        Me.CB_UPCA.Location = New System.Drawing.Point(16, 35)
        Me.CB_UPCA.Name = "CB_UPCA"
        Me.CB_UPCA.Size = New System.Drawing.Size(100, 20)
        Me.CB_UPCA.TabIndex = 18
        Me.CB_UPCA.Text = "UPC-A"
        '
        'FSYMBOLOGY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BN_CLOSE)
        Me.Controls.Add(Me.BN_OK)
        Me.Controls.Add(Me.BN_DEFAULT)
        Me.Controls.Add(Me.BN_ALL)
        Me.Controls.Add(Me.CB_TELEPEN)
        Me.Controls.Add(Me.CB_MSI)
        Me.Controls.Add(Me.CB_CODABAR)
        Me.Controls.Add(Me.CB_CODE11)
        Me.Controls.Add(Me.CB_CODE128)
        Me.Controls.Add(Me.CB_EAN8)
        Me.Controls.Add(Me.CB_UPCE)
        Me.Controls.Add(Me.CB_GS1)
        Me.Controls.Add(Me.CB_KOREAPOST)
        Me.Controls.Add(Me.CB_CODE25)
        Me.Controls.Add(Me.CB_CODE93)
        Me.Controls.Add(Me.CB_CODE39)
        Me.Controls.Add(Me.CB_EAN13)
        Me.Controls.Add(Me.CB_UPCA)
        Me.Menu = Me.mainMenu1
        Me.Name = "FSYMBOLOGY"
        Me.Text = "SYMBOLOGY"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents BN_CLOSE As System.Windows.Forms.Button
    Private WithEvents BN_OK As System.Windows.Forms.Button
    Private WithEvents BN_DEFAULT As System.Windows.Forms.Button
    Private WithEvents BN_ALL As System.Windows.Forms.Button
    Private WithEvents CB_TELEPEN As System.Windows.Forms.CheckBox
    Private WithEvents CB_MSI As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODABAR As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE11 As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE128 As System.Windows.Forms.CheckBox
    Private WithEvents CB_EAN8 As System.Windows.Forms.CheckBox
    Private WithEvents CB_UPCE As System.Windows.Forms.CheckBox
    Private WithEvents CB_GS1 As System.Windows.Forms.CheckBox
    Private WithEvents CB_KOREAPOST As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE25 As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE93 As System.Windows.Forms.CheckBox
    Private WithEvents CB_CODE39 As System.Windows.Forms.CheckBox
    Private WithEvents CB_EAN13 As System.Windows.Forms.CheckBox
    Private WithEvents CB_UPCA As System.Windows.Forms.CheckBox
End Class
