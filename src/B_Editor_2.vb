' Declares a Windows form with multi-column combos such as cmb_patient, cmb_autor, cmb_formular
' and cmb_doctor, a Janus calendar combo, buttons and menu items for patients, doctors and fields,
' and a set of state fields. The constructor builds the base form and then calls
' InitializeComponent. Dispose releases the components container before handing off to the base
' form. The remaining fields hold ActiveReports objects, field counters, flags for a new report or
' a template, and folder paths built from WSS.AppPath.
Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form Designer generierter Code "

    ''' <summary>
    ''' In VB, field initializers run right after MyBase.New(), so lot, rpt_fields, pan_fertig and
    ''' both paths already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only an explicit Dispose call passes disposing = True, and only then is the container
    ''' released. The base call always runs last, so the form's own resources are freed whether or
    ''' not the container was created.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This container may remain Nothing, which is why Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmb_patient As MyMultiColumnCombo
    Friend WithEvents cmb_date As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents cmb_autor As MyMultiColumnCombo
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmb_fachbereich As MyMultiColumnCombo
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_new_doctor As System.Windows.Forms.Button
    Friend WithEvents btn_list_doctor As System.Windows.Forms.Button
    Friend WithEvents btn_new_patient As System.Windows.Forms.Button
    Friend WithEvents btn_list_patient As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_benutzer As System.Windows.Forms.Label
    Friend WithEvents lbl_ben As System.Windows.Forms.Label
    Friend WithEvents lbl_date As System.Windows.Forms.Label
    Friend WithEvents lbl_autor As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lbl_doctor As System.Windows.Forms.Label
    Friend WithEvents lbl_patient As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmb_formular As MyMultiColumnCombo
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_doctor As MyMultiColumnCombo
    Friend WithEvents txt_title As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MyPanel2 As System.Windows.Forms.Panel
    Friend WithEvents mnu_text_korrektur As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_text As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_field As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_previous_field As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_next_field As System.Windows.Forms.MenuItem
    Friend WithEvents pan_left As System.Windows.Forms.Panel
#End Region

    Dim saveAlert As Int32 = 0


#Region "Variablen"

    Private status As Integer
    Private force_close As Boolean
    Private data_changed As Boolean

    Private lot As New list_of_tables

    Private rpt As DataDynamics.ActiveReports.ActiveReport
    Private rpt_import As DataDynamics.ActiveReports.ActiveReport

    Private initialized As Boolean

    Private num_of_fields As Integer
    Private current_field As Integer
    Private full As Boolean = True

    Private PatientFill As Boolean = True
#End Region


#Region "variablen Aussenwelt"

    Public form_closed As Boolean

    Public form_title As String 'Überschrift des Reports

    ' Berichtsfelder ========================================================================================================
    Public current_usercontrol As UserControl1
    Public current_arcontrol As DataDynamics.ActiveReports.ARControl

#End Region


    ' Flag für Vorlage oder neuer Bericht =========================================================================================
    Public neue_bericht As Boolean
    Public als_vorlage As Boolean

    Public fachbereit As Integer

    ' Für Berichte Field- und Reportbibliothek ====================================================================================
    Private db_path As String = WSS.AppPath & "\DB\"
    Private rpt_path As String = WSS.AppPath & "\REPORTS\"
    Private rpt_file As String
    Private rpt_table As String
    Private rpt_fach_desc As String
    ''' <summary>
    ''' The array has three entries, so it can only be indexed with 0, 1 or 2; any other index
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Private arr_beh() As String = {"Frei", "Opzional", "Pflicht"}
    ''' <summary>
    ''' Hashtable keys must be unique: Add throws on a duplicate key, while assigning through the
    ''' indexer replaces the existing value.
    ''' </summary>
    Private rpt_fields As New Hashtable

    'Splitterposition Textcontrols für Border
    Private SplitterPosition As Integer = 0


    ' Zoom Factor für Textvergrösserung bei Fullscreen
    Private ZoomFactor As Decimal = 0.8D


#Region "Kontrollvariablen"

    ''' <summary>
    ''' The field has the same name as its type, which VB allows. Each form instance creates its own
    ''' pan_fertig when it is constructed.
    ''' </summary>
    Private pan_fertig As New pan_fertig

#End Region

End Class
