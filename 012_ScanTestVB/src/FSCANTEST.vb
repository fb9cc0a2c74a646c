Public Partial Class FSCANTEST
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        InitializeComponent()
    End Sub

    Private Sub BN_SYMBOLOGY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_SYMBOLOGY.Click

        ' Each click builds a new dialog, so its Load reads the scanner afresh; ShowDialog blocks
        ' this form until it closes.
        Dim form As New FSYMBOLOGY()
        form.ShowDialog()

    End Sub

    Private Sub BN_SYMOPTION_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_SYMOPTION.Click

        ' Same pattern for the per-symbology option hub.
        Dim form As New FSYMOPTION()
        form.ShowDialog()

    End Sub
End Class
