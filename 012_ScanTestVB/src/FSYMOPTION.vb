' Serves as a menu form whose buttons each open one child settings form modally. On load it
' creates a scanner object, reads the engine type, and disables the Korea Post and Telepen buttons
' when the engine is SE_955. Each click handler creates its child form, shows it with ShowDialog,
' and disposes it once the dialog returns. Close reports OK to whoever opened this form.
Public Partial Class FSYMOPTION
    Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Created in the Load handler and read only once, to get the engine type; no other handler here
   ''' uses it.
   ''' </summary>
   Private m_Scanner As ScannerNet.Scanner
   Private m_EngineType As ScannerNet.SCAN_ENGINE_TYPE

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs before the form is first shown, so any disabled buttons are already grey when the user
    ''' sees the menu.
    ''' </summary>
    Private Sub FSYMOPTION_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_Scanner = New ScannerNet.Scanner()
        m_EngineType = m_Scanner.GetEngineType()
        ' Only SE_955 disables anything; every other engine type leaves all buttons enabled. A
        ' disabled button raises no Click, so the FKOREAPOST and FTELEPEN handlers cannot run on
        ' that engine.
        If (ScannerNet.SCAN_ENGINE_TYPE.SE_955 = m_EngineType) Then
            BN_KOREAPOST.Enabled = False
            BN_TELEPEN.Enabled = False
        End If

    End Sub

    Private Sub BN_UPCA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BN_UPCA.Click

        ' ShowDialog blocks until the child closes, so at most one child form is open at a time.
        ' Its result is ignored, and Using disposes the child afterwards.
        Using form As New FUPCA()
            form.ShowDialog()
        End Using

    End Sub
    Private Sub BN_UPCE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_UPCE.Click

        Using form As New FUPCE()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_EAN13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_EAN13.Click

        Using form As New FEAN13()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_EAN8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_EAN8.Click

        Using form As New FEAN8()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODE39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODE39.Click

        Using form As New FCODE39()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODE128_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODE128.Click


        Using form As New FCODE128()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODE93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODE93.Click


        Using form As New FCODE93()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODE11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODE11.Click

        Using form As New FCODE11()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODE25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODE25.Click

        Using form As New FCODE25()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CODABAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CODABAR.Click

        Using form As New FCODABAR()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_KOREAPOST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_KOREAPOST.Click

        Using form As New FKOREAPOST()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_MSI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_MSI.Click

        Using form As New FMSI()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_GS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_GS1.Click


        Using form As New FGS1()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_TELEPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_TELEPEN.Click

        Using form As New FTELEPEN()
            form.ShowDialog()
        End Using

    End Sub

    Private Sub BN_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CLOSE.Click

        ' When this form was opened with ShowDialog, setting DialogResult hides it and returns OK
        ' to the caller. The caller still has to dispose this form.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
