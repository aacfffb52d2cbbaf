''' <summary>
''' Edits one department of T_FACHBEREIT; neu = True creates one.
''' </summary>
Public Class frm_fachbereich
    Inherits stammdaten_form

    Public Sub New()
        MyBase.New("T_FACHBEREIT", "Fachbereich", 0, False, New String() {"TITLE|Name", "DESCRIPTION|Beschreibung"})
    End Sub
End Class
