''' <summary>
''' Holds one record's data as public fields, mostly Int32 IDs plus a few strings and a Boolean,
''' with no methods or checks; callers read and set the fields directly.
''' </summary>
Public Class CR_info
    Public CR_ID As Int32
    Public f_id As Int32
    Public BID As Int32
    Public author_id As Int32
    Public benutzer_id As Int32
    Public datum As String
    Public patient_id As Int32
    Public doctor_id As Int32
    Public title As String
    Public fach_id As Int32
    Public status As Int32
    Public freidatum As String
    Public created As Boolean
    Public retval As Int32
    Public context_patient_id As Int32
    Public context_doctor_id As Int32
    Public betreff As String
End Class
