Imports ScannerNet
Public Partial Class FTELEPEN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigned in Load; OK depends on it.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Telepen As TELEPEN_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FTELEPEN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial TELEPEN PARAMS
        m_Scanner = New Scanner()
        ' GetTELEPEN fills this value; only the enable and numeric flags appear on the form.
        m_Telepen = New TELEPEN_PARAMS()

        m_Scanner.GetTELEPEN(m_Telepen)

        CB_ENABLE.Checked = m_Telepen.bEnable
        CB_NUMERIC.Checked = m_Telepen.bNumeric
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Both boxes overwrite their fields in the value read at load, which SetTELEPEN then
        ' writes whole.
        m_Telepen.bEnable = CB_ENABLE.Checked
        m_Telepen.bNumeric = CB_NUMERIC.Checked

        'SET TELEPEN PARAMS
        m_Scanner.SetTELEPEN(m_Telepen)

        ' Closes a modal dialog with OK once the settings have been sent.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' No scanner call, so toggled boxes are dropped.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
