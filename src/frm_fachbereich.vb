''' <summary>
''' Edits one department of T_FACHBEREIT; neu = True creates one.
''' </summary>
Public Class frm_fachbereich
    Inherits System.Windows.Forms.Form
    Public id As Integer
    Public neu As Boolean
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()

    Public Sub New()
        MyBase.New()
        fields = layout_fields(Me, New String() {"TITLE|Name", "DESCRIPTION|Beschreibung"})
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
    End Sub

    Private Sub frm_fachbereich_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If neu Then
            Me.Text = "Neuer Fachbereich"
        Else
            Me.Text = "Fachbereich bearbeiten"
            read_record("T_FACHBEREIT", id, fields)
        End If
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        If Trim(fields(0).Text) = "" Then
            MsgBox("Bitte geben Sie einen Namen ein.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Try
            id = save_record("T_FACHBEREIT", id, neu, fields, False)
            neu = False
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Fachbereich speichern")
        End Try
    End Sub
End Class
