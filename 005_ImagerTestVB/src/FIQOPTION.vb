' A dialog for editing imager option settings: on open it reads the current options through its
' own Imager into m_IQParams and copies them into the controls, and on OK it copies the controls
' back into the same structure and sends it with IQSetOption. Cancel closes without sending
' anything. Save mode 0 disables the file name box.
Imports System
Imports System.Windows.Forms

Imports ImagerNet


Public Class FIQOPTION

    Private m_Imager As New Imager
    Private m_IQParams As New IQ_PARAMS

    '--------------------------------------==>
    Private Sub FIQOPTION_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_Imager.IQGetOption(m_IQParams)
        ' nIQType 0 selects the Aztec radio button, and any other value selects Code39.
        If m_IQParams.nIQType = 0 Then
            Me.RD_AZTEC.Checked = True
        Else
            Me.RD_CODE39.Checked = True
        End If
        Me.TB_SAVEFOLDER.Text = m_IQParams.szSaveFolder
        ' nSaveMode is used directly as the combo index, so a value outside the item range makes
        ' this assignment throw.
        Me.CB_SAVEMODE.SelectedIndex = m_IQParams.nSaveMode
        Me.TB_FILENAME.Text = m_IQParams.szFileName
        ' The save format is fixed as a disabled ".BMP" display and is never written back in
        ' BN_OK_Click.
        Me.TB_SAVEFORMAT.Text = ".BMP"
        Me.TB_SAVEFORMAT.Enabled = False
        ' This applies the same rule as CB_SAVEMODE_SelectedIndexChanged, so the box state is
        ' right when the form opens.
        If Me.CB_SAVEMODE.SelectedIndex = 0 Then
            Me.TB_FILENAME.Enabled = False
        Else
            Me.TB_FILENAME.Enabled = True
        End If
    End Sub

    '---------------------------------------->
    Private Sub BN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_OK.Click
        If Me.RD_AZTEC.Checked Then
            m_IQParams.nIQType = 0
        Else
            m_IQParams.nIQType = 1
        End If
        m_IQParams.szSaveFolder = Me.TB_SAVEFOLDER.Text
        m_IQParams.nSaveMode = Me.CB_SAVEMODE.SelectedIndex
        m_IQParams.szFileName = Me.TB_FILENAME.Text

        ' The options are sent only here, and setting DialogResult then closes the modal dialog.
        m_Imager.IQSetOption(m_IQParams)
        DialogResult = DialogResult.OK
    End Sub

    '---------------------------------------->
    Private Sub BN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CANCEL.Click
        DialogResult = DialogResult.Cancel
    End Sub

    '---------------------------------------->
    Private Sub CB_SAVEMODE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SAVEMODE.SelectedIndexChanged
        If Me.CB_SAVEMODE.SelectedIndex = 0 Then
            Me.TB_FILENAME.Enabled = False
        Else
            Me.TB_FILENAME.Enabled = True
        End If
    End Sub

End Class
