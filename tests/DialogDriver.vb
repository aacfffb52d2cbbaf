''' <summary>
''' Answers the modal dialogs the program opens during a test, one step per dialog in order;
''' dialogs beyond the steps are cancelled. Only the innermost driver answers; the program's own
''' dialogs are kept in Shown for FormTest to dispose.
''' </summary>
Friend Class DialogDriver
    Implements IDisposable
    Private Shared ReadOnly active As New List(Of DialogDriver)
    Private ReadOnly steps As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New List(Of Form)
    Public ReadOnly Titles As New List(Of String)
    Public Shared ReadOnly Shown As New List(Of Form)
    Private WithEvents tmr As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray actions() As Action(Of Form))
        For Each a As Action(Of Form) In actions
            steps.Enqueue(a)
        Next
        active.Add(Me)
        tmr.Start()
    End Sub

    Public Shared Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f As Form) f.DialogResult = result
    End Function

    ''' <summary>
    ''' Types path into a file dialog and presses Open/Save, after the dialog has listed its
    ''' folder (Mono's file dialog lists it on a thread of its own).
    ''' </summary>
    Public Shared Function ChooseFile(ByVal path As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim wait As New Timer With {.Interval = 300}
                   AddHandler wait.Tick, Sub()
                                             wait.Dispose()
                                             FileNameBox(f).Text = path
                                             f.AcceptButton.PerformClick()
                                         End Sub
                   wait.Start()
               End Sub
    End Function

    Private Shared Function FileNameBox(ByVal c As Control) As ComboBox
        For Each x As Control In c.Controls
            If x.GetType() Is GetType(ComboBox) AndAlso CType(x, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return x
            Dim r As ComboBox = FileNameBox(x)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>The text of a message box (Mono's message box form keeps it in msgbox_text).</summary>
    Public Shared Function MessageText(ByVal f As Form) As String
        Dim fi As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(fi Is Nothing, f.Text, CStr(fi.GetValue(f)))
    End Function

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        If active(active.Count - 1) IsNot Me Then Return
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                seen.Add(f)
                If f.GetType().Assembly Is GetType(FrmMain).Assembly Then Shown.Add(f)
                Titles.Add(f.Text)
                If steps.Count > 0 Then steps.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Stop()
        tmr.Dispose()
        active.Remove(Me)
    End Sub
End Class
