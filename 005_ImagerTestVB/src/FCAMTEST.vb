' Runs camera preview and capture through a single Imager created in the constructor. The buttons
' are enabled and disabled so that Stop and Capture work only while preview runs, and Options and
' Close work only while it is stopped. m_bPreview records whether preview is running so that
' closing the form can stop it. Options opens a modal FCAMOPTION dialog that is disposed when it
' returns.
Imports ImagerNet

Partial Public Class FCAMTEST

    Public Sub New()
        MyBase.New()

        'Windows Form Designer에 필요함
        m_Imager = New Imager()
        InitializeComponent()
    End Sub

    Private m_Imager As Imager
    ''' <summary>
    ''' Set to True after CAMPreviewStart and to False after CAMPreviewStop, and read only when the
    ''' form closes.
    ''' </summary>
    Private m_bPreview As Boolean

    ''' <summary>
    ''' Preview is not running yet when the form opens, so Stop and Capture start out disabled.
    ''' </summary>
    Private Sub FCAMTEST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BN_PRESTOP.Enabled = False
        BN_CAPTURE.Enabled = False
    End Sub

    Private Sub BN_PRESTART_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_PRESTART.Click
        BN_PRESTART.Enabled = False
        BN_PRESTOP.Enabled = True
        BN_CAPTURE.Enabled = True
        ' Options and Close stay unavailable until Stop turns them back on.
        BN_CAMOPTION.Enabled = False
        BN_CLOSE.Enabled = False

        m_Imager.CAMPreviewStart()
        m_bPreview = True
    End Sub

    Private Sub BN_PRESTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_PRESTOP.Click
        BN_PRESTART.Enabled = True
        BN_PRESTOP.Enabled = False
        BN_CAPTURE.Enabled = False
        BN_CAMOPTION.Enabled = True
        BN_CLOSE.Enabled = True

        m_Imager.CAMPreviewStop()
        m_bPreview = False
    End Sub

    Private Sub BN_CAPTURE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CAPTURE.Click
        m_Imager.CAMCapture()
    End Sub

    Private Sub BN_CAMOPTION_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CAMOPTION.Click
        Using CamOption As FCAMOPTION = New FCAMOPTION()
            CamOption.ShowDialog()
        End Using
    End Sub

    Private Sub BN_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CLOSE.Click
        ' Set the Dialog result to OK and close the form (Dialog)
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' The window can still be closed in other ways while preview runs, so preview is stopped here
    ''' if the flag is still set.
    ''' </summary>
    Private Sub FCAMTEST_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_bPreview Then
            m_Imager.CAMPreviewStop()
        End If
    End Sub

End Class
