' Reads the scanner's Code 39 settings into checkboxes, format radio buttons and length text boxes
' when the form loads, and writes the edited values back when OK is pressed. Load creates the
' scanner object and the parameter structure that the OK handler later reuses, so OK relies on
' Load having run first. Some controls are disabled depending on the scan engine type.
Option Explicit On 
Option Strict On
Public Class FCODE39
    Private m_Scanner As ScannerNet.Scanner
    Private m_Code39 As ScannerNet.CODE39_PARAMS
    Private m_EngineType As ScannerNet.SCAN_ENGINE_TYPE

    Private Sub FCODE39_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Scanner = New ScannerNet.Scanner
        m_Code39 = New ScannerNet.CODE39_PARAMS
        m_EngineType = m_Scanner.GetEngineType
        ' IT4000I and SE955I engines both lose the PZN option, and SE955I also loses the minimum
        ' and maximum length fields.
        If m_EngineType = ScannerNet.SCAN_ENGINE_TYPE.IT4000I Or m_EngineType = ScannerNet.SCAN_ENGINE_TYPE.SE955I Then
            RD_PZN.Enabled = False
            If m_EngineType = ScannerNet.SCAN_ENGINE_TYPE.SE955I Then
                LB_MIN.Enabled = False
                TB_MINLEN.Enabled = False
                LB_MAX.Enabled = False
                TB_MAXLEN.Enabled = False
            End If
        End If

        m_Scanner.GetCODE39(m_Code39)
        CB_ENABLE.Checked = m_Code39.bEnable
        CB_CDV.Checked = m_Code39.bCDV
        CB_XCD.Checked = m_Code39.bXCD
        ' Format codes 0 to 4 map to the five radio buttons, and a value outside that range
        ' selects no button here.
        Select Case m_Code39.nFormat
            Case 0
                RD_STANDARD.Checked = True
            Case 1
                RD_CODE32.Checked = True
            Case 2
                RD_PZN.Checked = True
            Case 3
                RD_TRIOPTIC.Checked = True
            Case 4
                RD_FULLASCII.Checked = True
        End Select
        TB_MINLEN.Text = m_Code39.nMinLen.ToString
        TB_MAXLEN.Text = m_Code39.nMaxLen.ToString
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Flags and format are stored in m_Code39 before the length check, so a rejected length
        ' leaves them changed in memory, and the next successful OK sends them.
        m_Code39.bEnable = CB_ENABLE.Checked
        m_Code39.bCDV = CB_CDV.Checked
        m_Code39.bXCD = CB_XCD.Checked
        ' This mirrors the mapping in Load, and Standard or no checked button falls through to 0.
        If (RD_CODE32.Checked) Then
            m_Code39.nFormat = 1
        ElseIf (RD_PZN.Checked) Then
            m_Code39.nFormat = 2
        ElseIf (RD_TRIOPTIC.Checked) Then
            m_Code39.nFormat = 3
        ElseIf (RD_FULLASCII.Checked) Then
            m_Code39.nFormat = 4
        Else
            m_Code39.nFormat = 0
        End If
        ' Empty or non-numeric text is reported and the dialog stays open before SetCODE39 runs,
        ' so nothing is written to the scanner.
        If Not Int32.TryParse(TB_MINLEN.Text, m_Code39.nMinLen) OrElse Not Int32.TryParse(TB_MAXLEN.Text, m_Code39.nMaxLen) Then
            MessageBox.Show("Input correct length")
            Exit Sub
        End If
        ' Setting DialogResult closes the modal dialog only after SetCODE39 has returned.
        m_Scanner.SetCODE39(m_Code39)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
