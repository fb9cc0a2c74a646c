Imports ScannerNet
Public Partial Class FGS1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created when the form loads, not when it is constructed.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Gs1 As GS1_PARAMS


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FGS1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial GS1 PARAMS
        m_Scanner = New Scanner()
        ' GetGS1 fills this value once; the enable, limited and expanded boxes mirror its three
        ' flags.
        m_Gs1 = New GS1_PARAMS()

        m_Scanner.GetGS1(m_Gs1)

        CB_ENABLE.Checked = m_Gs1.bEnable
        CB_GS1LIM.Checked = m_Gs1.bGS1LIM
        CB_GS1EXP.Checked = m_Gs1.bGS1EXP
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' The three boxes overwrite their fields in the loaded value before SetGS1 writes it back.
        m_Gs1.bEnable = CB_ENABLE.Checked
        m_Gs1.bGS1LIM = CB_GS1LIM.Checked
        m_Gs1.bGS1EXP = CB_GS1EXP.Checked

        'SET GS1 PARAMS
        m_Scanner.SetGS1(m_Gs1)

        ' Ends a modal dialog with OK after the write.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        ' Cancel skips SetGS1 entirely.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
