' Print frame of a text module: the outline in a RichTextBoxEx.
Public Class SampleFrame
    Inherits System.Windows.Forms.Form

    Friend richTextBoxEx1 As New RichTextBoxEx

    Public Sub New()
        richTextBoxEx1.Dock = DockStyle.Fill
        Controls.Add(richTextBoxEx1)
        Text = "Textbaustein"
    End Sub

End Class
