' RichTextBox that sets bold and underline on the selection alone.
Public Class RichTextBoxEx
    Inherits System.Windows.Forms.RichTextBox

    Public Sub SetSelectionBold(ByVal bold As Boolean)
        SetSelectionStyle(FontStyle.Bold, bold)
    End Sub

    Public Sub SetSelectionUnderlined(ByVal underlined As Boolean)
        SetSelectionStyle(FontStyle.Underline, underlined)
    End Sub

    Private Sub SetSelectionStyle(ByVal style As FontStyle, ByVal value As Boolean)
        Dim f As Font = SelectionFont
        ' SelectionFont is Nothing when the selection spans several fonts; the control's base font
        ' is then used, so a mixed selection ends up in one font with the style applied.
        If f Is Nothing Then f = Font
        If value Then
            ' Or adds only this flag and keeps the others; Bold Or Italic with underline on
            ' becomes Bold, Italic and Underline. And Not removes only this flag.
            SelectionFont = New Font(f, f.Style Or style)
        Else
            SelectionFont = New Font(f, f.Style And Not style)
        End If
    End Sub

End Class
