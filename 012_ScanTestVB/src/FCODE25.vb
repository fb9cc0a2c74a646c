' Edits a scanner's 2 of 5 barcode settings in a dialog. Load creates a Scanner, reads its
' CODE25_PARAMS into the checkboxes and length boxes, and adjusts controls by engine type. OK
' copies the controls back into the same params object and writes it with SetCODE25 only when both
' lengths parse. Cancel writes nothing.
Imports ScannerNet
Public Partial Class FCODE25
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load creates this scanner and the params object, and OK reuses both, so Load must run first.
    ''' </summary>
    Private m_Scanner As Scanner
    Private m_Code25 As CODE25_PARAMS
    Private m_EngineType As SCAN_ENGINE_TYPE


    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub FCODE25_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Get the initial CODE25 PARAMS
        m_Scanner = New Scanner()
        m_Code25 = New CODE25_PARAMS()
        m_EngineType = m_Scanner.GetEngineType()

        ' Each engine type disables a different set of controls. For any other engine the standard
        ' 2 of 5 box is hidden, yet its checked state is still loaded and saved.
        If m_EngineType = SCAN_ENGINE_TYPE.LEADTOOLS Then
            CB_CODE25_INDUSTRY.Enabled = False
        ElseIf m_EngineType = SCAN_ENGINE_TYPE.INTERMEC Then


            CB_STANDARD_2OF5.Enabled = False
            CB_MATRIX_2OF5.Enabled = False
            LB_MIN.Enabled = False
            TB_MINLEN.Enabled = False
            LB_MAX.Enabled = False
            TB_MAXLEN.Enabled = False

        Else
            CB_STANDARD_2OF5.Visible = False

        End If

        ' Fills m_Code25 from the scanner before the controls are set from it.
        m_Scanner.GetCODE25(m_Code25)

        CB_ENABLE.Checked = m_Code25.bI2OF5
        CB_STANDARD_2OF5.Checked = m_Code25.bS2OF5
        CB_ITF14.Checked = m_Code25.bITF14
        CB_MATRIX_2OF5.Checked = m_Code25.bMATRIX2OF5
        CB_CHINAPOST.Checked = m_Code25.bCHINAPOST
        CB_CODE25_INDUSTRY.Checked = m_Code25.bINDUSTRY
        CB_CODE25_IATA.Checked = m_Code25.bIATA
        CB_CDV.Checked = m_Code25.bCDV
        CB_XCD.Checked = m_Code25.bXCD
        TB_MINLEN.Text = m_Code25.nMinLen.ToString()
        TB_MAXLEN.Text = m_Code25.nMaxLen.ToString()
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' The flags are copied before the length check, so a failed check leaves m_Code25 partly
        ' updated but unsaved.
        m_Code25.bI2OF5 = CB_ENABLE.Checked
        m_Code25.bS2OF5 = CB_STANDARD_2OF5.Checked
        m_Code25.bITF14 = CB_ITF14.Checked
        m_Code25.bMATRIX2OF5 = CB_MATRIX_2OF5.Checked
        m_Code25.bCHINAPOST = CB_CHINAPOST.Checked
        m_Code25.bINDUSTRY = CB_CODE25_INDUSTRY.Checked
        m_Code25.bIATA = CB_CODE25_IATA.Checked
        m_Code25.bCDV = CB_CDV.Checked
        m_Code25.bXCD = CB_XCD.Checked
        ' Empty, non-numeric or out-of-range text is reported and the dialog stays open, so
        ' SetCODE25 is never reached and nothing is saved.
        If Not Int32.TryParse(TB_MINLEN.Text, m_Code25.nMinLen) OrElse Not Int32.TryParse(TB_MAXLEN.Text, m_Code25.nMaxLen) Then
            ' A failed parse has set that length to 0. OrElse skips the max parse when min already
            ' failed.
            MessageBox.Show("Input correct length")
            Exit Sub
        End If

        'SET CODE25 PARAMS
        m_Scanner.SetCODE25(m_Code25)

        ' Closes the form when it was shown with ShowDialog.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
