''
'' @file FSYMBOLOGY.vb
'' @brief VB.NET Sample Application for Scanner.NET
''

Imports System
Imports ScannerNet
Imports System.Windows.Forms

Partial Public Class FSYMBOLOGY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first so that the check boxes and buttons exist before the
    ''' Load handler touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' 
    ''' User code
    ''' 
    Dim m_Scanner As Scanner
    ''' <summary>
    ''' Holds the symbology flags that pass between the scanner and the check boxes. Load, ALL and
    ''' DEFAULT fill it from the scanner, and OK fills it from the boxes.
    ''' </summary>
    Dim m_DECODER As DECODER
    Dim m_EngineType As SCAN_ENGINE_TYPE
    ''' 
    ''' Form_Load
    ''' 
    Private Sub FSYMBOLOGY_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Scanner = New Scanner        ' creates a new Scanner object
        m_DECODER = New DECODER        ' creates a new DECODER structure
        '
        ' Gets the engine type
        '
        m_EngineType = m_Scanner.GetEngineType()
        ' On this engine the Korea Post and Telepen boxes are greyed out so the user cannot change
        ' them. SetCheckBox still sets their checked state from m_DECODER.
        If m_EngineType = SCAN_ENGINE_TYPE.SAMSUNG_SE3500SSI Then
            Me.CB_KOREAPOST.Enabled = False
            Me.CB_TELEPEN.Enabled = False
        End If
        '
        ' Gets symbology
        '
        m_Scanner.GetSymbology(m_DECODER)
        ' Runs after GetSymbology so the boxes show the engine's current settings rather than the
        ' newly created m_DECODER.
        SetCheckBox()
    End Sub
    ''' 
    ''' ALL_Click
    '''
    Private Sub BN_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_ALL.Click
        m_Scanner.SetSymbologyAll()
        ' Reads the settings back after the bulk change so the boxes show what the scanner
        ' reports, not an assumed all-on state.
        m_Scanner.GetSymbology(m_DECODER)
        SetCheckBox()
    End Sub
    ''' 
    ''' DEFAULT_Click
    ''' 
    Private Sub BN_DEFAULT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_DEFAULT.Click
        m_Scanner.SetSymbologyDefault()
        m_Scanner.GetSymbology(m_DECODER)
        SetCheckBox()
    End Sub
    ''' 
    ''' OK_Click
    ''' 
    Private Sub BN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_OK.Click
        ' Updates DECODER structure
        m_DECODER.bUPCA = Me.CB_UPCA.Checked
        m_DECODER.bUPCE = Me.CB_UPCE.Checked
        m_DECODER.bEAN13 = Me.CB_EAN13.Checked
        m_DECODER.bEAN8 = Me.CB_EAN8.Checked
        m_DECODER.bCODE39 = Me.CB_CODE39.Checked
        m_DECODER.bCODE128 = Me.CB_CODE128.Checked
        m_DECODER.bCODE93 = Me.CB_CODE93.Checked
        m_DECODER.bCODE11 = Me.CB_CODE11.Checked
        m_DECODER.bCODE25 = Me.CB_CODE25.Checked
        m_DECODER.bCODABAR = Me.CB_CODABAR.Checked
        ' A disabled box keeps the value SetCheckBox gave it, so on the SE3500SSI engine these two
        ' flags are written back exactly as they were read.
        m_DECODER.bKOREAPOST = Me.CB_KOREAPOST.Checked
        m_DECODER.bMSI = Me.CB_MSI.Checked
        m_DECODER.bGS1 = Me.CB_GS1.Checked
        m_DECODER.bTELEPEN = Me.CB_TELEPEN.Checked
        ' Sets symbology
        m_Scanner.SetSymbology(m_DECODER)
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
        ' caller. CLOSE returns Cancel without calling SetSymbology, so unsaved check changes are
        ' dropped.
        DialogResult = DialogResult.OK
    End Sub
    ''' 
    ''' CLOSE_Click
    '''
    Private Sub BN_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CLOSE.Click
        ' Closes this dialog
        DialogResult = DialogResult.Cancel
    End Sub
    ''' 
    ''' Sets check box
    ''' 
    Public Sub SetCheckBox()
        ' Sets UI
        Me.CB_UPCA.Checked = m_DECODER.bUPCA
        ' Copies the same fields as BN_OK_Click, one for one. A new symbology needs a check box, a
        ' line here and a matching line there.
        Me.CB_UPCE.Checked = m_DECODER.bUPCE
        Me.CB_EAN13.Checked = m_DECODER.bEAN13
        Me.CB_EAN8.Checked = m_DECODER.bEAN8
        Me.CB_CODE39.Checked = m_DECODER.bCODE39
        Me.CB_CODE128.Checked = m_DECODER.bCODE128
        Me.CB_CODE93.Checked = m_DECODER.bCODE93
        Me.CB_CODE11.Checked = m_DECODER.bCODE11
        Me.CB_CODE25.Checked = m_DECODER.bCODE25
        Me.CB_CODABAR.Checked = m_DECODER.bCODABAR
        Me.CB_KOREAPOST.Checked = m_DECODER.bKOREAPOST
        Me.CB_MSI.Checked = m_DECODER.bMSI
        Me.CB_GS1.Checked = m_DECODER.bGS1
        Me.CB_TELEPEN.Checked = m_DECODER.bTELEPEN
    End Sub


End Class
