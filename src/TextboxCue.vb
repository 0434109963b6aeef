''' <summary>
''' A TextBox that shows TextPrompt in grey while it is empty. The prompt is only drawn; Text
''' never holds it.
''' </summary>
<Designer(GetType(TextboxCueSmartTagDesigner))>
Public Class TextboxCue
    Inherits TextBox

    Private Const WM_PAINT As Integer = &HF
    Private _TextPrompt As String = ""

    Public Property TextPrompt() As String
        Get
            Return _TextPrompt
        End Get
        Set(ByVal value As String)
            _TextPrompt = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' Drawn over what the base TextBox painted, as no cue banner message is to be had here.
        If m.Msg = WM_PAINT AndAlso TextLength = 0 Then
            Using g As Graphics = CreateGraphics()
                TextRenderer.DrawText(g, TextPrompt, Font, ClientRectangle, SystemColors.GrayText, TextFormatFlags.Left)
            End Using
        End If
    End Sub

End Class
