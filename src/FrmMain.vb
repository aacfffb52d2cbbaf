' Main window of a Windows Forms program, started from the shared Main. The constructor builds the
' designer controls, then looks through the command-line arguments for a spini=path entry and
' passes the first path that exists to XmlClass.SetIniFile. Dispose releases the designer's
' component container before the base form is disposed. The fields hold the designer's menu,
' toolbar and tree controls, the data adapter and datasets, splitters, panels, the status captions
' and state flags that other members of the partial class share.
Imports ADODB
Imports System.Management
Imports System.Text
Imports System.IO
Imports vb = Microsoft.VisualBasic

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "main()"
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for COM-based controls, the
    ''' clipboard and drag and drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Run blocks until the form closes, so the program ends when this window is closed.
        System.Windows.Forms.Application.Run(New FrmMain())
    End Sub
#End Region
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents DotNetMenuProvider1 As DotNetWidgets.DotNetMenuProvider
    Friend WithEvents tree_imagelist As System.Windows.Forms.ImageList
    Friend WithEvents tb1 As DotNetWidgets.DotNetToolbar
    Friend WithEvents pan_infotext As System.Windows.Forms.Panel
    Friend WithEvents lbl_infotext As System.Windows.Forms.Label
    Friend WithEvents tb1_btn_new As DotNetWidgets.DotNetToolbarButtonItem
    Friend WithEvents tb1_btn_edit As DotNetWidgets.DotNetToolbarButtonItem
    Friend WithEvents mnu_schnittstellen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_statusleiste As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Symbolleiste As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Schnellzugriffleiste As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Ordnerliste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OnlineSupporter As System.Windows.Forms.MenuItem
    Friend WithEvents tb1_lbl_mandant As DotNetWidgets.DotNetToolbarLabelItem

#Region "Variablen"
    Private components As System.ComponentModel.IContainer

    Dim loaded_layout As New StringBuilder()
    Dim loading As Boolean = True
    Dim als_vorlage As Boolean                          'hilfsvariable für speichern vorlage
    Dim da As New OleDb.OleDbDataAdapter                'daten adapter um datenbanksverbindung aufzubauen
    Dim ds_berichte As New DataSet
    Dim ds_formular As New DataSet

    'splitter
    Dim splitter1 As New Splitter
    Dim splitter2 As New Splitter

    'panels
    Dim pan_berichte As New pan_berichte
    Dim pan_formular As New pan_formular
    Dim pan_preview As New pan_preview

    'globale struktur 
    Dim lot As New list_of_tables

    'konstanten
    Const ber_status_max As Integer = 4
    ''' <summary>
    ''' Indexed by status number, so index 0 is a placeholder and the highest index equals
    ''' ber_status_max, 4.
    ''' </summary>
    Dim ber_status() As String = {"Zero", "In Bearbeitung", "Fertig zu Korrektur", "Freigegeben", "Archiviert"}

    'Buttonbar
    Dim butbar As Janus.Windows.ButtonBar.ButtonBarItem

    Public status As stat
    ''' <summary>
    ''' old_status starts as stat.doctor, while status keeps its type's default until something
    ''' assigns it.
    ''' </summary>
    Public old_status As stat = stat.doctor

    Dim butbar_changed As Boolean
    ''' <summary>
    ''' A VB array bound of 5 gives six slots, 0 to 5, all Nothing until they are filled.
    ''' </summary>
    Dim rowstyle(5) As Janus.Windows.GridEX.GridEXFormatStyle
    Dim flag As Boolean                                 'hilfsflag um gleichen eintrag anzuhaken / nur für berichte
    Dim treeLastIndex As New Collections.Hashtable
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so every WithEvents control exists before any other code
    ''' in the form touches it.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim arguments() As String
        ' The first element is the program's own path, which never matches the key and is simply
        ' skipped.
        arguments = System.Environment.GetCommandLineArgs

        For Each arg As String In arguments
            ' Lowercasing the whole argument before splitting on "=" makes the key
            ' case-insensitive, so SPINI=C:\a.ini yields the key spini.
            Select Case arg.ToLower.Split(New [Char]() {"="c})(0)
                Case "spini"
                    Dim ini_path As String
                    ini_path = arg.Substring(arg.IndexOf("="c) + 1)
                    ' A path that does not exist is ignored and the scan goes on, so a later spini
                    ' argument can still apply; Exit For makes the first existing path win.
                    If File.Exists(ini_path) Then
                        XmlClass.SetIniFile(ini_path)
                        Exit For
                    End If
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Components are released only when disposing is true, meaning Dispose was called explicitly
    ''' rather than from the finalizer; the base form is disposed in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Starts false for each new form.
    ''' </summary>
    Public dbIsRestored As Boolean = False

    Friend WithEvents ButtonBar1 As ButtonBarBase
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents mnu_txb_editor As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_status_4 As System.Windows.Forms.MenuItem
    Friend WithEvents menu_datei As System.Windows.Forms.MenuItem
    Friend WithEvents menu_ansicht As System.Windows.Forms.MenuItem
    Friend WithEvents menu_formular As System.Windows.Forms.MenuItem
    Friend WithEvents menu_bericht As System.Windows.Forms.MenuItem
    Friend WithEvents menu_hilfe As System.Windows.Forms.MenuItem
    Friend WithEvents cm_status As System.Windows.Forms.MenuItem
    Friend WithEvents cm_status_1 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_status_2 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_status_3 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_status_4 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents textbaustein_icon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnu_lizenzierung As System.Windows.Forms.MenuItem
    Friend WithEvents cm_new_bericht As System.Windows.Forms.MenuItem
    Friend WithEvents cm_als_vorlage As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_db_sync As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_db_backup As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_db_restore As System.Windows.Forms.MenuItem
    Friend WithEvents tb1_btn_print As DotNetWidgets.DotNetToolbarButtonItem
    Friend WithEvents cm_add_favorite As System.Windows.Forms.MenuItem
    Friend WithEvents cm_del_favorite As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_network_db As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_db_info As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_PC_VISIT As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_datei_datenbank As System.Windows.Forms.MenuItem
    Friend WithEvents cm_split1 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_split2 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_split3 As System.Windows.Forms.MenuItem
    Friend WithEvents tb1_Mandant As DotNetWidgets.DotNetToolbarComboBoxItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
End Class
