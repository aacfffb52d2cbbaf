' Report helpers of db_functions: the kind of a report control, the report's data source connection and its extra fields.
Partial Module db_functions

    Public Enum DataDynamicsType
        none
        textbox
        checkbox
        picturebox
        label
    End Enum

    Public Function get_datadynamics_type(ByVal ctrl As Object) As DataDynamicsType
        If TypeOf ctrl Is DataDynamics.ActiveReports.TextBox Then Return DataDynamicsType.textbox
        If TypeOf ctrl Is DataDynamics.ActiveReports.CheckBox Then Return DataDynamicsType.checkbox
        If TypeOf ctrl Is DataDynamics.ActiveReports.Picture Then Return DataDynamicsType.picturebox
        If TypeOf ctrl Is DataDynamics.ActiveReports.Label Then Return DataDynamicsType.label
        Return DataDynamicsType.none
    End Function

    ''' <summary>
    ''' The report reads from the application's own database, whatever connection it was saved with.
    ''' </summary>
    Public Sub patch_oledb(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        Dim ds As DataDynamics.ActiveReports.DataSources.OleDBDataSource = TryCast(rpt.DataSource, DataDynamics.ActiveReports.DataSources.OleDBDataSource)
        If Not ds Is Nothing Then
            ds.ConnectionString = WSS.access_connstring
        End If
    End Sub

    ''' <summary>
    ''' Fields whose tag is "_DATE_" or "_TIME_" are not stored with the report (B_Editor skips tags
    ''' starting with "_"); they show the date or time at display.
    ''' </summary>
    Public Sub set_extra_field(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        For Each s As DataDynamics.ActiveReports.Section In rpt.Sections
            For Each c As DataDynamics.ActiveReports.ARControl In s.Controls
                If TypeOf c Is DataDynamics.ActiveReports.ARTextControl Then
                    Select Case UCase(CStr(c.Tag))
                        Case "_DATE_" : CType(c, DataDynamics.ActiveReports.ARTextControl).Text = Format(Now, "dd.MM.yyyy")
                        Case "_TIME_" : CType(c, DataDynamics.ActiveReports.ARTextControl).Text = Format(Now, "HH:mm")
                    End Select
                End If
            Next
        Next
    End Sub

End Module
