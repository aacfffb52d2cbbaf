Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ButtonBarGroup1 As Janus.Windows.ButtonBar.ButtonBarGroup
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        ButtonBarGroup1 = New Janus.Windows.ButtonBar.ButtonBarGroup
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.menu_datei = New System.Windows.Forms.MenuItem
        Me.mnu_datei_drucker = New System.Windows.Forms.MenuItem
        Me.mnu_schnittstellen = New System.Windows.Forms.MenuItem
        Me.mnu_import = New System.Windows.Forms.MenuItem
        Me.mnu_import_formulare = New System.Windows.Forms.MenuItem
        Me.mnu_import_textbausteine = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnu_login = New System.Windows.Forms.MenuItem
        Me.mnu_lizenzierung = New System.Windows.Forms.MenuItem
        Me.mnu_db_sync = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnu_datei_datenbank = New System.Windows.Forms.MenuItem
        Me.mnu_network_db = New System.Windows.Forms.MenuItem
        Me.mnu_db_info = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnu_db_backup = New System.Windows.Forms.MenuItem
        Me.mnu_db_restore = New System.Windows.Forms.MenuItem
        Me.mnu_stammdaten = New System.Windows.Forms.MenuItem
        Me.mnu_stammdaten_doctor = New System.Windows.Forms.MenuItem
        Me.mnu_stammdaten_patient = New System.Windows.Forms.MenuItem
        Me.mnu_benutzer_verwaltung = New System.Windows.Forms.MenuItem
        Me.mnu_fachbereit_manager = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnu_datei_beenden = New System.Windows.Forms.MenuItem
        Me.menu_ansicht = New System.Windows.Forms.MenuItem
        Me.mnu_statusleiste = New System.Windows.Forms.MenuItem
        Me.mnu_Symbolleiste = New System.Windows.Forms.MenuItem
        Me.mnu_Schnellzugriffleiste = New System.Windows.Forms.MenuItem
        Me.mnu_Ordnerliste = New System.Windows.Forms.MenuItem
        Me.mnu_infotext = New System.Windows.Forms.MenuItem
        Me.menu_formular = New System.Windows.Forms.MenuItem
        Me.mnu_new_formular = New System.Windows.Forms.MenuItem
        Me.mnu_formular_bearbeiten = New System.Windows.Forms.MenuItem
        Me.mnu_formular_organisieren = New System.Windows.Forms.MenuItem
        Me.mnu_formular_delete = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnu_formular_vorschau = New System.Windows.Forms.MenuItem
        Me.mnu_formular_drucken = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnu_txb_editor = New System.Windows.Forms.MenuItem
        Me.menu_bericht = New System.Windows.Forms.MenuItem
        Me.mnu_neue_berichte = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_bearbeiten = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_als_vorlage = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_change_status = New System.Windows.Forms.MenuItem
        Me.mnu_status_1 = New System.Windows.Forms.MenuItem
        Me.mnu_status_2 = New System.Windows.Forms.MenuItem
        Me.mnu_status_3 = New System.Windows.Forms.MenuItem
        Me.mnu_status_4 = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_delete = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_vorschau = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_drucken = New System.Windows.Forms.MenuItem
        Me.mnu_berichte_einstellungen = New System.Windows.Forms.MenuItem
        Me.menu_hilfe = New System.Windows.Forms.MenuItem
        Me.mnu_help_info = New System.Windows.Forms.MenuItem
        Me.mnu_help_content = New System.Windows.Forms.MenuItem
        Me.mnu_PC_VISIT = New System.Windows.Forms.MenuItem
        Me.mnu_OnlineSupporter = New System.Windows.Forms.MenuItem
        Me.datagrid = New Janus.Windows.GridEX.GridEX
        Me.cmenu_grid = New System.Windows.Forms.ContextMenu
        Me.cm_new_bericht = New System.Windows.Forms.MenuItem
        Me.cm_als_vorlage = New System.Windows.Forms.MenuItem
        Me.cm_split1 = New System.Windows.Forms.MenuItem
        Me.cm_new = New System.Windows.Forms.MenuItem
        Me.cm_edit = New System.Windows.Forms.MenuItem
        Me.cm_delete = New System.Windows.Forms.MenuItem
        Me.cm_split2 = New System.Windows.Forms.MenuItem
        Me.cm_status = New System.Windows.Forms.MenuItem
        Me.cm_status_1 = New System.Windows.Forms.MenuItem
        Me.cm_status_2 = New System.Windows.Forms.MenuItem
        Me.cm_status_3 = New System.Windows.Forms.MenuItem
        Me.cm_status_4 = New System.Windows.Forms.MenuItem
        Me.cm_preview = New System.Windows.Forms.MenuItem
        Me.cm_split3 = New System.Windows.Forms.MenuItem
        Me.cm_add_favorite = New System.Windows.Forms.MenuItem
        Me.cm_del_favorite = New System.Windows.Forms.MenuItem
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.cmenu_tree = New System.Windows.Forms.ContextMenu
        Me.cnt_schnellzugriffleiste = New System.Windows.Forms.MenuItem
        Me.tree_imagelist = New System.Windows.Forms.ImageList(Me.components)
        Me.zugriff_imagelist = New System.Windows.Forms.ImageList(Me.components)
        Me.DotNetMenuProvider1 = New DotNetWidgets.DotNetMenuProvider
        Me.tb1_btn_new = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1 = New DotNetWidgets.DotNetToolbar
        Me.tb1_btn_edit = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_delete = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_vorschau = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_print = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_login = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_layout_save = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_lbl_mandant = New DotNetWidgets.DotNetToolbarLabelItem
        Me.tb1_Mandant = New DotNetWidgets.DotNetToolbarComboBoxItem
        Me.tb_imagelist = New System.Windows.Forms.ImageList(Me.components)
        Me.pan_infotext = New System.Windows.Forms.Panel
        Me.lbl_infotext = New System.Windows.Forms.Label
        Me.ButtonBar1 = New ButtonBarBase
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.PrintDialog = New System.Windows.Forms.PrintDialog
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Tab_Details = New System.Windows.Forms.TabPage
        Me.Tab_Preview = New System.Windows.Forms.TabPage
        Me.doctor_icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.patient_icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lbl_msg = New System.Windows.Forms.Label
        Me.fachbereich_icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.textbaustein_icon = New System.Windows.Forms.NotifyIcon(Me.components)
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_infotext.SuspendLayout()
        CType(Me.ButtonBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menu_datei, Me.menu_ansicht, Me.menu_formular, Me.menu_bericht, Me.menu_hilfe})
        '
        'menu_datei
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_datei, True)
        Me.menu_datei.Index = 0
        Me.menu_datei.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_datei_drucker, Me.mnu_schnittstellen, Me.mnu_import, Me.MenuItem3, Me.mnu_login, Me.mnu_lizenzierung, Me.mnu_db_sync, Me.MenuItem4, Me.mnu_datei_datenbank, Me.mnu_stammdaten, Me.mnu_fachbereit_manager, Me.MenuItem17, Me.mnu_datei_beenden})
        Me.menu_datei.Text = "Datei"
        '
        'mnu_datei_drucker
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_datei_drucker, True)
        Me.mnu_datei_drucker.Enabled = False
        Me.mnu_datei_drucker.Index = 0
        Me.mnu_datei_drucker.Text = "Drucker einrichten"
        '
        'mnu_schnittstellen
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_schnittstellen, True)
        Me.mnu_schnittstellen.Index = 1
        Me.mnu_schnittstellen.Text = "Schnittstellen"
        Me.mnu_schnittstellen.Visible = False
        '
        'mnu_import
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_import, True)
        Me.mnu_import.Index = 2
        Me.mnu_import.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_import_formulare, Me.mnu_import_textbausteine})
        Me.mnu_import.Text = "Importieren..."
        Me.mnu_import.Visible = False
        '
        'mnu_import_formulare
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_import_formulare, True)
        Me.mnu_import_formulare.Index = 0
        Me.mnu_import_formulare.Text = "Formulare"
        '
        'mnu_import_textbausteine
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_import_textbausteine, True)
        Me.mnu_import_textbausteine.Index = 1
        Me.mnu_import_textbausteine.Text = "Textbausteine"
        '
        'MenuItem3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem3, True)
        Me.MenuItem3.Index = 3
        Me.MenuItem3.Text = "-"
        '
        'mnu_login
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_login, True)
        Me.mnu_login.Index = 4
        Me.mnu_login.Text = "Anmelden..."
        '
        'mnu_lizenzierung
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_lizenzierung, True)
        Me.mnu_lizenzierung.Index = 5
        Me.mnu_lizenzierung.Text = "Lizenzierung"
        '
        'mnu_db_sync
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_db_sync, True)
        Me.mnu_db_sync.Enabled = False
        Me.mnu_db_sync.Index = 6
        Me.mnu_db_sync.Text = "Daten aus Dortebex Praxis importieren..."
        '
        'MenuItem4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem4, True)
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "-"
        '
        'mnu_datei_datenbank
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_datei_datenbank, True)
        Me.mnu_datei_datenbank.Enabled = False
        Me.mnu_datei_datenbank.Index = 8
        Me.mnu_datei_datenbank.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_network_db, Me.mnu_db_info, Me.MenuItem13, Me.mnu_db_backup, Me.mnu_db_restore})
        Me.mnu_datei_datenbank.Text = "Datenbank"
        '
        'mnu_network_db
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_network_db, True)
        Me.mnu_network_db.Index = 0
        Me.mnu_network_db.Text = "Netzwerk"
        '
        'mnu_db_info
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_db_info, True)
        Me.mnu_db_info.Index = 1
        Me.mnu_db_info.Text = "Datenbank Info"
        '
        'MenuItem13
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem13, True)
        Me.MenuItem13.Index = 2
        Me.MenuItem13.Text = "-"
        '
        'mnu_db_backup
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_db_backup, True)
        Me.mnu_db_backup.Index = 3
        Me.mnu_db_backup.Text = "Sichern"
        '
        'mnu_db_restore
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_db_restore, True)
        Me.mnu_db_restore.Index = 4
        Me.mnu_db_restore.Text = "Wiederherstellen"
        '
        'mnu_stammdaten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_stammdaten, True)
        Me.mnu_stammdaten.Index = 9
        Me.mnu_stammdaten.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_stammdaten_doctor, Me.mnu_stammdaten_patient, Me.mnu_benutzer_verwaltung})
        Me.mnu_stammdaten.Text = "Stammdaten.."
        Me.mnu_stammdaten.Visible = False
        '
        'mnu_stammdaten_doctor
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_stammdaten_doctor, True)
        Me.mnu_stammdaten_doctor.Index = 0
        Me.mnu_stammdaten_doctor.Text = "Empfänger verwalten"
        Me.mnu_stammdaten_doctor.Visible = False
        '
        'mnu_stammdaten_patient
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_stammdaten_patient, True)
        Me.mnu_stammdaten_patient.Index = 1
        Me.mnu_stammdaten_patient.Text = "Patienten verwalten"
        Me.mnu_stammdaten_patient.Visible = False
        '
        'mnu_benutzer_verwaltung
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_benutzer_verwaltung, True)
        Me.mnu_benutzer_verwaltung.Index = 2
        Me.mnu_benutzer_verwaltung.Text = "Benutzer verwalten"
        '
        'mnu_fachbereit_manager
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_fachbereit_manager, True)
        Me.mnu_fachbereit_manager.Index = 10
        Me.mnu_fachbereit_manager.Text = "Fachbereiche Manager..."
        Me.mnu_fachbereit_manager.Visible = False
        '
        'MenuItem17
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem17, True)
        Me.MenuItem17.Index = 11
        Me.MenuItem17.Text = "-"
        '
        'mnu_datei_beenden
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_datei_beenden, True)
        Me.mnu_datei_beenden.Index = 12
        Me.mnu_datei_beenden.Text = "Beenden"
        '
        'menu_ansicht
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_ansicht, True)
        Me.menu_ansicht.Enabled = False
        Me.menu_ansicht.Index = 1
        Me.menu_ansicht.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_statusleiste, Me.mnu_Symbolleiste, Me.mnu_Schnellzugriffleiste, Me.mnu_Ordnerliste, Me.mnu_infotext})
        Me.menu_ansicht.Text = "Ansicht"
        '
        'mnu_statusleiste
        '
        Me.mnu_statusleiste.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_statusleiste, True)
        Me.mnu_statusleiste.Index = 0
        Me.mnu_statusleiste.Text = "Statusleiste"
        '
        'mnu_Symbolleiste
        '
        Me.mnu_Symbolleiste.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Symbolleiste, True)
        Me.mnu_Symbolleiste.Index = 1
        Me.mnu_Symbolleiste.Text = "Symbolleiste"
        '
        'mnu_Schnellzugriffleiste
        '
        Me.mnu_Schnellzugriffleiste.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Schnellzugriffleiste, True)
        Me.mnu_Schnellzugriffleiste.Index = 2
        Me.mnu_Schnellzugriffleiste.Text = "Schnellzugriffsleiste"
        '
        'mnu_Ordnerliste
        '
        Me.mnu_Ordnerliste.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Ordnerliste, True)
        Me.mnu_Ordnerliste.Index = 3
        Me.mnu_Ordnerliste.Text = "Ordnerliste"
        '
        'mnu_infotext
        '
        Me.mnu_infotext.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_infotext, True)
        Me.mnu_infotext.Index = 4
        Me.mnu_infotext.Text = "Info text"
        '
        'menu_formular
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_formular, True)
        Me.menu_formular.Enabled = False
        Me.menu_formular.Index = 2
        Me.menu_formular.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_new_formular, Me.mnu_formular_bearbeiten, Me.mnu_formular_organisieren, Me.mnu_formular_delete, Me.MenuItem9, Me.mnu_formular_vorschau, Me.mnu_formular_drucken, Me.MenuItem7, Me.mnu_txb_editor})
        Me.menu_formular.Text = "Formular"
        '
        'mnu_new_formular
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_new_formular, True)
        Me.mnu_new_formular.Index = 0
        Me.mnu_new_formular.Text = "Neue"
        Me.mnu_new_formular.Visible = False
        '
        'mnu_formular_bearbeiten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_formular_bearbeiten, True)
        Me.mnu_formular_bearbeiten.Index = 1
        Me.mnu_formular_bearbeiten.Text = "Bearbeiten"
        Me.mnu_formular_bearbeiten.Visible = False
        '
        'mnu_formular_organisieren
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_formular_organisieren, True)
        Me.mnu_formular_organisieren.Index = 2
        Me.mnu_formular_organisieren.Text = "Organisieren..."
        '
        'mnu_formular_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_formular_delete, True)
        Me.mnu_formular_delete.Index = 3
        Me.mnu_formular_delete.Text = "Löschen"
        Me.mnu_formular_delete.Visible = False
        '
        'MenuItem9
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem9, True)
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "-"
        Me.MenuItem9.Visible = False
        '
        'mnu_formular_vorschau
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_formular_vorschau, True)
        Me.mnu_formular_vorschau.Index = 5
        Me.mnu_formular_vorschau.Text = "Vorschau"
        Me.mnu_formular_vorschau.Visible = False
        '
        'mnu_formular_drucken
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_formular_drucken, True)
        Me.mnu_formular_drucken.Index = 6
        Me.mnu_formular_drucken.Text = "Drucken"
        Me.mnu_formular_drucken.Visible = False
        '
        'MenuItem7
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem7, True)
        Me.MenuItem7.Index = 7
        Me.MenuItem7.Text = "-"
        Me.MenuItem7.Visible = False
        '
        'mnu_txb_editor
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_txb_editor, True)
        Me.mnu_txb_editor.Index = 8
        Me.mnu_txb_editor.Text = "Textbaustein bearbeiten"
        Me.mnu_txb_editor.Visible = False
        '
        'menu_bericht
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_bericht, True)
        Me.menu_bericht.Enabled = False
        Me.menu_bericht.Index = 3
        Me.menu_bericht.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_neue_berichte, Me.mnu_berichte_bearbeiten, Me.mnu_berichte_als_vorlage, Me.mnu_berichte_change_status, Me.mnu_berichte_delete, Me.MenuItem11, Me.mnu_berichte_vorschau, Me.mnu_berichte_drucken, Me.mnu_berichte_einstellungen})
        Me.menu_bericht.Text = "Bericht"
        '
        'mnu_neue_berichte
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_neue_berichte, True)
        Me.mnu_neue_berichte.Index = 0
        Me.mnu_neue_berichte.Text = "Neue"
        Me.mnu_neue_berichte.Visible = False
        '
        'mnu_berichte_bearbeiten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_bearbeiten, True)
        Me.mnu_berichte_bearbeiten.Index = 1
        Me.mnu_berichte_bearbeiten.Text = "Bearbeiten"
        Me.mnu_berichte_bearbeiten.Visible = False
        '
        'mnu_berichte_als_vorlage
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_als_vorlage, True)
        Me.mnu_berichte_als_vorlage.Index = 2
        Me.mnu_berichte_als_vorlage.Text = "Als Vorlage benutzen"
        '
        'mnu_berichte_change_status
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_change_status, True)
        Me.mnu_berichte_change_status.Index = 3
        Me.mnu_berichte_change_status.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_status_1, Me.mnu_status_2, Me.mnu_status_3, Me.mnu_status_4})
        Me.mnu_berichte_change_status.Text = "Status ändern"
        '
        'mnu_status_1
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_1, True)
        Me.mnu_status_1.Index = 0
        Me.mnu_status_1.Text = "In Bearbeitung"
        '
        'mnu_status_2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_2, True)
        Me.mnu_status_2.Index = 1
        Me.mnu_status_2.Text = "Fertig zur Korrektur"
        '
        'mnu_status_3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_3, True)
        Me.mnu_status_3.Index = 2
        Me.mnu_status_3.Text = "Freigegeben"
        '
        'mnu_status_4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_4, True)
        Me.mnu_status_4.Index = 3
        Me.mnu_status_4.Text = "Archiviert"
        '
        'mnu_berichte_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_delete, True)
        Me.mnu_berichte_delete.Index = 4
        Me.mnu_berichte_delete.Text = "Löschen"
        Me.mnu_berichte_delete.Visible = False
        '
        'MenuItem11
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem11, True)
        Me.MenuItem11.Index = 5
        Me.MenuItem11.Text = "-"
        Me.MenuItem11.Visible = False
        '
        'mnu_berichte_vorschau
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_vorschau, True)
        Me.mnu_berichte_vorschau.Index = 6
        Me.mnu_berichte_vorschau.Text = "Vorschau"
        Me.mnu_berichte_vorschau.Visible = False
        '
        'mnu_berichte_drucken
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_drucken, True)
        Me.mnu_berichte_drucken.Index = 7
        Me.mnu_berichte_drucken.Text = "Drucken"
        Me.mnu_berichte_drucken.Visible = False
        '
        'mnu_berichte_einstellungen
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_berichte_einstellungen, True)
        Me.mnu_berichte_einstellungen.Index = 8
        Me.mnu_berichte_einstellungen.Text = "Einstellungen"
        '
        'menu_hilfe
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_hilfe, True)
        Me.menu_hilfe.Index = 4
        Me.menu_hilfe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_help_info, Me.mnu_help_content, Me.mnu_PC_VISIT, Me.mnu_OnlineSupporter})
        Me.menu_hilfe.Text = "Hilfe"
        '
        'mnu_help_info
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_help_info, True)
        Me.mnu_help_info.Index = 0
        Me.mnu_help_info.Text = "Info"
        '
        'mnu_help_content
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_help_content, True)
        Me.mnu_help_content.Index = 1
        Me.mnu_help_content.Text = "Inhalt (F1)"
        '
        'mnu_PC_VISIT
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_PC_VISIT, True)
        Me.mnu_PC_VISIT.Index = 2
        Me.mnu_PC_VISIT.Text = "Fernwartung starten..."
        '
        'mnu_OnlineSupporter
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_OnlineSupporter, True)
        Me.mnu_OnlineSupporter.Index = 3
        Me.mnu_OnlineSupporter.Text = "Support-Termin online buchen"
        Me.mnu_OnlineSupporter.Visible = False
        '
        'datagrid
        '
        Me.datagrid.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.datagrid.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><RecordNavigator>Dat" & _
        "ensatz:| von</RecordNavigator></LocalizableData>"
        Me.datagrid.ContextMenu = Me.cmenu_grid
        Me.datagrid.ContinuousScroll = False
        GridEXLayout2.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""not_used""><Key>not_used</Key><Position>0</Position></Column0><Column1 ID=""in_bearbeitung""><Key>in_bearbeitung</Key><Position>1</Position></Column1><Column2 ID=""zur_korrektur""><Key>zur_korrektur</Key><Position>2</Position><CellStyle><BackColor>192, 192, 255</BackColor></CellStyle></Column2><Column3 ID=""freigegeben""><Key>freigegeben</Key><Position>3</Position><CellStyle><BackColor>192, 255, 192</BackColor></CellStyle></Column3><Column4 ID=""archiviert""><Key>archiviert</Key><Position>4</Position><CellStyle><BackColor>Silver</BackColor></CellStyle></Column4></Columns><GroupCondition ID="""" /><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>1</ColIndex><SortOrder>Descending</SortOrder></SortKey0></SortKeys></RootTable><FormatStyles Collection=""true""><Style0 ID=""FormatStyle1""><Key>FormatStyle1</Key></Style0></FormatStyles></GridEXLayoutData>"
        Me.datagrid.DesignTimeLayout = GridEXLayout2
        Me.datagrid.DynamicFiltering = True
        Me.datagrid.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.datagrid.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
        Me.datagrid.FlatBorderColor = System.Drawing.SystemColors.HotTrack
        Me.datagrid.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.datagrid.GridLineColor = System.Drawing.SystemColors.Highlight
        Me.datagrid.Location = New System.Drawing.Point(128, 176)
        Me.datagrid.Name = "datagrid"
        Me.datagrid.RecordNavigator = True
        Me.datagrid.RowFormatStyle.BackColor = System.Drawing.Color.White
        Me.datagrid.RowFormatStyle.BackColorGradient = System.Drawing.SystemColors.Window
        Me.datagrid.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.datagrid.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.datagrid.Size = New System.Drawing.Size(400, 160)
        Me.datagrid.TabIndex = 0
        Me.datagrid.TreeLineColor = System.Drawing.SystemColors.Highlight
        '
        'cmenu_grid
        '
        Me.cmenu_grid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cm_new_bericht, Me.cm_als_vorlage, Me.cm_split1, Me.cm_new, Me.cm_edit, Me.cm_delete, Me.cm_split2, Me.cm_status, Me.cm_preview, Me.cm_split3, Me.cm_add_favorite, Me.cm_del_favorite})
        '
        'cm_new_bericht
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_new_bericht, True)
        Me.cm_new_bericht.Index = 0
        Me.cm_new_bericht.Text = "Neuer Bericht"
        '
        'cm_als_vorlage
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_als_vorlage, True)
        Me.cm_als_vorlage.Index = 1
        Me.cm_als_vorlage.Text = "Als Vorlage verwenden"
        '
        'cm_split1
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_split1, True)
        Me.cm_split1.Index = 2
        Me.cm_split1.Text = "-"
        '
        'cm_new
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_new, True)
        Me.cm_new.Index = 3
        Me.cm_new.Text = "Neu"
        '
        'cm_edit
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_edit, True)
        Me.cm_edit.Index = 4
        Me.cm_edit.Text = "Bearbeiten"
        '
        'cm_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_delete, True)
        Me.cm_delete.Index = 5
        Me.cm_delete.Text = "Löschen"
        '
        'cm_split2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_split2, True)
        Me.cm_split2.Index = 6
        Me.cm_split2.Text = "-"
        '
        'cm_status
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_status, True)
        Me.cm_status.Index = 7
        Me.cm_status.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cm_status_1, Me.cm_status_2, Me.cm_status_3, Me.cm_status_4})
        Me.cm_status.Text = "Status"
        '
        'cm_status_1
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_status_1, True)
        Me.cm_status_1.Index = 0
        Me.cm_status_1.Text = "In Bearbeitung"
        '
        'cm_status_2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_status_2, True)
        Me.cm_status_2.Index = 1
        Me.cm_status_2.Text = "Fertig zur Korrektur"
        '
        'cm_status_3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_status_3, True)
        Me.cm_status_3.Index = 2
        Me.cm_status_3.Text = "Freigegeben"
        '
        'cm_status_4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_status_4, True)
        Me.cm_status_4.Index = 3
        Me.cm_status_4.Text = "Archiviert"
        '
        'cm_preview
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_preview, True)
        Me.cm_preview.Index = 8
        Me.cm_preview.Text = "Vorschau"
        '
        'cm_split3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_split3, True)
        Me.cm_split3.Index = 9
        Me.cm_split3.Text = "-"
        '
        'cm_add_favorite
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_add_favorite, True)
        Me.cm_add_favorite.Index = 10
        Me.cm_add_favorite.Text = "Zu Favoriten hinzufügen"
        '
        'cm_del_favorite
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_del_favorite, True)
        Me.cm_del_favorite.Index = 11
        Me.cm_del_favorite.Text = "aus Favoriten entfernen"
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Info
        Me.TreeView1.ContextMenu = Me.cmenu_tree
        Me.TreeView1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.ImageList = Me.tree_imagelist
        Me.TreeView1.Location = New System.Drawing.Point(128, 72)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(152, 72)
        Me.TreeView1.Sorted = True
        Me.TreeView1.TabIndex = 1
        Me.TreeView1.Visible = False
        '
        'cmenu_tree
        '
        Me.cmenu_tree.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cnt_schnellzugriffleiste})
        '
        'cnt_schnellzugriffleiste
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cnt_schnellzugriffleiste, True)
        Me.cnt_schnellzugriffleiste.Index = 0
        Me.cnt_schnellzugriffleiste.Text = "zu Schnellzugriffleiste"
        '
        'tree_imagelist
        '
        Me.tree_imagelist.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.tree_imagelist.ImageSize = New System.Drawing.Size(16, 16)
        Me.tree_imagelist.ImageStream = CType(resources.GetObject("tree_imagelist.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.tree_imagelist.TransparentColor = System.Drawing.Color.Transparent
        '
        'zugriff_imagelist
        '
        Me.zugriff_imagelist.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.zugriff_imagelist.ImageSize = New System.Drawing.Size(32, 32)
        Me.zugriff_imagelist.ImageStream = CType(resources.GetObject("zugriff_imagelist.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.zugriff_imagelist.TransparentColor = System.Drawing.Color.Transparent
        '
        'DotNetMenuProvider1
        '
        Me.DotNetMenuProvider1.OwnerForm = Me
        '
        'tb1_btn_new
        '
        Me.tb1_btn_new.Enabled = False
        Me.tb1_btn_new.ImageIndex = 0
        Me.tb1_btn_new.Text = "Neu"
        Me.tb1_btn_new.ToolTipText = "Neu"
        '
        'tb1
        '
        Me.tb1.Buttons.Add(Me.tb1_btn_new)
        Me.tb1.Buttons.Add(Me.tb1_btn_edit)
        Me.tb1.Buttons.Add(Me.tb1_btn_delete)
        Me.tb1.Buttons.Add(Me.tb1_btn_vorschau)
        Me.tb1.Buttons.Add(Me.tb1_btn_print)
        Me.tb1.Buttons.Add(Me.tb1_login)
        Me.tb1.Buttons.Add(Me.tb1_layout_save)
        Me.tb1.Buttons.Add(Me.tb1_lbl_mandant)
        Me.tb1.Buttons.Add(Me.tb1_Mandant)
        Me.tb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb1.ImageList = Me.tb_imagelist
        Me.tb1.Location = New System.Drawing.Point(0, 0)
        Me.tb1.MenuProvider = Me.DotNetMenuProvider1
        Me.tb1.Name = "tb1"
        Me.tb1.Size = New System.Drawing.Size(784, 27)
        Me.tb1.TabIndex = 2
        '
        'tb1_btn_edit
        '
        Me.tb1_btn_edit.Enabled = False
        Me.tb1_btn_edit.ImageIndex = 1
        Me.tb1_btn_edit.Text = "Bearbeiten"
        Me.tb1_btn_edit.ToolTipText = "Bearbeiten"
        '
        'tb1_btn_delete
        '
        Me.tb1_btn_delete.Enabled = False
        Me.tb1_btn_delete.ImageIndex = 2
        Me.tb1_btn_delete.Text = "Löschen"
        Me.tb1_btn_delete.ToolTipText = "Löschen"
        '
        'tb1_btn_vorschau
        '
        Me.tb1_btn_vorschau.Enabled = False
        Me.tb1_btn_vorschau.ImageIndex = 3
        Me.tb1_btn_vorschau.Text = "Vorschau"
        Me.tb1_btn_vorschau.ToolTipText = "Vorschau/ drucken"
        '
        'tb1_btn_print
        '
        Me.tb1_btn_print.Enabled = False
        Me.tb1_btn_print.ImageIndex = 6
        Me.tb1_btn_print.Text = "Drucken"
        '
        'tb1_login
        '
        Me.tb1_login.BeginGroup = True
        Me.tb1_login.ImageIndex = 4
        Me.tb1_login.MenuInvoke = Me.mnu_login
        Me.tb1_login.Text = "Anmelden"
        Me.tb1_login.ToolTipText = "Benutzer anmelden"
        '
        'tb1_layout_save
        '
        Me.tb1_layout_save.ImageIndex = 5
        Me.tb1_layout_save.Text = "Grid Layout speichern"
        '
        'tb1_lbl_mandant
        '
        Me.tb1_lbl_mandant.BeginGroup = True
        Me.tb1_lbl_mandant.Text = "Mandant"
        '
        'tb1_Mandant
        '
        Me.tb1_Mandant.ControlWidth = 121
        Me.tb1_Mandant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tb1_Mandant.Items.AddRange(New Object() {"Alle"})
        Me.tb1_Mandant.Text = ""
        Me.tb1_Mandant.ToolTipText = "Mandant auswählen"
        '
        'tb_imagelist
        '
        Me.tb_imagelist.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.tb_imagelist.ImageSize = New System.Drawing.Size(16, 16)
        Me.tb_imagelist.ImageStream = CType(resources.GetObject("tb_imagelist.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.tb_imagelist.TransparentColor = System.Drawing.Color.Transparent
        '
        'pan_infotext
        '
        Me.pan_infotext.Controls.Add(Me.lbl_infotext)
        Me.pan_infotext.Dock = System.Windows.Forms.DockStyle.Top
        Me.pan_infotext.Location = New System.Drawing.Point(0, 27)
        Me.pan_infotext.Name = "pan_infotext"
        Me.pan_infotext.Size = New System.Drawing.Size(784, 38)
        Me.pan_infotext.TabIndex = 3
        '
        'lbl_infotext
        '
        Me.lbl_infotext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_infotext.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lbl_infotext.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_infotext.ForeColor = System.Drawing.Color.White
        Me.lbl_infotext.Location = New System.Drawing.Point(0, 3)
        Me.lbl_infotext.Name = "lbl_infotext"
        Me.lbl_infotext.Size = New System.Drawing.Size(784, 32)
        Me.lbl_infotext.TabIndex = 4
        Me.lbl_infotext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonBar1
        '
        Me.ButtonBar1.Dock = System.Windows.Forms.DockStyle.Left
        ButtonBarGroup1.Key = "main"
        ButtonBarGroup1.Text = "Schnellzugriffsleiste"
        Me.ButtonBar1.Groups.AddRange(New Janus.Windows.ButtonBar.ButtonBarGroup() {ButtonBarGroup1})
        Me.ButtonBar1.KeepSelection = False
        Me.ButtonBar1.Location = New System.Drawing.Point(0, 65)
        Me.ButtonBar1.Name = "ButtonBar1"
        Me.ButtonBar1.SelectionArea = Janus.Windows.ButtonBar.SelectionArea.Groups
        Me.ButtonBar1.ShadowOnHover = True
        Me.ButtonBar1.Size = New System.Drawing.Size(128, 600)
        Me.ButtonBar1.TabIndex = 6
        Me.ButtonBar1.Text = "ButtonBar1"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(128, 641)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(656, 24)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 7
        Me.StatusBar1.Text = "Nicht angemeldet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab_Details)
        Me.TabControl1.Controls.Add(Me.Tab_Preview)
        Me.TabControl1.Location = New System.Drawing.Point(296, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(432, 80)
        Me.TabControl1.TabIndex = 8
        Me.TabControl1.Visible = False
        '
        'Tab_Details
        '
        Me.Tab_Details.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Details.Name = "Tab_Details"
        Me.Tab_Details.Size = New System.Drawing.Size(424, 54)
        Me.Tab_Details.TabIndex = 0
        Me.Tab_Details.Text = "Details"
        '
        'Tab_Preview
        '
        Me.Tab_Preview.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Preview.Name = "Tab_Preview"
        Me.Tab_Preview.Size = New System.Drawing.Size(424, 54)
        Me.Tab_Preview.TabIndex = 1
        Me.Tab_Preview.Text = "Vorschau"
        '
        'doctor_icon
        '
        Me.doctor_icon.Icon = CType(resources.GetObject("doctor_icon.Icon"), System.Drawing.Icon)
        Me.doctor_icon.Text = "NotifyIcon1"
        '
        'patient_icon
        '
        Me.patient_icon.Icon = CType(resources.GetObject("patient_icon.Icon"), System.Drawing.Icon)
        Me.patient_icon.Text = "NotifyIcon1"
        '
        'lbl_msg
        '
        Me.lbl_msg.BackColor = System.Drawing.Color.White
        Me.lbl_msg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_msg.Location = New System.Drawing.Point(136, 344)
        Me.lbl_msg.Name = "lbl_msg"
        Me.lbl_msg.Size = New System.Drawing.Size(256, 24)
        Me.lbl_msg.TabIndex = 9
        Me.lbl_msg.Text = "Rechte nachrichten"
        Me.lbl_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_msg.Visible = False
        '
        'fachbereich_icon
        '
        Me.fachbereich_icon.Icon = CType(resources.GetObject("fachbereich_icon.Icon"), System.Drawing.Icon)
        Me.fachbereich_icon.Text = "NotifyIcon1"
        '
        'textbaustein_icon
        '
        Me.textbaustein_icon.Icon = CType(resources.GetObject("textbaustein_icon.Icon"), System.Drawing.Icon)
        Me.textbaustein_icon.Text = "NotifyIcon1"
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(784, 665)
        Me.Controls.Add(Me.lbl_msg)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ButtonBar1)
        Me.Controls.Add(Me.pan_infotext)
        Me.Controls.Add(Me.tb1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.datagrid)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dortebex Berichte 4"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_infotext.ResumeLayout(False)
        CType(Me.ButtonBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
