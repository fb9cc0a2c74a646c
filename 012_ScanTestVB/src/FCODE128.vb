Imports ScannerNet
Public Partial Class FCODE128
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set up in Load; until the form loads it is Nothing, and BTN_OK_Click would fail on it.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Code128 As CODE128_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FCODE128_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial CODE128 PARAMS
        m_Scanner = New Scanner()
        ' GetCODE128 fills this value once per dialog; the checkboxes mirror its enable, GS1-128
        ' and ISBT 128 flags.
        m_Code128 = New CODE128_PARAMS()

        m_Scanner.GetCODE128(m_Code128)

        CB_ENABLE.Checked = m_Code128.bEnable
        CB_GS1_128.Checked = m_Code128.bGs1_128
        CB_ISBT128.Checked = m_Code128.bIsbt128
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Only these three fields are taken from the form; anything else in m_Code128 keeps what
        ' Load read.
        m_Code128.bEnable = CB_ENABLE.Checked
        m_Code128.bGs1_128 = CB_GS1_128.Checked
        m_Code128.bIsbt128 = CB_ISBT128.Checked

        'SET CODE128 PARAMS
        m_Scanner.SetCODE128(m_Code128)

        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' No SetCODE128 call on this path, so the scanner keeps its earlier settings.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
