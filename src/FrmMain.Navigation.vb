' Builds and serves the main form's navigation tree. fill_tree_structure walks the root nodes of a
' TreeView and stores a SQL SELECT text in each node's Tag; for the employee and form roots it
' first adds child nodes from the database and then rewrites their Tags as queries.
' handle_treeview later reads the selected node, sets the form-wide status from the node's caption
' or its parent's caption, and either runs the Tag's query into the Janus grid or passes the Tag
' to the form or report detail methods. The tree must therefore be filled before selections are
' handled. The editor methods check a boolean field on WSS.BEN before opening a dialog, and
' prepare or restore shared WSS state around it.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports ADODB
Imports Janus.Windows.GridEX
Imports System.Management

Imports ICSharpCode.SharpZipLib.Zip




Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Roots are matched by their lower-cased caption only, so a root whose text matches none of
    ''' the branches keeps whatever Tag it already had. Renaming a root in the designer silently
    ''' leaves it without a query.
    ''' </summary>
    Private Sub fill_tree_structure(ByRef TV As TreeView)
        Dim sql_string As String

        Dim nroot, n, n1 As TreeNode
        Dim strsearch, search_for As String
        Dim general_sql_ending As String
        Dim nx As TreeNode
        For Each nroot In TV.Nodes
            strsearch = LCase(nroot.Text)
            If strsearch = "fachbereiche" Then
                ' Rows with an ID of 1 or lower are left out, and the same ID > 1 filter is used
                ' for recipients and patients.
                sql_string = "Select ID, title as [Name], description as [Beschreibung] from T_FACHBEREIT WHERE ID > 1 ORDER BY title"
                nroot.Tag = sql_string
            ElseIf (strsearch = "empfänger") Then
                ' The value "Alle" means no Mandant filter. Any other value is compared literally,
                ' with single quotes doubled so that A'B is sent as 'A''B'. In the filtered query,
                ' rows with a null mandant never match, so '(ohne IK)' can only appear when "Alle"
                ' is selected.
                If WSS.Mandant = "Alle" Then
                    sql_string = "Select T_DOCTORS.ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], titel as [Titel], fachrichtung as [Fachrichtung], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant] , T_DESCTYP.DESCRIPTION as [Typ] from T_DOCTORS LEFT JOIN T_DESCTYP ON T_DOCTORS.TYP_ID = T_DESCTYP.ID WHERE T_DOCTORS.ID > 1 AND aktiv = 1 ORDER BY name"
                Else
                    sql_string = "Select T_DOCTORS.ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], titel as [Titel], fachrichtung as [Fachrichtung], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant] , T_DESCTYP.DESCRIPTION as [Typ] from T_DOCTORS LEFT JOIN T_DESCTYP ON T_DOCTORS.TYP_ID = T_DESCTYP.ID WHERE T_DOCTORS.ID > 1 AND aktiv = 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' ORDER BY name"
                End If
                nroot.Tag = sql_string
            ElseIf strsearch = "patienten" Then
                ' Uses the same Mandant split as the recipient branch. This list also carries
                ' datum as the birth-date column and has no type join.
                If WSS.Mandant = "Alle" Then
                    sql_string = "Select ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz],datum as [Geburtsdatum],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant] from T_PATIENTS WHERE ID > 1 AND aktiv = 1 ORDER BY name"
                Else
                    sql_string = "Select ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz],datum as [Geburtsdatum],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant] from T_PATIENTS WHERE ID > 1 AND aktiv = 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' ORDER BY name"
                End If
                nroot.Tag = sql_string
            ElseIf strsearch = "mitarbeiter" Then
                sql_string = "select name as [Name],ID from T_BENUTZER WHERE T_BENUTZER.aktiv = 1 order by name "
                ' The loop below reads each child's Tag as a T_BENUTZER ID. This call must
                ' therefore leave one child per active user with that user's ID in Tag.
                lot.Fill_Node_With_Sql(WSS.access_connection, sql_string, nroot, -1)
                ' The root shows every active user. Because both joins are INNER, a user whose ART
                ' or BA value has no matching description row is missing from this list.
                sql_string = "SELECT T_BENUTZER.ID,  T_BENUTZER.KURZNAME as [Kurzname], T_BENUTZER.NAME as [Name], T_ART.DESCRIPTION as [Art], T_BENUTZER.BS as [Berichte schreiben], T_BENUTZER.BF as [Berichte freigeben], T_BENUTZER.FB as [Formulare bearbeiten], T_BENUTZER.TB as [Textbausteine bearbeiten], T_BENUTZER.BV as [Benutzer verwalten], T_BA.DESCRIPTION as [Berichte anzeigen], T_BENUTZER.STAN_BEN as [Automatisch anmelden] FROM (T_BENUTZER INNER JOIN T_ART ON T_BENUTZER.ART = T_ART.ID) INNER JOIN T_BA ON T_BENUTZER.BA = T_BA.ID WHERE T_BENUTZER.aktiv = 1"
                nroot.Tag = sql_string

                ' WSS.BEN.BA picks the report query used for the user children. Case 1 already
                ' ends in a WHERE on the logged-in user, while case 2 has no WHERE, so that the
                ' loop below can append one per user.
                Select Case WSS.BEN.BA
                    Case 0

                        sql_string = ""
                    Case 1 'eigene berichte bearbeiten
                        sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                " FROM (((((T_CROSS INNER JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) INNER JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID)  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID  " & _
                                " WHERE T_CROSS.BENUTZER_ID = " & WSS.BEN.ID
                    Case 2 'alle berichte bearbeiten
                        sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                   " FROM (((((T_CROSS LEFT JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) LEFT JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID)  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID  "
                End Select
                search_for = sql_string
                ' Worked example: with BA = 2, the child with Tag 9 gets the case-2 query plus
                ' WHERE t_cross.benutzer_id = 9 ORDER BY T_CROSS.DATUM. With BA = 1 and logged-in
                ' ID 7, only the child tagged 7 gets the own-reports query. Every other child gets
                ' "", which handle_treeview turns into the missing-permission message.
                For Each n In nroot.Nodes
                    sql_string = "select title,id from t_cross where benutzer_id = " & n.Tag
                    If WSS.BEN.BA = 2 Then 'ALLE BERICHTE BEARBEITEN
                        n.Tag = search_for & " WHERE t_cross.benutzer_id = " & n.Tag & " ORDER BY T_CROSS.DATUM"
                    Else 'eigene oder gar keine
                        ' This compares the Tag left by the fill step with the logged-in ID. The
                        ' Tag is overwritten here, so after this loop it no longer holds the ID.
                        If n.Tag = WSS.BEN.ID Then
                            n.Tag = search_for
                        Else
                            n.Tag = ""
                        End If
                    End If

                Next n
            ElseIf strsearch = "formulare" Then
                ' Despite its name, this variable holds the shared SELECT column list. The FROM
                ' and WHERE parts are appended separately for the root, each group child and the
                ' favourites node.
                general_sql_ending = "SELECT T_FORMULAR.F_ID as ID, T_FORMULAR.TITLE as [Titel], T_BENUTZER.NAME AS [Benutzer], T_FORMULAR.DATUM as [Datum], T_FORMULAR.VERSION as [Version], T_DESCGROUP.DESC_GROUP as [Gruppe], T_FORMULAR.FAVORITEN as [Favoriten], Format(T_FORMULAR.MOD_DATE, 'dd-MM-yyyy HH:mm') as [Änderungsdatum] "
                sql_string = "select desc_group, id from t_descgroup order by desc_group"
                ' The loop below reads each child's Tag as a T_DESCGROUP ID, one child per group.
                lot.Fill_Node_With_Sql(WSS.access_connection, sql_string, nroot, -1)
                sql_string = general_sql_ending & " FROM (T_FORMULAR INNER JOIN T_BENUTZER ON T_FORMULAR.AUTHOR_ID = T_BENUTZER.ID) INNER JOIN T_DESCGROUP ON T_FORMULAR.GROUP_ID = T_DESCGROUP.ID " & _
                                        " WHERE T_FORMULAR.AKTIV > 0 " & _
                                        " ORDER BY T_FORMULAR.TITLE"
                ' The root lists all active forms of every group. A form whose author or group row
                ' is missing drops out because of the INNER JOINs.
                nroot.Tag = sql_string
                search_for = general_sql_ending & " FROM (T_FORMULAR INNER JOIN T_BENUTZER ON T_FORMULAR.AUTHOR_ID = T_BENUTZER.ID) INNER JOIN T_DESCGROUP ON T_FORMULAR.GROUP_ID = T_DESCGROUP.ID "
                For Each nx In nroot.Nodes
                    sql_string = "select title,f_id from t_formular where group_id = " & nx.Tag & " AND T_FORMULAR.GROUP_ID > 0 " & " order by title"

                    ' Replaces the group ID in the Tag with the filtered query. For group 3, the
                    ' Tag becomes the shared head plus WHERE T_FORMULAR.AKTIV > 0 AND
                    ' T_FORMULAR.group_ID = 3 ORDER BY T_FORMULAR.TITLE.
                    nx.Tag = search_for & " WHERE T_FORMULAR.AKTIV > 0 AND T_FORMULAR.group_ID = " & nx.Tag & " ORDER BY T_FORMULAR.TITLE"
                Next nx
                ' Added after the loop so its Tag is not treated as a group ID. The leading space
                ' puts it at the top of an alphabetic list and is removed again from the caption
                ' label in handle_treeview.
                n1 = nroot.Nodes.Add(" Favoriten")
                n1.Tag = general_sql_ending & " FROM (T_FORMULAR INNER JOIN T_BENUTZER ON T_FORMULAR.AUTHOR_ID = T_BENUTZER.ID) INNER JOIN T_DESCGROUP ON T_FORMULAR.GROUP_ID = T_DESCGROUP.ID " & _
                                        " WHERE T_FORMULAR.AKTIV > 0 AND T_FORMULAR.FAVORITEN = true " & _
                                        " ORDER BY T_FORMULAR.TITLE"
                ' The node reuses the root's icon for both the normal and the selected state.
                n1.ImageIndex = nroot.ImageIndex
                n1.SelectedImageIndex = n1.ImageIndex
            ElseIf strsearch = "berichte" Then
                ' Case 1 limits reports to the logged-in user through INNER JOINs on both user
                ' aliases. Case 2 uses LEFT JOINs, so reports whose user or author row is missing
                ' still appear with empty names. With a Mandant other than "Alle", the extra INNER
                ' JOIN on T_PATIENTS drops reports without a matching patient. Every query
                ' excludes T_CROSS.ID 0.
                Select Case WSS.BEN.BA
                    Case 0
                        sql_string = ""
                    Case 1 'eigene berichte bearbeiten
                        If WSS.Mandant = "Alle" Then
                            sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                         " FROM (((((T_CROSS INNER JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) INNER JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID)  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID  " & _
                                         " WHERE T_CROSS.BENUTZER_ID = " & WSS.BEN.ID & " " & " AND T_CROSS.ID > 0 ORDER BY T_CROSS.DATUM  "
                        Else
                            sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                         " FROM ((((((T_CROSS INNER JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) INNER JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID)  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID)  " & _
                                         " INNER JOIN T_PATIENTS ON T_PATIENTS.ID = T_CROSS.PATIENT_ID " & _
                                         " WHERE T_CROSS.BENUTZER_ID = " & WSS.BEN.ID & _
                                         "  and T_PATIENTS.mandant = '" & Replace(WSS.Mandant, "'", "''") & "' AND T_CROSS.ID > 0 ORDER BY T_CROSS.DATUM  "
                        End If
                    Case 2 'alle berichte bearbeiten
                        If WSS.Mandant = "Alle" Then
                            sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                         " FROM (((((T_CROSS LEFT JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) LEFT JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID)  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID   " & _
                                         " WHERE T_CROSS.ID > 0 ORDER BY T_CROSS.DATUM  "
                        Else
                            sql_string = "SELECT T_CROSS.ID as ID, T_CROSS.STATUS as [ID_status], T_CROSS.TITLE AS [Bericht], T_CROSS.BETREFF AS [Betreff], T_CROSS.DATUM as [Datum], T_DESCSTATUS.desc as [Status], T_BENUTZER.NAME AS [Benutzer], T_BENUTZER_1.NAME AS [Autor], T_FORMULAR.TITLE AS [Formular], T_DESCGROUP.DESC_GROUP AS [Gruppe], T_FACHBEREIT.title AS [Fachbereich], (select top 1 iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS PA where PA.ID = T_CROSS.PATIENT_ID) as Mandant " & _
                                         " FROM ((((((T_CROSS LEFT JOIN T_BENUTZER ON T_CROSS.BENUTZER_ID = T_BENUTZER.ID) LEFT JOIN T_BENUTZER AS T_BENUTZER_1 ON T_CROSS.AUTHOR_ID = T_BENUTZER_1.ID )  INNER JOIN T_FORMULAR ON T_CROSS.F_ID = T_FORMULAR.F_ID) LEFT JOIN T_FACHBEREIT ON T_CROSS.FACH_ID = T_FACHBEREIT.ID) LEFT JOIN T_DESCGROUP ON  T_FORMULAR.GROUP_ID = T_DESCGROUP.ID) INNER JOIN T_DESCSTATUS ON T_CROSS.STATUS = T_DESCSTATUS.ID)  " & _
                                         " INNER JOIN T_PATIENTS ON T_PATIENTS.ID = T_CROSS.PATIENT_ID  " & _
                                         " WHERE T_CROSS.ID > 0  and T_PATIENTS.mandant = '" & Replace(WSS.Mandant, "'", "''") & "' ORDER BY T_CROSS.DATUM  "
                        End If
                End Select


                ' When BA is 0, the root gets "". handle_treeview then finds no "select", takes
                ' the bericht path and shows the permission message instead of the grid.
                nroot.Tag = sql_string
            ElseIf strsearch = "textbausteine" Then


                ' Text blocks are not filtered by Mandant or by active state. Entries without a
                ' matching status or author row drop out because of the INNER JOINs.
                sql_string = "SELECT T_TXB.ID, T_TXB.name as [Name], T_TXB.description as [Beschreibung], T_BENUTZER.NAME As [Benutzer], T_DESCSTATUS.desc As [Status], T_TXB.user_version As [Kundenversion], T_TXB.owner_version As [Herstellerversion], T_TXB.datum as [Datum] FROM (T_TXB INNER JOIN T_DESCSTATUS ON T_TXB.STATUS_ID = T_DESCSTATUS.ID) INNER JOIN T_BENUTZER ON T_TXB.AUTOR_ID = T_BENUTZER.ID"
                nroot.Tag = sql_string
            End If
        Next nroot

    End Sub


    ''' <summary>
    ''' The grid is made visible and the message label hidden before anything else, so only the
    ''' permission branch below can hide the grid again. The form and report IDs in WSS are zeroed
    ''' on every selection, even when the selection leads to no query.
    ''' </summary>
    Private Sub handle_treeview()
        WSS.gridroot = True
        datagrid.Visible = True
        lbl_msg.Visible = False
        Dim search_for As String
        Dim node_type, temp_type As String
        Dim current_node, parent_node As TreeNode
        current_node = TreeView1.SelectedNode
        ' Returning here still leaves the grid shown and WSS.gridroot set.
        If current_node Is Nothing Then Exit Sub
        WSS.WSC.CR_ID = 0
        WSS.WSF.f_id = 0
        node_type = LCase(current_node.Text)
        If node_type = "formulare" Then
            status = stat.formular
        ElseIf node_type = "berichte" Then
            status = stat.bericht
        ElseIf node_type = "empfänger" Then
            status = stat.doctor
        ElseIf node_type = "mitarbeiter" Then
            status = stat.mitarbeiter
        ElseIf node_type = "patienten" Then
            status = stat.patient
        ElseIf node_type = "textbausteine" Then
            status = stat.textbaustein
        ElseIf node_type = "fachbereiche" Then
            status = stat.fachbereich
        Else
            ' A child of the employee root counts as a report list, and a child of the forms root
            ' counts as a form list. Nodes anywhere else keep the status from the previous
            ' selection.
            If Not current_node.Parent Is Nothing Then
                parent_node = current_node.Parent
                temp_type = LCase(parent_node.Text)
                If temp_type = "mitarbeiter" Then
                    status = stat.bericht
                ElseIf temp_type = "formulare" Then

                    status = stat.formular
                End If
            End If


        End If
        ' With the default path separator, a FullPath of "Formulare\ Favoriten" becomes
        ' "Formulare:  Favoriten". The second Replace then collapses the double space left by the
        ' favourites node's leading blank to "Formulare: Favoriten".
        lbl_infotext.Text = Replace(current_node.FullPath, "\", ": ")
        lbl_infotext.Text = Replace(lbl_infotext.Text, ":  ", ": ")
        ' Any Tag that contains "select" in any letter case is run as a grid query. Tags without
        ' it go to the detail handlers below, depending on the current status.
        If InStr(1, LCase(current_node.Tag), "select") Then
            search_for = current_node.Tag
            update_janusgrid(WSS.access_connection, search_for, datagrid)
        Else
            ' Only the form and report statuses have a handler here. For every other status, a Tag
            ' without a query does nothing beyond the label and menu updates.
            Select Case status
                Case stat.formular
                    Fill_formular_info(current_node.Tag)
                Case stat.bericht
                    'bestimmen ob man ihn anzeigen darf
                    reset_status_menu()

                    ' A Tag of Nothing skips both branches, leaving the grid visible with its
                    ' previous contents. A Tag of "" is the marker written by fill_tree_structure
                    ' for reports the user may not see.
                    If Not current_node.Tag Is Nothing Then

                        If Not (current_node.Tag = "") Then
                            Fill_bericht_info(current_node.Tag)
                            set_status_menu()
                        Else
                            datagrid.Visible = False
                            lbl_msg.Text = "Sie haben nicht die nötigen Berechtigungen, um Berichte anzuzeigen."
                            lbl_msg.Visible = True

                        End If
                    End If
            End Select
        End If


        ' Menus and the saved grid layout are refreshed on every path past the early exit. The
        ' layout is looked up by get_status_name, so status must already be set above.
        set_menu_items()



        WSS.load_grid_layout(datagrid, get_status_name())
        ' The group-by hint is set after the layout is loaded, so a loaded layout cannot overwrite
        ' it.
        datagrid.BuiltInTexts(GridEXBuiltInText.GroupByBoxInfo) = "Spaltenüberschrift hierhin ziehen, um nach dieser Spalte zu gruppieren"
    End Sub
    Sub check_rights()
        Select Case status
            Case stat.bericht

            Case stat.formular

            Case stat.mitarbeiter

            Case stat.doctor

            Case stat.patient

            Case stat.textbaustein

        End Select
    End Sub
    ''' <summary>
    ''' Uses the licence header as the window caption when it is non-empty, and a fixed caption
    ''' otherwise.
    ''' </summary>
    Private Sub set_form_title()
        If Lizenzierung.ProgramHeader = "" Then
            Me.Text = "Starke Berichte 4"
        Else
            Me.Text = Lizenzierung.ProgramHeader
        End If

    End Sub

    ''' <summary>
    ''' Returns at once, with a message, when WSS.BEN.FB is False. For do_edit, the current WSS.WSF
    ''' contents are left unchanged for the designer. For do_new, the group and title are saved
    ''' first, because the group_choice dialog writes into the same shared fields.
    ''' </summary>
    Private Sub call_Designer(ByVal modo As mode)
        Dim f1 As Designer

        Dim tmp_group_id As Integer
        Dim tmp_group_title As String

        Try
            If WSS.BEN.FB = False Then
                Dim message As String
                message = "Sie verfügen nicht über die notwendigen Rechte, um Formulare zu bearbeiten."
                Dim title As String = "Formular bearbeiten"
                ' Display the message box.
                MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            tmp_group_id = WSS.WSF.group_id
            tmp_group_title = WSS.WSF.title

            Select Case modo
                Case mode.do_edit
                Case mode.do_new
                    Dim f As New group_choice
                    f.ShowDialog()

                    ' A group ID of 0 or an empty title after the dialog is treated as a cancel.
                    ' The saved group and title are restored and the designer is not opened.
                    If WSS.WSF.group_id = 0 Or (WSS.WSF.title = "") Then
                        WSS.WSF.group_id = tmp_group_id
                        WSS.WSF.title = tmp_group_title
                        Exit Sub
                    End If
                    ' A new form starts with the current user as author and with ID 0 and version
                    ' 0, and WSS.WSC.status is set to 1 before the designer opens.
                    WSS.WSF.author_id = WSS.BEN.ID
                    WSS.WSF.f_id = 0
                    WSS.WSF.version = 0
                    WSS.WSC.status = 1 'Bericht anlage
            End Select

            f1 = New Designer
            f1.ShowDialog()
        Catch ex As Exception
            ' Any exception from the dialogs is shown with its message and stack trace rather than
            ' passed to the caller.
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler 2: Formulardesigner ausführen")
        End Try
    End Sub


    ''' <summary>
    ''' Returns at once, with a message, when WSS.BEN.TB is False. Modes other than do_edit and
    ''' do_new open nothing.
    ''' </summary>
    Private Sub call_textbaustein_editor(ByVal modo As mode)
        If WSS.BEN.TB = False Then
            Dim message As String
            message = "Sie verfügen nicht über die notwendigen Rechte, um Textbausteine zu bearbeiten."
            Dim title As String = "Textbaustein bearbeiten"
            ' Display the message box.
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Select Case modo
            Case mode.do_edit
                WSS.TXB.neue = False
                Dim xsd_edit As New testxml
                ' Loads the entry for WSS.TXB.ID into shared state before do_load_textbaustein
                ' builds the editor's tree, so this order must be kept.
                get_Textbaustein_info(WSS.TXB.ID)
                xsd_edit.do_load_textbaustein(xsd_edit.TreeView1, xsd_edit.ht)
                xsd_edit.ShowDialog()
            Case mode.do_new

                ' ID and name are cleared and neue is set before txb_choice opens. The editor only
                ' opens if that dialog sets WSS.TXB.created to True.
                WSS.TXB.ID = 0
                WSS.TXB.name = ""
                WSS.TXB.neue = True
                Dim txb_c As New txb_choice
                txb_c.ShowDialog()
                If WSS.TXB.created = False Then Exit Sub

                Dim xsd_edit As New testxml
                xsd_edit.ShowDialog()
            Case Else
        End Select


    End Sub
    ''' <summary>
    ''' Reads the user ID from the first cell of the first selected grid row. Edit mode therefore
    ''' needs at least one selected row.
    ''' </summary>
    Private Sub call_mitarbeiter_editor(ByVal modo As mode)
            If WSS.BEN.BV = False Then
                ' Without the BV right a user may only edit their own row and create no user.
                If modo = mode.do_edit AndAlso WSS.BEN.ID = Me.datagrid.SelectedItems(0).GetRow.Cells(0).Value Then
                    WSS.BEN.OwnUserOnly = True
                Else
                    Dim message As String
                    message = "Sie verfügen nicht über die notwendigen Rechte, um Benutzer zu bearbeiten."
                    Dim title As String = "Benutzer bearbeiten"
                    ' Display the message box.
                    MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                ' Users who hold the right always start with OwnUserOnly cleared, so a flag left
                ' from an earlier self-edit does not carry over.
                WSS.BEN.OwnUserOnly = False

            End If
        Dim neuer_b As New Frm_Benutzer
        Select Case modo

            Case mode.do_new
                neuer_b.neue = True
            Case mode.do_edit
                ' The same first-cell ID as in the rights check is handed to the dialog as the
                ' user to edit.
                neuer_b.TEMP_BEN.ID = Me.datagrid.SelectedItems(0).GetRow.Cells(0).Value
                neuer_b.neue = False
            Case Else

        End Select
        neuer_b.ShowDialog()
        ' User data is reloaded after the dialog only when OwnUserOnly is False, which is the case
        ' for users who passed the rights check through WSS.BEN.BV.
        If WSS.BEN.OwnUserOnly = False Then init_benutzer()

    End Sub


End Class
