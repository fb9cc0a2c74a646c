Imports ScannerNet
Public Partial Class FEAN13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Load; BTN_OK_Click relies on that order.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Ean13 As EAN13_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FEAN13_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial EAN13 PARAMS
        m_Scanner = New Scanner()
        ' GetEAN13 fills this value and the four checkboxes copy its flags, so the dialog always
        ' opens on the scanner's current settings.
        m_Ean13 = New EAN13_PARAMS()

        m_Scanner.GetEAN13(m_Ean13)

        CB_ENABLE.Checked = m_Ean13.bEnable
        CB_XCD.Checked = m_Ean13.bXCD
        CB_ADDON.Checked = m_Ean13.bAddOn
        CB_ISXN.Checked = m_Ean13.bISxN
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Copies the four boxes back over the value loaded earlier; fields not on the form are
        ' left as read.
        m_Ean13.bEnable = CB_ENABLE.Checked
        m_Ean13.bXCD = CB_XCD.Checked
        m_Ean13.bAddOn = CB_ADDON.Checked
        m_Ean13.bISxN = CB_ISXN.Checked

        'SET EAN13 PARAMS
        m_Scanner.SetEAN13(m_Ean13)

        ' On a modal dialog this closes it with OK, after the settings have been written.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Nothing is written on Cancel.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
