<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIQOPTION
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu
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
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents RD_CODE39 As System.Windows.Forms.RadioButton
    Private WithEvents RD_AZTEC As System.Windows.Forms.RadioButton
    Private WithEvents label2 As System.Windows.Forms.Label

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
        Me.BN_CANCEL = New System.Windows.Forms.Button
        Me.BN_OK = New System.Windows.Forms.Button
        Me.panel1 = New System.Windows.Forms.Panel
        Me.label8 = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.TB_SAVEFORMAT = New System.Windows.Forms.TextBox
        Me.TB_FILENAME = New System.Windows.Forms.TextBox
        Me.CB_SAVEMODE = New System.Windows.Forms.ComboBox
        Me.TB_SAVEFOLDER = New System.Windows.Forms.TextBox
        Me.label5 = New System.Windows.Forms.Label
        Me.panel2 = New System.Windows.Forms.Panel
        Me.RD_CODE39 = New System.Windows.Forms.RadioButton
        Me.RD_AZTEC = New System.Windows.Forms.RadioButton
        Me.label2 = New System.Windows.Forms.Label
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BN_CANCEL
        '
        Me.BN_CANCEL.Location = New System.Drawing.Point(122, 238)
        Me.BN_CANCEL.Name = "BN_CANCEL"
        Me.BN_CANCEL.Size = New System.Drawing.Size(115, 25)
        Me.BN_CANCEL.TabIndex = 15
        Me.BN_CANCEL.Text = "CANCEL"
        '
        'BN_OK
        '
        Me.BN_OK.Location = New System.Drawing.Point(3, 238)
        Me.BN_OK.Name = "BN_OK"
        Me.BN_OK.Size = New System.Drawing.Size(115, 25)
        Me.BN_OK.TabIndex = 14
        Me.BN_OK.Text = "OK"
        '
        'panel1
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
        Me.panel1.Location = New System.Drawing.Point(3, 59)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(234, 96)
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(8, 70)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(72, 20)
        Me.label8.Text = "File Name"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 46)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(76, 20)
        Me.label7.Text = "Save Mode"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 21)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 20)
        Me.label6.Text = "Save Folder"
        '
        'TB_SAVEFORMAT
        '
        Me.TB_SAVEFORMAT.Location = New System.Drawing.Point(184, 69)
        Me.TB_SAVEFORMAT.Name = "TB_SAVEFORMAT"
        Me.TB_SAVEFORMAT.Size = New System.Drawing.Size(38, 21)
        Me.TB_SAVEFORMAT.TabIndex = 5
        '
        'TB_FILENAME
        '
        Me.TB_FILENAME.Location = New System.Drawing.Point(86, 69)
        Me.TB_FILENAME.Name = "TB_FILENAME"
        Me.TB_FILENAME.Size = New System.Drawing.Size(92, 21)
        Me.TB_FILENAME.TabIndex = 4
        '
        'CB_SAVEMODE
        '
        Me.CB_SAVEMODE.Items.Add("DATE MODE")
        Me.CB_SAVEMODE.Items.Add("CUSTOM WITH NUM MODE")
        Me.CB_SAVEMODE.Items.Add("CUSTOM MODE")
        Me.CB_SAVEMODE.Location = New System.Drawing.Point(86, 44)
        Me.CB_SAVEMODE.Name = "CB_SAVEMODE"
        Me.CB_SAVEMODE.Size = New System.Drawing.Size(136, 22)
        Me.CB_SAVEMODE.TabIndex = 3
        '
        'TB_SAVEFOLDER
        '
        Me.TB_SAVEFOLDER.Location = New System.Drawing.Point(86, 20)
        Me.TB_SAVEFOLDER.Name = "TB_SAVEFOLDER"
        Me.TB_SAVEFOLDER.Size = New System.Drawing.Size(136, 21)
        Me.TB_SAVEFOLDER.TabIndex = 2
        '
        'label5
        '
        Me.label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label5.Location = New System.Drawing.Point(3, 2)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(100, 19)
        Me.label5.Text = "SAVE OPTION"
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.Control
        Me.panel2.Controls.Add(Me.RD_CODE39)
        Me.panel2.Controls.Add(Me.RD_AZTEC)
        Me.panel2.Controls.Add(Me.label2)
        Me.panel2.Location = New System.Drawing.Point(3, 22)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(234, 29)
        '
        'RD_CODE39
        '
        Me.RD_CODE39.Location = New System.Drawing.Point(158, 4)
        Me.RD_CODE39.Name = "RD_CODE39"
        Me.RD_CODE39.Size = New System.Drawing.Size(73, 20)
        Me.RD_CODE39.TabIndex = 2
        Me.RD_CODE39.Text = "CODE39"
        '
        'RD_AZTEC
        '
        Me.RD_AZTEC.Location = New System.Drawing.Point(86, 4)
        Me.RD_AZTEC.Name = "RD_AZTEC"
        Me.RD_AZTEC.Size = New System.Drawing.Size(62, 20)
        Me.RD_AZTEC.TabIndex = 1
        Me.RD_AZTEC.Text = "AZTEC"
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label2.Location = New System.Drawing.Point(3, 6)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(61, 20)
        Me.label2.Text = "IQ TYPE"
        '
        'FIQOPTION
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BN_CANCEL)
        Me.Controls.Add(Me.BN_OK)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.panel2)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FIQOPTION"
        Me.Text = "IQ IMAGING OPTION"
        Me.panel1.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
