' A modal dialog for editing camera capture settings. On load it passes one CAM_PARAMS to
' CAMGetOption, copies its fields into the controls, and sets the extension label and the
' file-name box from them. OK copies the controls back into the same CAM_PARAMS, passes it to
' CAMSetOption and returns DialogResult.OK. Cancel returns without writing anything.
Imports ImagerNet

Public Class FCAMOPTION

	Dim m_Imager As New Imager
	''' <summary>
	''' The same instance is used for CAMGetOption on load and CAMSetOption on OK, so any field the
	''' dialog does not touch is sent back as it stood.
	''' </summary>
	Dim m_CamParams As New CAM_PARAMS
	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub FCAMOPTION_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		m_Imager.CAMGetOption(m_CamParams)

		' nSaveFormat 0 selects JPEG and any other value selects BMP, but OK writes back only 0 or
		' 1.
		If m_CamParams.nSaveFormat = 0 Then
			RD_JPG.Checked = True
		Else
			RD_BMP.Checked = True
		End If

		NUD_JPEGQUALITY.Value = m_CamParams.nJpegQuality
		' The stored numbers are used directly as combo-box indices, so the item order in each
		' list must match those values.
		CB_RESOLUTION.SelectedIndex = m_CamParams.nResolution
		TB_SAVEFOLDER.Text = m_CamParams.szSaveFolder
		CB_SAVEMODE.SelectedIndex = m_CamParams.nSaveMode
		TB_FILENAME.Text = m_CamParams.szFileName

		If RD_JPG.Checked = True Then
			TB_SAVEFORMAT.Text = ".JPG"
		Else
			TB_SAVEFORMAT.Text = ".BMP"
		End If

		' Save mode 0 disables the file-name box, which is the same rule the SelectedIndexChanged
		' handler applies when the selection changes.
		If CB_SAVEMODE.SelectedIndex = 0 Then
			TB_FILENAME.Enabled = False
		Else
			TB_FILENAME.Enabled = True
		End If

		TB_SAVEFORMAT.Enabled = False
	End Sub


	Private Sub BN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_OK.Click

		If RD_JPG.Checked = True Then
			m_CamParams.nSaveFormat = 0
		Else
			m_CamParams.nSaveFormat = 1
		End If

		m_CamParams.nJpegQuality = CInt(NUD_JPEGQUALITY.Value)
		m_CamParams.nResolution = CB_RESOLUTION.SelectedIndex
		m_CamParams.szSaveFolder = TB_SAVEFOLDER.Text
		m_CamParams.nSaveMode = CB_SAVEMODE.SelectedIndex
		m_CamParams.szFileName = TB_FILENAME.Text

		m_Imager.CAMSetOption(m_CamParams)

		Me.DialogResult = DialogResult.OK
	End Sub

	''' <summary>
	''' No settings are written to the Imager on this path.
	''' </summary>
	Private Sub BN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BN_CANCEL.Click
		Me.DialogResult = DialogResult.Cancel
	End Sub


	Private Sub CB_SAVEMODE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SAVEMODE.SelectedIndexChanged
		If CB_SAVEMODE.SelectedIndex = 0 Then
			TB_FILENAME.Enabled = False
		Else
			TB_FILENAME.Enabled = True
		End If
	End Sub


	''' <summary>
	''' Only the label changes here; the format itself is stored when OK is clicked.
	''' </summary>
	Private Sub RD_JPG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RD_JPG.Click
		TB_SAVEFORMAT.Text = ".JPG"
	End Sub

	Private Sub RD_BMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RD_BMP.Click
		TB_SAVEFORMAT.Text = ".BMP"
	End Sub
End Class
