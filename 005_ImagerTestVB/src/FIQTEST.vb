' A window that starts and stops imaging on its own Imager and shows the text each data event
' delivers. Load subscribes OnIQImaging to ImagerDataEvent, and the start and stop buttons drive
' imaging. Closing the window and opening the options dialog both stop imaging first, and imaging
' does not restart after the dialog closes.
Imports System
Imports System.Windows.Forms

Imports ImagerNet


Public Class FIQTEST

    Private m_Imager As New Imager

    '--------------------------------------==>
    Private Sub FIQTEST_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AddHandler m_Imager.ImagerDataEvent, AddressOf OnIQImaging
    End Sub

    '--------------------------------------==>
    Public Sub OnIQImaging(ByVal sender As Object, ByVal e As ImagerDataArgs)
        ' Empty scan data is ignored, so the box keeps the last non-empty result.
        If Not (e.ScanData = "") Then
            Me.TB_IQDATA.Text = e.ScanData
        End If
    End Sub

    '---------------------------------------->
    Private Sub FIQTEST_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        m_Imager.IQImagingStop()
    End Sub

    '---------------------------------------->
    Private Sub BN_IQSTART_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_IQSTART.Click
        m_Imager.IQImagingStart()
    End Sub

    '---------------------------------------->
    Private Sub BN_IQSTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_IQSTOP.Click
        m_Imager.IQImagingStop()
    End Sub

    '---------------------------------------->
    Private Sub BN_IQOPTION_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_IQOPTION.Click
        Dim dlg As FIQOPTION
        ' Imaging stops before the options dialog opens, and the user must press start again
        ' afterwards.
        m_Imager.IQImagingStop()
        dlg = New FIQOPTION
        dlg.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here.
        dlg.Dispose()
    End Sub

    '---------------------------------------->
    Private Sub BN_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CLOSE.Click
        DialogResult = DialogResult.OK
    End Sub

End Class
