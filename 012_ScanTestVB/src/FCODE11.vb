Imports ScannerNet
Public Partial Class FCODE11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigned in Load, so BTN_OK_Click works only after the form has been shown.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Code11 As CODE11_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FCODE11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial CODE11 PARAMS
        m_Scanner = New Scanner()
        ' Filled by GetCODE11 below; OK overwrites just the three flags shown on the form and
        ' writes the whole value back.
        m_Code11 = New CODE11_PARAMS()

        m_Scanner.GetCODE11(m_Code11)

        CB_ENABLE.Checked = m_Code11.bEnable
        CB_CDV.Checked = m_Code11.bCDV
        CB_XCD.Checked = m_Code11.bXCD
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        m_Code11.bEnable = CB_ENABLE.Checked
        m_Code11.bCDV = CB_CDV.Checked
        m_Code11.bXCD = CB_XCD.Checked

        'SET CODE11 PARAMS
        m_Scanner.SetCODE11(m_Code11)

        ' Reached only after SetCODE11 returns; on a modal dialog, assigning DialogResult closes
        ' it with OK.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Cancel makes no scanner call, so any checkbox changes are dropped.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
