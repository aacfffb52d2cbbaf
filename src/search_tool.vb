' Search and replace panel of the text module editor; each button raises search_click.
Public Class search_tool
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' action is FIND, REPLACE, REPLACE_ALL or CANCEL, one per button. The handler does the work
    ''' and reads the options through the properties below.
    ''' </summary>
    Public Event search_click(ByVal action As String)

    ''' <summary>
    ''' The search text is read and set through CB_text, and the replacement through replace_text.
    ''' </summary>
    Friend WithEvents cbo_search As New ComboBox
    Friend WithEvents txt_replace As New TextBox
    Friend WithEvents chk_match As New CheckBox
    Friend WithEvents chk_whole As New CheckBox
    Friend WithEvents btn_find As New Button
    Friend WithEvents btn_replace As New Button
    Friend WithEvents btn_replace_all As New Button
    Friend WithEvents btn_cancel As New Button

    ''' <summary>
    ''' Fixed layout: labels at x 4, inputs at x 90, both checkboxes in one row at y 60, and the
    ''' four buttons stacked 22 px apart at x 338.
    ''' </summary>
    Public Sub New()
        Dim lbl_search As New Label, lbl_replace As New Label
        lbl_search.Text = "Suchen nach" : lbl_search.SetBounds(4, 8, 84, 16)
        lbl_replace.Text = "Ersetzen durch" : lbl_replace.SetBounds(4, 34, 84, 16)
        cbo_search.SetBounds(90, 4, 240, 21)
        txt_replace.SetBounds(90, 30, 240, 20)
        chk_match.Text = "Groß-/Kleinschreibung" : chk_match.SetBounds(4, 60, 160, 20)
        chk_whole.Text = "Nur ganzer Text" : chk_whole.SetBounds(170, 60, 160, 20)
        btn_find.Text = "Suchen" : btn_find.SetBounds(338, 1, 92, 22)
        btn_replace.Text = "Ersetzen" : btn_replace.SetBounds(338, 23, 92, 22)
        btn_replace_all.Text = "Alle ersetzen" : btn_replace_all.SetBounds(338, 45, 92, 22)
        btn_cancel.Text = "Abbrechen" : btn_cancel.SetBounds(338, 67, 92, 22)
        Controls.AddRange(New Control() {lbl_search, lbl_replace, cbo_search, txt_replace, chk_match, chk_whole, btn_find, btn_replace, btn_replace_all, btn_cancel})
    End Sub

    ''' <summary>
    ''' Works on the box's Text, so typed text counts as well as a picked entry.
    ''' </summary>
    Public Property CB_text() As String
        Get
            Return cbo_search.Text
        End Get
        Set(ByVal Value As String)
            cbo_search.Text = Value
        End Set
    End Property

    Public Property replace_text() As String
        Get
            Return txt_replace.Text
        End Get
        Set(ByVal Value As String)
            txt_replace.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors chk_match; what case matching means is left to the search_click handler.
    ''' </summary>
    Public Property ch_match() As Boolean
        Get
            Return chk_match.Checked
        End Get
        Set(ByVal Value As Boolean)
            chk_match.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors chk_whole, labelled Nur ganzer Text; its effect is up to the handler.
    ''' </summary>
    Public Property ch_whole() As Boolean
        Get
            Return chk_whole.Checked
        End Get
        Set(ByVal Value As Boolean)
            chk_whole.Checked = Value
        End Set
    End Property

    Private Sub btn_find_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_find.Click
        RaiseEvent search_click("FIND")
    End Sub

    ''' <summary>
    ''' REPLACE and REPLACE_ALL come from separate buttons, so the handler can tell one replacement
    ''' from all of them.
    ''' </summary>
    Private Sub btn_replace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_replace.Click
        RaiseEvent search_click("REPLACE")
    End Sub

    Private Sub btn_replace_all_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_replace_all.Click
        RaiseEvent search_click("REPLACE_ALL")
    End Sub

    ''' <summary>
    ''' Abbrechen closes nothing itself; the owner decides what CANCEL does.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_cancel.Click
        RaiseEvent search_click("CANCEL")
    End Sub

End Class
