' Print frame of a text module: the outline in a RichTextBoxEx.
Public Class SampleFrame
    Inherits System.Windows.Forms.Form

    Friend rtb_outline As New RichTextBoxEx

    Public Sub New()
        rtb_outline.Dock = DockStyle.Fill
        Controls.Add(rtb_outline)
        Text = "Textbaustein"
    End Sub

End Class
