<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FCAMTEST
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
    Private WithEvents BN_CLOSE As System.Windows.Forms.Button
    Private WithEvents BN_CAMOPTION As System.Windows.Forms.Button
    Private WithEvents BN_CAPTURE As System.Windows.Forms.Button
    Private WithEvents BN_PRESTOP As System.Windows.Forms.Button
    Private WithEvents BN_PRESTART As System.Windows.Forms.Button
    Friend WithEvents PIC_IMAGE As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BN_CLOSE = New System.Windows.Forms.Button()
        Me.BN_CAMOPTION = New System.Windows.Forms.Button()
        Me.BN_CAPTURE = New System.Windows.Forms.Button()
        Me.BN_PRESTOP = New System.Windows.Forms.Button()
        Me.BN_PRESTART = New System.Windows.Forms.Button()
        Me.PIC_IMAGE = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'BN_CLOSE
        '
        Me.BN_CLOSE.Location = New System.Drawing.Point(3, 243)
        Me.BN_CLOSE.Name = "BN_CLOSE"
        Me.BN_CLOSE.Size = New System.Drawing.Size(234, 22)
        Me.BN_CLOSE.TabIndex = 12
        Me.BN_CLOSE.Text = "CLOSE"
        '
        'BN_CAMOPTION
        '
        Me.BN_CAMOPTION.Location = New System.Drawing.Point(124, 217)
        Me.BN_CAMOPTION.Name = "BN_CAMOPTION"
        Me.BN_CAMOPTION.Size = New System.Drawing.Size(113, 22)
        Me.BN_CAMOPTION.TabIndex = 11
        Me.BN_CAMOPTION.Text = "CAM OPTION"
        '
        'BN_CAPTURE
        '
        Me.BN_CAPTURE.Location = New System.Drawing.Point(3, 217)
        Me.BN_CAPTURE.Name = "BN_CAPTURE"
        Me.BN_CAPTURE.Size = New System.Drawing.Size(113, 22)
        Me.BN_CAPTURE.TabIndex = 10
        Me.BN_CAPTURE.Text = "CAPTURE"
        '
        'BN_PRESTOP
        '
        Me.BN_PRESTOP.Location = New System.Drawing.Point(124, 191)
        Me.BN_PRESTOP.Name = "BN_PRESTOP"
        Me.BN_PRESTOP.Size = New System.Drawing.Size(113, 22)
        Me.BN_PRESTOP.TabIndex = 9
        Me.BN_PRESTOP.Text = "PREVIEW STOP"
        '
        'BN_PRESTART
        '
        Me.BN_PRESTART.Location = New System.Drawing.Point(3, 191)
        Me.BN_PRESTART.Name = "BN_PRESTART"
        Me.BN_PRESTART.Size = New System.Drawing.Size(113, 22)
        Me.BN_PRESTART.TabIndex = 8
        Me.BN_PRESTART.Text = "PREVIEW START"
        '
        'PIC_IMAGE
        '
        Me.PIC_IMAGE.Location = New System.Drawing.Point(3, 25)
        Me.PIC_IMAGE.Name = "PIC_IMAGE"
        Me.PIC_IMAGE.Size = New System.Drawing.Size(234, 160)
        '
        'FCAMTEST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.PIC_IMAGE)
        Me.Controls.Add(Me.BN_CLOSE)
        Me.Controls.Add(Me.BN_CAMOPTION)
        Me.Controls.Add(Me.BN_CAPTURE)
        Me.Controls.Add(Me.BN_PRESTOP)
        Me.Controls.Add(Me.BN_PRESTART)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FCAMTEST"
        Me.Text = "CAM TEST"
        Me.ResumeLayout(False)

    End Sub

End Class
