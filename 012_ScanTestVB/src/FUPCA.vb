Imports ScannerNet
Public Partial Class FUPCA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Load, so the OK handler needs the form to have loaded.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Upca As UPCA_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FUPCA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial UPCA PARAMS
        m_Scanner = New Scanner()
        ' GetUPCA fills this value, and the five checkboxes copy its flags, including the one for
        ' sending UPC-A as EAN-13.
        m_Upca = New UPCA_PARAMS()

        m_Scanner.GetUPCA(m_Upca)

        CB_ENABLE.Checked = m_Upca.bEnable
        CB_XNUM.Checked = m_Upca.bXNum
        CB_XCD.Checked = m_Upca.bXCD
        CB_ADDON.Checked = m_Upca.bAddOn
        CB_UPCA_AS_EAN13.Checked = m_Upca.bUPCA_AS_EAN13
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Replaces just the five shown fields in the value from Load, then SetUPCA writes it back.
        m_Upca.bEnable = CB_ENABLE.Checked
        m_Upca.bXNum = CB_XNUM.Checked
        m_Upca.bXCD = CB_XCD.Checked
        m_Upca.bAddOn = CB_ADDON.Checked
        m_Upca.bUPCA_AS_EAN13 = CB_UPCA_AS_EAN13.Checked

        'SET UPCA PARAMS
        m_Scanner.SetUPCA(m_Upca)

        ' Set after the write, so when shown modally the dialog closes with OK.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Nothing reaches the scanner on Cancel.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
