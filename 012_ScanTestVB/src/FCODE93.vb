Imports ScannerNet
Public Partial Class FCODE93
    Inherits System.Windows.Forms.Form

    Private m_Scanner As Scanner
    Private m_Code93 As CODE93_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FCODE93_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial CODE93 PARAMS
        m_Scanner = New Scanner()
        ' Read once in Load; the two length boxes show nMinLen and nMaxLen as plain integers.
        m_Code93 = New CODE93_PARAMS()

        m_Scanner.GetCODE93(m_Code93)

        CB_ENABLE.Checked = m_Code93.bEnable
        TB_MINLEN.Text = m_Code93.nMinLen.ToString()
        TB_MAXLEN.Text = m_Code93.nMaxLen.ToString()
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        m_Code93.bEnable = CB_ENABLE.Checked
        ' OrElse stops at the first bad box. For "ab" in the minimum, TryParse fails and leaves 0
        ' in nMinLen, and the maximum is not parsed. No value goes to the scanner in that case.
        If Not Int32.TryParse(TB_MINLEN.Text, m_Code93.nMinLen) OrElse Not Int32.TryParse(TB_MAXLEN.Text, m_Code93.nMaxLen) Then
            MessageBox.Show("Input correct length")
            ' Leaving before DialogResult is set keeps the dialog open with DialogResult None, so
            ' the user can correct the lengths.
            Exit Sub
        End If

        'SET CODE93 PARAMS
        m_Scanner.SetCODE93(m_Code93)

        ' Set only after both lengths parsed and SetCODE93 was called.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Discards both the flag and any typed lengths.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
