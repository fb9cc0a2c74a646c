' Edits the imager's centering window. Load reads the current rectangle into m_Rect and shows its
' four edges in up-down controls, next to a text that gives the valid ranges. OK writes the
' control values back into the same m_Rect, passes it to SetCenteringWindow and closes with OK.
' Cancel closes without writing anything.
Imports ImagerNet

Partial Public Class FCENTERING

    Public Sub New()
        MyBase.New()

        'Windows Form Designer에 필요함
        m_Imager = New Imager()
        m_Rect = New RECT_PARAM()
        InitializeComponent()
    End Sub

    Private m_Imager As Imager
    Private m_Rect As RECT_PARAM

    ''' <summary>
    ''' The help text is built on Load and shown in TB_CENTERINGINFO.
    ''' </summary>
    Public m_strCenteringInfo As String

    Private Sub FCENTERING_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_strCenteringInfo = "Rectangular image region of which at least part of the decoded symbol must overlap to be considered a valid decode." & vbCrLf & " The Validated Range:" & vbCrLf & "Left Range : 0 -375" & vbCrLf & "   Right Range : 376 - 751" & vbCrLf & "  Top Range : 0 - 239 " & vbCrLf & " Bottom Range: 240 - 479"
        TB_CENTERINGINFO.Text = m_strCenteringInfo

        m_Imager.GetCenteringWindow(m_Rect)
        ' If the imager returns an edge outside a control's Minimum to Maximum, assigning Value
        ' throws.
        NUD_TOP.Value = m_Rect.top
        NUD_LEFT.Value = m_Rect.left
        NUD_RIGHT.Value = m_Rect.right
        NUD_BOTTOM.Value = m_Rect.bottom
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Value is a Decimal that is turned into text and then parsed, so a fractional value would
        ' make Integer.Parse throw.
        m_Rect.top = Integer.Parse(CStr(NUD_TOP.Value))
        m_Rect.left = Integer.Parse(CStr(NUD_LEFT.Value))
        m_Rect.right = Integer.Parse(CStr(NUD_RIGHT.Value))
        m_Rect.bottom = Integer.Parse(CStr(NUD_BOTTOM.Value))

        m_Imager.SetCenteringWindow(m_Rect)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
