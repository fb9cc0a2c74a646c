Imports ScannerNet
Public Partial Class FUPCE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigned during Load; until then it is Nothing.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Upce As UPCE_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FUPCE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial UPCE PARAMS
        m_Scanner = New Scanner()
        ' GetUPCE fills this value; the checkbox for sending UPC-E as UPC-A maps to bUPCE_AS_UPCA.
        m_Upce = New UPCE_PARAMS()

        m_Scanner.GetUPCE(m_Upce)

        CB_ENABLE.Checked = m_Upce.bEnable
        CB_XNUM.Checked = m_Upce.bXNum
        CB_XCD.Checked = m_Upce.bXCD
        CB_UPCE_AS_UPCA.Checked = m_Upce.bUPCE_AS_UPCA
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' The four form flags overwrite fields in the loaded value; other fields keep what GetUPCE
        ' gave.
        m_Upce.bEnable = CB_ENABLE.Checked
        m_Upce.bXNum = CB_XNUM.Checked
        m_Upce.bXCD = CB_XCD.Checked
        m_Upce.bUPCE_AS_UPCA = CB_UPCE_AS_UPCA.Checked

        'SET UPCE PARAMS
        m_Scanner.SetUPCE(m_Upce)

        ' Modal dialogs close with OK here, after SetUPCE has run.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Closes without writing, so the scanner keeps the settings shown at load.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
