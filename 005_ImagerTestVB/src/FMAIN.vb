''' <summary>
''' Launcher form for the imager test program. Each button click builds a new instance of one dialog
''' (camera test, IQ test, decode options or centering) and shows it modally. The click handler, and
''' so this form, waits until that dialog closes, and the next click starts from a fresh dialog.
''' </summary>
Public Class FMAIN

    '---------------------------------------->
    Private Sub BN_CAMTEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CAMTEST.Click
        Dim dlg As New FCAMTEST
        dlg.ShowDialog()
    End Sub

    '---------------------------------------->
    Private Sub BN_IQTEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_IQTEST.Click
        Dim dlg As New FIQTEST
        dlg.ShowDialog()
    End Sub

    '---------------------------------------->
    Private Sub BN_DECOPTION_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_DECOPTION.Click
        Dim dlg As New FDECOPTION
        dlg.ShowDialog()
    End Sub

    '---------------------------------------->
    Private Sub BN_CENTERING_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CENTERING.Click
        Dim dlg As New FCENTERING
        dlg.ShowDialog()
    End Sub

End Class
