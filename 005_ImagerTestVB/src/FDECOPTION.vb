' Dialog for editing the imager's decoding options. On load it reads the current settings into the
' controls; OK copies the edited values back into the same DECOPTION_PARAMS object and sends them
' with SetDecOption. Cancel sends nothing.
Imports ImagerNet

Public Class FDECOPTION
    Dim m_Imager As New Imager()
    Dim m_DecOption As New DECOPTION_PARAMS()
    Private Sub FDECOPTION_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Imager.GetDecOption(m_DecOption)

        ' The combo box item order must match the numeric decode-mode values, because the index
        ' and the value are used interchangeably.
        CB_DECODEMODE.SelectedIndex = m_DecOption.nDecodeMode
        NUD_LINEAR.Value = m_DecOption.nLinearRange
        NUD_PRINT.Value = m_DecOption.nPrintWeight
        NUD_MAXDECODE.Value = m_DecOption.nMaxDecode
        NUD_MAXSEARCH.Value = m_DecOption.nMaxSearch
        CB_VIDEO.Checked = m_DecOption.bVideoReverse
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        m_DecOption.nDecodeMode = CB_DECODEMODE.SelectedIndex
        m_DecOption.nLinearRange = Int32.Parse(NUD_LINEAR.Value)
        m_DecOption.nPrintWeight = Int32.Parse(NUD_PRINT.Value)
        m_DecOption.nMaxDecode = Int32.Parse(NUD_MAXDECODE.Value)
        m_DecOption.nMaxSearch = Int32.Parse(NUD_MAXSEARCH.Value)
        m_DecOption.bVideoReverse = CB_VIDEO.Checked

        ' Options are applied before setting DialogResult, which closes the dialog when it is
        ' shown modally.
        m_Imager.SetDecOption(m_DecOption)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Control edits are discarded because no options are sent to the imager.
        DialogResult = DialogResult.Cancel
    End Sub
End Class
