''' <summary>
''' Edits one recipient (Empfänger) of T_DOCTORS; neu = True creates one.
''' </summary>
Public Class frm_doctors
    Inherits stammdaten_form

    Public Sub New()
        ' name_index 3 is NAME, the field that must not be empty. TYP_ID is replaced by a
        ' drop-down, so it stores a T_DESCTYP ID.
        MyBase.New("T_DOCTORS", "Empfänger", 3, True, New String() {"ANREDEKURZ|Anrede", "ANREDELANG|Anrede lang", "TITEL|Titel", "NAME|Name", _
            "VORNAME|Vorname", "ZUSATZ|Zusatz", "FACHRICHTUNG|Fachrichtung", "TYP_ID|Typ", "STRASSE|Straße", "PLZ|Plz", _
            "ORT|Ort", "LAND|Land", "TEL|Telefon", "MOBIL|Mobil", "FAX|Fax", "EMAIL|E-Mail", "WEB|Web", "FIRMA|Firma", _
            "LANR|LANR", "MANDANT|Mandant"}, _
            New ComboBox With {.Name = "TYP_ID", .DropDownStyle = ComboBoxStyle.DropDownList})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Filled before MyBase.OnLoad raises Load, so read_record can already select the saved
        ' TYP_ID by its index in Tag.
        fill_ids(fields(7), "select ID, DESCRIPTION from T_DESCTYP order by DESCRIPTION")
        MyBase.OnLoad(e)
    End Sub
End Class
