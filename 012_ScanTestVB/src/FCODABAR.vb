Imports ScannerNet
Public Partial Class FCODABAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Load rather than in the constructor, so the OK handler depends on Load having run
    ''' first.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Codabar As CODABAR_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FCODABAR_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial CODABAR PARAMS
        m_Scanner = New Scanner()
        ' GetCODABAR below loads the current settings into this value, and OK sends the same value
        ' back with only the four checkbox fields replaced.
        m_Codabar = New CODABAR_PARAMS()

        m_Scanner.GetCODABAR(m_Codabar)

        CB_ENABLE.Checked = m_Codabar.bEnable
        CB_XSS.Checked = m_Codabar.bXSS
        CB_CDV.Checked = m_Codabar.bCDV
        CB_XCD.Checked = m_Codabar.bXCD
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        m_Codabar.bEnable = CB_ENABLE.Checked
        m_Codabar.bXSS = CB_XSS.Checked
        m_Codabar.bCDV = CB_CDV.Checked
        m_Codabar.bXCD = CB_XCD.Checked

        'SET CODABAR PARAMS
        m_Scanner.SetCODABAR(m_Codabar)

        ' Set only after SetCODABAR has been called, so a modal dialog closes with OK once the new
        ' settings have been sent.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Closes a modal dialog without calling SetCODABAR, leaving the scanner as Load found it.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
