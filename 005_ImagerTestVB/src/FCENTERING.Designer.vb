<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FCENTERING
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을
    'Dispose합니다.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Designer에 필요함
    Private components As System.ComponentModel.IContainer

    'Windows Form Designer를 사용하여 수정할 수 있습니다.  
    'code editor를 사용하여 수정하지 마십시오.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents TB_CENTERINGINFO As System.Windows.Forms.TextBox
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents NUD_BOTTOM As System.Windows.Forms.NumericUpDown
    Private WithEvents NUD_RIGHT As System.Windows.Forms.NumericUpDown
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents NUD_LEFT As System.Windows.Forms.NumericUpDown
    Private WithEvents NUD_TOP As System.Windows.Forms.NumericUpDown
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BTN_CANCEL = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.TB_CENTERINGINFO = New System.Windows.Forms.TextBox()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.NUD_BOTTOM = New System.Windows.Forms.NumericUpDown()
        Me.NUD_RIGHT = New System.Windows.Forms.NumericUpDown()
        Me.label5 = New System.Windows.Forms.Label()
        Me.NUD_LEFT = New System.Windows.Forms.NumericUpDown()
        Me.NUD_TOP = New System.Windows.Forms.NumericUpDown()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.Location = New System.Drawing.Point(122, 242)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(115, 23)
        Me.BTN_CANCEL.TabIndex = 16
        Me.BTN_CANCEL.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(3, 242)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(115, 23)
        Me.BTN_OK.TabIndex = 15
        Me.BTN_OK.Text = "OK"
        '
        'TB_CENTERINGINFO
        '
        Me.TB_CENTERINGINFO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.TB_CENTERINGINFO.Location = New System.Drawing.Point(3, 125)
        Me.TB_CENTERINGINFO.Multiline = True
        Me.TB_CENTERINGINFO.Name = "TB_CENTERINGINFO"
        Me.TB_CENTERINGINFO.ReadOnly = True
        Me.TB_CENTERINGINFO.Size = New System.Drawing.Size(234, 112)
        Me.TB_CENTERINGINFO.TabIndex = 14
        Me.TB_CENTERINGINFO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.SystemColors.Control
        Me.panel1.Controls.Add(Me.NUD_BOTTOM)
        Me.panel1.Controls.Add(Me.NUD_RIGHT)
        Me.panel1.Controls.Add(Me.label5)
        Me.panel1.Controls.Add(Me.NUD_LEFT)
        Me.panel1.Controls.Add(Me.NUD_TOP)
        Me.panel1.Controls.Add(Me.label2)
        Me.panel1.Controls.Add(Me.label4)
        Me.panel1.Controls.Add(Me.label3)
        Me.panel1.Location = New System.Drawing.Point(3, 25)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(234, 95)
        '
        'NUD_BOTTOM
        '
        Me.NUD_BOTTOM.Location = New System.Drawing.Point(105, 67)
        Me.NUD_BOTTOM.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_BOTTOM.Name = "NUD_BOTTOM"
        Me.NUD_BOTTOM.Size = New System.Drawing.Size(59, 22)
        Me.NUD_BOTTOM.TabIndex = 14
        '
        'NUD_RIGHT
        '
        Me.NUD_RIGHT.Location = New System.Drawing.Point(172, 36)
        Me.NUD_RIGHT.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_RIGHT.Name = "NUD_RIGHT"
        Me.NUD_RIGHT.Size = New System.Drawing.Size(59, 22)
        Me.NUD_RIGHT.TabIndex = 13
        '
        'label5
        '
        Me.label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label5.Location = New System.Drawing.Point(46, 71)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(53, 13)
        Me.label5.Text = "BOTTOM"
        '
        'NUD_LEFT
        '
        Me.NUD_LEFT.Location = New System.Drawing.Point(40, 36)
        Me.NUD_LEFT.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_LEFT.Name = "NUD_LEFT"
        Me.NUD_LEFT.Size = New System.Drawing.Size(59, 22)
        Me.NUD_LEFT.TabIndex = 12
        '
        'NUD_TOP
        '
        Me.NUD_TOP.Location = New System.Drawing.Point(105, 7)
        Me.NUD_TOP.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_TOP.Name = "NUD_TOP"
        Me.NUD_TOP.Size = New System.Drawing.Size(59, 22)
        Me.NUD_TOP.TabIndex = 11
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label2.Location = New System.Drawing.Point(69, 11)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(30, 17)
        Me.label2.Text = "TOP"
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label4.Location = New System.Drawing.Point(126, 40)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(47, 17)
        Me.label4.Text = "RIGHT"
        '
        'label3
        '
        Me.label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label3.Location = New System.Drawing.Point(3, 40)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(36, 16)
        Me.label3.Text = "LEFT"
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(3, 4)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(145, 20)
        Me.label1.Text = "Intersection Window"
        '
        'FCENTERING
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.TB_CENTERINGINFO)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.label1)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FCENTERING"
        Me.Text = "CENTERING"
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
