''' <summary>
''' Edits one recipient (Empfänger) of T_DOCTORS; neu = True creates one.
''' </summary>
Public Class frm_doctors
    Inherits System.Windows.Forms.Form
    Public id As Integer
    Public neu As Boolean
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()

    Public Sub New()
        MyBase.New()
        Dim typ As New ComboBox
        typ.Name = "TYP_ID"
        typ.DropDownStyle = ComboBoxStyle.DropDownList
        fields = layout_fields(Me, New String() {"ANREDEKURZ|Anrede", "ANREDELANG|Anrede lang", "TITEL|Titel", "NAME|Name", _
            "VORNAME|Vorname", "ZUSATZ|Zusatz", "FACHRICHTUNG|Fachrichtung", "TYP_ID|Typ", "STRASSE|Straße", "PLZ|Plz", _
            "ORT|Ort", "LAND|Land", "TEL|Telefon", "MOBIL|Mobil", "FAX|Fax", "EMAIL|E-Mail", "WEB|Web", "FIRMA|Firma", _
            "LANR|LANR", "MANDANT|Mandant"}, typ)
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
    End Sub

    Private Sub frm_doctors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fill_ids(fields(7), "select ID, DESCRIPTION from T_DESCTYP order by DESCRIPTION")
        If neu Then
            Me.Text = "Neuer Empfänger"
            If WSS.Mandant <> "Alle" Then fields(19).Text = WSS.Mandant
        Else
            Me.Text = "Empfänger bearbeiten"
            read_record("T_DOCTORS", id, fields)
        End If
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        If Trim(fields(3).Text) = "" Then
            MsgBox("Bitte geben Sie einen Namen ein.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Try
            id = save_record("T_DOCTORS", id, neu, fields)
            neu = False
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Empfänger speichern")
        End Try
    End Sub
End Class
