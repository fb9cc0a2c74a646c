Imports ScannerNet
Public Partial Class FEAN8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigned in Load, so the dialog must be shown before OK is clicked.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Ean8 As EAN8_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FEAN8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial EAN8 PARAMS
        m_Scanner = New Scanner()
        ' GetEAN8 loads this value; the checkbox for sending EAN-8 as EAN-13 maps to
        ' bEAN8_AS_EAN13.
        m_Ean8 = New EAN8_PARAMS()

        m_Scanner.GetEAN8(m_Ean8)

        CB_ENABLE.Checked = m_Ean8.bEnable
        CB_XCD.Checked = m_Ean8.bXCD
        CB_EAN8_AS_EAN13.Checked = m_Ean8.bEAN8_AS_EAN13
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Only the three form flags replace fields in the value read at load, then SetEAN8 sends
        ' it all.
        m_Ean8.bEnable = CB_ENABLE.Checked
        m_Ean8.bXCD = CB_XCD.Checked
        m_Ean8.bEAN8_AS_EAN13 = CB_EAN8_AS_EAN13.Checked

        'SET EAN8 PARAMS
        m_Scanner.SetEAN8(m_Ean8)

        ' Set after SetEAN8, so a modal dialog closes with OK only once the write has been made.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Closes a modal dialog with no write to the scanner.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
