Partial Public Class testxml

    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(testxml))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Cmenu = New System.Windows.Forms.ContextMenu
        Me.c_mnu_undo = New System.Windows.Forms.MenuItem
        Me.c_mnu_redo = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.cm_cut = New System.Windows.Forms.MenuItem
        Me.mnu_cut_zweig = New System.Windows.Forms.MenuItem
        Me.cm_copy = New System.Windows.Forms.MenuItem
        Me.mnu_copy_zweig = New System.Windows.Forms.MenuItem
        Me.cm_paste = New System.Windows.Forms.MenuItem
        Me.cm_delete = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.mnu_new_node = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.cm_reset = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.cm_InBearbeitung_Knoten = New System.Windows.Forms.MenuItem
        Me.cm_bearbeitet_knoten = New System.Windows.Forms.MenuItem
        Me.cm_Freigegeben_knoten = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.cm_InBearbeitung_Zweig = New System.Windows.Forms.MenuItem
        Me.cm_bearbeitet_zweig = New System.Windows.Forms.MenuItem
        Me.cm_Freigegeben_Zweig = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.cm_inhalt = New System.Windows.Forms.MenuItem
        Me.cm_struktur = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.cmn_spell_check_mk = New System.Windows.Forms.MenuItem
        Me.cmn_spell_check_mz = New System.Windows.Forms.MenuItem
        Me.cmn_spell_check_whole_tree = New System.Windows.Forms.MenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.node_text = New System.Windows.Forms.TextBox
        Me.CTextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem51 = New System.Windows.Forms.MenuItem
        Me.tcm_spell_check_mk = New System.Windows.Forms.MenuItem
        Me.tcm_spell_check_mz = New System.Windows.Forms.MenuItem
        Me.tcm_spell_check_whole_tree = New System.Windows.Forms.MenuItem
        Me.MenuItem55 = New System.Windows.Forms.MenuItem
        Me.tcm_copy = New System.Windows.Forms.MenuItem
        Me.tcm_cut = New System.Windows.Forms.MenuItem
        Me.tcm_paste = New System.Windows.Forms.MenuItem
        Me.MenuItem59 = New System.Windows.Forms.MenuItem
        Me.tcm_select_all = New System.Windows.Forms.MenuItem
        Me.MenuItem61 = New System.Windows.Forms.MenuItem
        Me.tcm_delete = New System.Windows.Forms.MenuItem
        Me.SFD = New System.Windows.Forms.SaveFileDialog
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.TXBMenu = New System.Windows.Forms.MenuItem
        Me.mnu_new_tree = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.TXBLoad = New System.Windows.Forms.MenuItem
        Me.TXBSave = New System.Windows.Forms.MenuItem
        Me.TXBSaveAs = New System.Windows.Forms.MenuItem
        Me.mnu_ImportFromDatabase = New System.Windows.Forms.MenuItem
        Me.mnu_ExportToDatabase = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.TXBPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnu_ImportFromFile = New System.Windows.Forms.MenuItem
        Me.mnu_ExportToFile = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnu_properties = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnu_close = New System.Windows.Forms.MenuItem
        Me.mnu_edit = New System.Windows.Forms.MenuItem
        Me.mnu_undo = New System.Windows.Forms.MenuItem
        Me.mnu_redo = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnu_cut = New System.Windows.Forms.MenuItem
        Me.mnu_full_cut = New System.Windows.Forms.MenuItem
        Me.mnu_copy = New System.Windows.Forms.MenuItem
        Me.mnu_full_copy = New System.Windows.Forms.MenuItem
        Me.mnu_paste = New System.Windows.Forms.MenuItem
        Me.mnu_delete = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnu_new_item = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnu_InBearbeitung_Knoten = New System.Windows.Forms.MenuItem
        Me.mnu_bearbeitet_knoten = New System.Windows.Forms.MenuItem
        Me.mnu_Freigegeben_Knoten = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnu_InBearbeitung_Zweig = New System.Windows.Forms.MenuItem
        Me.mnu_Bearbeitet_Zweig = New System.Windows.Forms.MenuItem
        Me.mnu_Freigegeben_Zweig = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.mnu_inhalt = New System.Windows.Forms.MenuItem
        Me.mnu_struktur = New System.Windows.Forms.MenuItem
        Me.menSearch = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.Tool_collapse = New System.Windows.Forms.MenuItem
        Me.Tool_Expand = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnu_expand_status = New System.Windows.Forms.MenuItem
        Me.mnu_exp_bearbeitung = New System.Windows.Forms.MenuItem
        Me.mnu_exp_bearbeitet = New System.Windows.Forms.MenuItem
        Me.mnu_exp_frei = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnu_spell_check_whole_tree = New System.Windows.Forms.MenuItem
        Me.mnu_spell_check_markierter_knoten = New System.Windows.Forms.MenuItem
        Me.mnu_spell_check_markierter_zweig = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnu_spell_check_single_text = New System.Windows.Forms.MenuItem
        Me.mnu_extras = New System.Windows.Forms.MenuItem
        Me.mnu_import = New System.Windows.Forms.MenuItem
        Me.mnu_export = New System.Windows.Forms.MenuItem
        Me.mnu_export_xml = New System.Windows.Forms.MenuItem
        Me.mnu_export_rtf = New System.Windows.Forms.MenuItem
        Me.menu_help = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnu_status_bearbeitung = New System.Windows.Forms.MenuItem
        Me.mnu_status_bearbeitet = New System.Windows.Forms.MenuItem
        Me.mnu_status_freigegeben = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnu_bold_normal = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnu_status_options_subnodes = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnu_thread_start = New System.Windows.Forms.MenuItem
        Me.mnu_thread_stop = New System.Windows.Forms.MenuItem
        Me.DotNetMenuProvider1 = New DotNetWidgets.DotNetMenuProvider
        Me.cpm_insert_placeholder = New System.Windows.Forms.MenuItem
        Me.searchTool = New search_tool
        Me.tb1 = New DotNetWidgets.DotNetToolbar
        Me.tb1_btn_new = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_open = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_save = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_print = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_undo = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_redo = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_cut = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_copy = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_paste = New DotNetWidgets.DotNetToolbarButtonItem
        Me.btnSearch = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_add = New DotNetWidgets.DotNetToolbarButtonItem
        Me.tb1_btn_delete = New DotNetWidgets.DotNetToolbarButtonItem
        Me.txt_code = New System.Windows.Forms.TextBox
        Me.check_structure = New System.Windows.Forms.CheckBox
        Me.lbl_code = New System.Windows.Forms.Label
        Me.btn_code_search = New System.Windows.Forms.Button
        Me.panTree = New System.Windows.Forms.Panel
        Me.PrintTextBox = New System.Windows.Forms.TextBox
        Me.panSearch = New System.Windows.Forms.Panel
        Me.panEdit = New System.Windows.Forms.Panel
        Me.Panel_info = New System.Windows.Forms.Panel
        Me.btn_count_nodes = New System.Windows.Forms.Button
        Me.lbl_total_nodes = New System.Windows.Forms.Label
        Me.lbl_total_title = New System.Windows.Forms.Label
        Me.lbl_content_nodes = New System.Windows.Forms.Label
        Me.lbl_content_title = New System.Windows.Forms.Label
        Me.lbl_structure_nodes = New System.Windows.Forms.Label
        Me.lbl_structure_title = New System.Windows.Forms.Label
        Me.btn_InsertPlaceholder = New System.Windows.Forms.Button
        Me.Lst_Placeholder = New System.Windows.Forms.ListBox
        Me.CPmenu = New System.Windows.Forms.ContextMenu
        Me.panTree.SuspendLayout()
        Me.panSearch.SuspendLayout()
        Me.panEdit.SuspendLayout()
        Me.Panel_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.ContextMenu = Me.Cmenu
        Me.TreeView1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(4, 4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(704, 278)
        Me.TreeView1.TabIndex = 0
        '
        'Cmenu
        '
        Me.Cmenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.c_mnu_undo, Me.c_mnu_redo, Me.MenuItem7, Me.cm_cut, Me.mnu_cut_zweig, Me.cm_copy, Me.mnu_copy_zweig, Me.cm_paste, Me.cm_delete, Me.MenuItem33, Me.mnu_new_node, Me.MenuItem35, Me.cm_reset, Me.MenuItem36, Me.MenuItem39, Me.MenuItem42, Me.MenuItem43, Me.MenuItem47})
        '
        'c_mnu_undo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.c_mnu_undo, True)
        Me.c_mnu_undo.Index = 0
        Me.c_mnu_undo.Text = "&Rückgängig"
        '
        'c_mnu_redo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.c_mnu_redo, True)
        Me.c_mnu_redo.Index = 1
        Me.c_mnu_redo.Text = "&Wiederherstellen"
        '
        'MenuItem7
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem7, True)
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'cm_cut
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_cut, True)
        Me.cm_cut.Index = 3
        Me.cm_cut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.cm_cut.Text = "Knoten auss&chneiden"
        '
        'mnu_cut_zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_cut_zweig, True)
        Me.mnu_cut_zweig.Index = 4
        Me.mnu_cut_zweig.Text = "Zweig a&usschneiden"
        '
        'cm_copy
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_copy, True)
        Me.cm_copy.Index = 5
        Me.cm_copy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.cm_copy.Text = "Knoten &kopieren"
        '
        'mnu_copy_zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_copy_zweig, True)
        Me.mnu_copy_zweig.Index = 6
        Me.mnu_copy_zweig.Text = "Z&weig kopieren"
        '
        'cm_paste
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_paste, True)
        Me.cm_paste.Index = 7
        Me.cm_paste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.cm_paste.Text = "&Einfügen"
        '
        'cm_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_delete, True)
        Me.cm_delete.Index = 8
        Me.cm_delete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.cm_delete.Text = "&Löschen"
        '
        'MenuItem33
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem33, True)
        Me.MenuItem33.Index = 9
        Me.MenuItem33.Text = "-"
        '
        'mnu_new_node
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_new_node, True)
        Me.mnu_new_node.Index = 10
        Me.mnu_new_node.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnu_new_node.Text = "&Neuer Knoten"
        '
        'MenuItem35
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem35, True)
        Me.MenuItem35.Index = 11
        Me.MenuItem35.Text = "-"
        '
        'cm_reset
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_reset, True)
        Me.cm_reset.Index = 12
        Me.cm_reset.Text = "Auswahl entleeren"
        Me.cm_reset.Visible = False
        '
        'MenuItem36
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem36, True)
        Me.MenuItem36.Index = 13
        Me.MenuItem36.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cm_InBearbeitung_Knoten, Me.cm_bearbeitet_knoten, Me.cm_Freigegeben_knoten})
        Me.MenuItem36.Text = "S&tatus Knoten"
        '
        'cm_InBearbeitung_Knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_InBearbeitung_Knoten, True)
        Me.cm_InBearbeitung_Knoten.Index = 0
        Me.cm_InBearbeitung_Knoten.Text = "In &Bearbeitung"
        '
        'cm_bearbeitet_knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_bearbeitet_knoten, True)
        Me.cm_bearbeitet_knoten.Index = 1
        Me.cm_bearbeitet_knoten.Text = "Fertig zur &Korrektur"
        '
        'cm_Freigegeben_knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_Freigegeben_knoten, True)
        Me.cm_Freigegeben_knoten.Index = 2
        Me.cm_Freigegeben_knoten.Text = "&Freigegeben"
        '
        'MenuItem39
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem39, True)
        Me.MenuItem39.Index = 14
        Me.MenuItem39.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cm_InBearbeitung_Zweig, Me.cm_bearbeitet_zweig, Me.cm_Freigegeben_Zweig})
        Me.MenuItem39.Text = "Status &Zweig"
        '
        'cm_InBearbeitung_Zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_InBearbeitung_Zweig, True)
        Me.cm_InBearbeitung_Zweig.Index = 0
        Me.cm_InBearbeitung_Zweig.Text = "In &Bearbeitung"
        '
        'cm_bearbeitet_zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_bearbeitet_zweig, True)
        Me.cm_bearbeitet_zweig.Index = 1
        Me.cm_bearbeitet_zweig.Text = "Fertig zur &Korrektur"
        '
        'cm_Freigegeben_Zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_Freigegeben_Zweig, True)
        Me.cm_Freigegeben_Zweig.Index = 2
        Me.cm_Freigegeben_Zweig.Text = "&Freigegeben"
        '
        'MenuItem42
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem42, True)
        Me.MenuItem42.Index = 15
        Me.MenuItem42.Text = "-"
        '
        'MenuItem43
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem43, True)
        Me.MenuItem43.Index = 16
        Me.MenuItem43.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cm_inhalt, Me.cm_struktur})
        Me.MenuItem43.Text = "Knotent&yp"
        '
        'cm_inhalt
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_inhalt, True)
        Me.cm_inhalt.Index = 0
        Me.cm_inhalt.Text = "&Inhaltsknoten"
        '
        'cm_struktur
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cm_struktur, True)
        Me.cm_struktur.Index = 1
        Me.cm_struktur.Text = "&Strukturknoten"
        '
        'MenuItem47
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem47, True)
        Me.MenuItem47.Index = 17
        Me.MenuItem47.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmn_spell_check_mk, Me.cmn_spell_check_mz, Me.cmn_spell_check_whole_tree})
        Me.MenuItem47.Text = "Rechtschreibprüfung"
        Me.MenuItem47.Visible = False
        '
        'cmn_spell_check_mk
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cmn_spell_check_mk, True)
        Me.cmn_spell_check_mk.Index = 0
        Me.cmn_spell_check_mk.Text = "markierter Knoten"
        '
        'cmn_spell_check_mz
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cmn_spell_check_mz, True)
        Me.cmn_spell_check_mz.Index = 1
        Me.cmn_spell_check_mz.Text = "markierter Zweig"
        '
        'cmn_spell_check_whole_tree
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cmn_spell_check_whole_tree, True)
        Me.cmn_spell_check_whole_tree.Index = 2
        Me.cmn_spell_check_whole_tree.Text = "gesamter Textbaustein"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Empty
        '
        'node_text
        '
        Me.node_text.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.node_text.ContextMenu = Me.CTextMenu
        Me.node_text.Location = New System.Drawing.Point(4, 30)
        Me.node_text.Multiline = True
        Me.node_text.Name = "node_text"
        Me.node_text.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.node_text.Size = New System.Drawing.Size(500, 56)
        Me.node_text.TabIndex = 1
        Me.node_text.Text = ""
        '
        'CTextMenu
        '
        Me.CTextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem51, Me.MenuItem55, Me.tcm_copy, Me.tcm_cut, Me.tcm_paste, Me.MenuItem59, Me.tcm_select_all, Me.MenuItem61, Me.tcm_delete})
        '
        'MenuItem51
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem51, True)
        Me.MenuItem51.Index = 0
        Me.MenuItem51.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.tcm_spell_check_mk, Me.tcm_spell_check_mz, Me.tcm_spell_check_whole_tree})
        Me.MenuItem51.Text = "Rechtschreibprüfung"
        '
        'tcm_spell_check_mk
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_spell_check_mk, True)
        Me.tcm_spell_check_mk.Index = 0
        Me.tcm_spell_check_mk.Text = "markierter Knoten"
        '
        'tcm_spell_check_mz
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_spell_check_mz, True)
        Me.tcm_spell_check_mz.Index = 1
        Me.tcm_spell_check_mz.Text = "markierter Zweig"
        '
        'tcm_spell_check_whole_tree
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_spell_check_whole_tree, True)
        Me.tcm_spell_check_whole_tree.Index = 2
        Me.tcm_spell_check_whole_tree.Text = "gesamter Textbaustein"
        '
        'MenuItem55
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem55, True)
        Me.MenuItem55.Index = 1
        Me.MenuItem55.Text = "-"
        '
        'tcm_copy
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_copy, True)
        Me.tcm_copy.Index = 2
        Me.tcm_copy.Text = "Kopieren"
        '
        'tcm_cut
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_cut, True)
        Me.tcm_cut.Index = 3
        Me.tcm_cut.Text = "Ausschneiden"
        '
        'tcm_paste
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_paste, True)
        Me.tcm_paste.Index = 4
        Me.tcm_paste.Text = "Einfügen"
        '
        'MenuItem59
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem59, True)
        Me.MenuItem59.Index = 5
        Me.MenuItem59.Text = "-"
        '
        'tcm_select_all
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_select_all, True)
        Me.tcm_select_all.Index = 6
        Me.tcm_select_all.Text = "Alles markieren"
        '
        'MenuItem61
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem61, True)
        Me.MenuItem61.Index = 7
        Me.MenuItem61.Text = "-"
        '
        'tcm_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.tcm_delete, True)
        Me.tcm_delete.Index = 8
        Me.tcm_delete.Text = "Löschen"
        '
        'SFD
        '
        Me.SFD.DefaultExt = "txt"
        Me.SFD.RestoreDirectory = True
        '
        'OFD
        '
        Me.OFD.DefaultExt = "xml"
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TXBMenu, Me.mnu_edit, Me.MenuItem29, Me.MenuItem1, Me.mnu_extras, Me.menu_help, Me.MenuItem18, Me.MenuItem6})
        '
        'TXBMenu
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.TXBMenu, True)
        Me.TXBMenu.Index = 0
        Me.TXBMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_new_tree, Me.MenuItem3, Me.TXBLoad, Me.TXBSave, Me.TXBSaveAs, Me.mnu_ImportFromDatabase, Me.mnu_ExportToDatabase, Me.MenuItem5, Me.TXBPrint, Me.MenuItem21, Me.mnu_ImportFromFile, Me.mnu_ExportToFile, Me.MenuItem13, Me.mnu_properties, Me.MenuItem17, Me.mnu_close})
        Me.TXBMenu.Text = "&Datei"
        '
        'mnu_new_tree
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_new_tree, True)
        Me.mnu_new_tree.Index = 0
        Me.mnu_new_tree.Text = "&Neu"
        Me.mnu_new_tree.Visible = False
        '
        'MenuItem3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem3, True)
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        Me.MenuItem3.Visible = False
        '
        'TXBLoad
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.TXBLoad, True)
        Me.TXBLoad.Index = 2
        Me.TXBLoad.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.TXBLoad.Text = "Ö&ffnen"
        Me.TXBLoad.Visible = False
        '
        'TXBSave
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.TXBSave, True)
        Me.TXBSave.Index = 3
        Me.TXBSave.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.TXBSave.Text = "&Speichern"
        '
        'TXBSaveAs
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.TXBSaveAs, True)
        Me.TXBSaveAs.Index = 4
        Me.TXBSaveAs.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.TXBSaveAs.Text = "Speichern &unter"
        '
        'mnu_ImportFromDatabase
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_ImportFromDatabase, True)
        Me.mnu_ImportFromDatabase.Index = 5
        Me.mnu_ImportFromDatabase.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnu_ImportFromDatabase.Text = "&Importieren..."
        '
        'mnu_ExportToDatabase
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_ExportToDatabase, True)
        Me.mnu_ExportToDatabase.Index = 6
        Me.mnu_ExportToDatabase.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnu_ExportToDatabase.Text = "E&xportieren..."
        '
        'MenuItem5
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem5, True)
        Me.MenuItem5.Index = 7
        Me.MenuItem5.Text = "-"
        '
        'TXBPrint
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.TXBPrint, True)
        Me.TXBPrint.Index = 8
        Me.TXBPrint.Text = "&Drucken"
        '
        'MenuItem21
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem21, True)
        Me.MenuItem21.Index = 9
        Me.MenuItem21.Text = "-"
        '
        'mnu_ImportFromFile
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_ImportFromFile, True)
        Me.mnu_ImportFromFile.Index = 10
        Me.mnu_ImportFromFile.Text = "Datei i&mportieren"
        '
        'mnu_ExportToFile
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_ExportToFile, True)
        Me.mnu_ExportToFile.Index = 11
        Me.mnu_ExportToFile.Text = "Datei ex&portieren"
        '
        'MenuItem13
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem13, True)
        Me.MenuItem13.Index = 12
        Me.MenuItem13.Text = "-"
        '
        'mnu_properties
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_properties, True)
        Me.mnu_properties.Index = 13
        Me.mnu_properties.Text = "&Eigenschaften..."
        '
        'MenuItem17
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem17, True)
        Me.MenuItem17.Index = 14
        Me.MenuItem17.Text = "-"
        '
        'mnu_close
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_close, True)
        Me.mnu_close.Index = 15
        Me.mnu_close.Text = "S&chließen"
        '
        'mnu_edit
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_edit, True)
        Me.mnu_edit.Index = 1
        Me.mnu_edit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_undo, Me.mnu_redo, Me.MenuItem14, Me.mnu_cut, Me.mnu_full_cut, Me.mnu_copy, Me.mnu_full_copy, Me.mnu_paste, Me.mnu_delete, Me.MenuItem2, Me.mnu_new_item, Me.MenuItem10, Me.MenuItem11, Me.MenuItem19, Me.MenuItem23, Me.MenuItem24, Me.menSearch})
        Me.mnu_edit.Text = "&Bearbeiten"
        '
        'mnu_undo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_undo, True)
        Me.mnu_undo.Index = 0
        Me.mnu_undo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mnu_undo.Text = "&Rückgängig"
        '
        'mnu_redo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_redo, True)
        Me.mnu_redo.Index = 1
        Me.mnu_redo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.mnu_redo.Text = "&Wiederherstellen"
        '
        'MenuItem14
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem14, True)
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "-"
        '
        'mnu_cut
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_cut, True)
        Me.mnu_cut.Index = 3
        Me.mnu_cut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnu_cut.Text = "Knoten auss&chneiden"
        '
        'mnu_full_cut
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_full_cut, True)
        Me.mnu_full_cut.Index = 4
        Me.mnu_full_cut.Text = "Zweig a&usschneiden"
        '
        'mnu_copy
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_copy, True)
        Me.mnu_copy.Index = 5
        Me.mnu_copy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnu_copy.Text = "Knoten &kopieren"
        '
        'mnu_full_copy
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_full_copy, True)
        Me.mnu_full_copy.Index = 6
        Me.mnu_full_copy.Text = "Z&weig kopieren"
        '
        'mnu_paste
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_paste, True)
        Me.mnu_paste.Index = 7
        Me.mnu_paste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnu_paste.Text = "&Einfügen"
        '
        'mnu_delete
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_delete, True)
        Me.mnu_delete.Index = 8
        Me.mnu_delete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnu_delete.Text = "&Löschen"
        '
        'MenuItem2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem2, True)
        Me.MenuItem2.Index = 9
        Me.MenuItem2.Text = "-"
        '
        'mnu_new_item
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_new_item, True)
        Me.mnu_new_item.Index = 10
        Me.mnu_new_item.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnu_new_item.Text = "&Neuer Knoten"
        '
        'MenuItem10
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem10, True)
        Me.MenuItem10.Index = 11
        Me.MenuItem10.Text = "-"
        '
        'MenuItem11
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem11, True)
        Me.MenuItem11.Index = 12
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_InBearbeitung_Knoten, Me.mnu_bearbeitet_knoten, Me.mnu_Freigegeben_Knoten})
        Me.MenuItem11.Text = "&Status Knoten"
        '
        'mnu_InBearbeitung_Knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_InBearbeitung_Knoten, True)
        Me.mnu_InBearbeitung_Knoten.Index = 0
        Me.mnu_InBearbeitung_Knoten.Text = "In &Bearbeitung"
        '
        'mnu_bearbeitet_knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_bearbeitet_knoten, True)
        Me.mnu_bearbeitet_knoten.Index = 1
        Me.mnu_bearbeitet_knoten.Text = "Fertig zur &Korrektur"
        '
        'mnu_Freigegeben_Knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Freigegeben_Knoten, True)
        Me.mnu_Freigegeben_Knoten.Index = 2
        Me.mnu_Freigegeben_Knoten.Text = "&Freigegeben"
        '
        'MenuItem19
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem19, True)
        Me.MenuItem19.Index = 13
        Me.MenuItem19.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_InBearbeitung_Zweig, Me.mnu_Bearbeitet_Zweig, Me.mnu_Freigegeben_Zweig})
        Me.MenuItem19.Text = "Status &Zweig"
        '
        'mnu_InBearbeitung_Zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_InBearbeitung_Zweig, True)
        Me.mnu_InBearbeitung_Zweig.Index = 0
        Me.mnu_InBearbeitung_Zweig.Text = "In &Bearbeitung"
        '
        'mnu_Bearbeitet_Zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Bearbeitet_Zweig, True)
        Me.mnu_Bearbeitet_Zweig.Index = 1
        Me.mnu_Bearbeitet_Zweig.Text = "Fertig zur &Korrektur"
        '
        'mnu_Freigegeben_Zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_Freigegeben_Zweig, True)
        Me.mnu_Freigegeben_Zweig.Index = 2
        Me.mnu_Freigegeben_Zweig.Text = "&Freigegeben"
        '
        'MenuItem23
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem23, True)
        Me.MenuItem23.Index = 14
        Me.MenuItem23.Text = "-"
        '
        'MenuItem24
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem24, True)
        Me.MenuItem24.Index = 15
        Me.MenuItem24.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_inhalt, Me.mnu_struktur})
        Me.MenuItem24.Text = "Knoten&typ"
        '
        'mnu_inhalt
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_inhalt, True)
        Me.mnu_inhalt.Index = 0
        Me.mnu_inhalt.Text = "&Inhaltsknoten"
        '
        'mnu_struktur
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_struktur, True)
        Me.mnu_struktur.Index = 1
        Me.mnu_struktur.Text = "&Strukturknoten"
        '
        'menSearch
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menSearch, True)
        Me.menSearch.Index = 16
        Me.menSearch.Text = "&Suchen und Ersetzen"
        Me.menSearch.Visible = False
        '
        'MenuItem29
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem29, True)
        Me.MenuItem29.Index = 2
        Me.MenuItem29.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Tool_collapse, Me.Tool_Expand, Me.MenuItem16, Me.mnu_expand_status})
        Me.MenuItem29.Text = "&Ansicht"
        '
        'Tool_collapse
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.Tool_collapse, True)
        Me.Tool_collapse.Index = 0
        Me.Tool_collapse.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.Tool_collapse.Text = "Alles &ausblenden"
        '
        'Tool_Expand
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.Tool_Expand, True)
        Me.Tool_Expand.Index = 1
        Me.Tool_Expand.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.Tool_Expand.Text = "Alles &einblenden"
        '
        'MenuItem16
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem16, True)
        Me.MenuItem16.Index = 2
        Me.MenuItem16.Text = "-"
        '
        'mnu_expand_status
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_expand_status, True)
        Me.mnu_expand_status.Index = 3
        Me.mnu_expand_status.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_exp_bearbeitung, Me.mnu_exp_bearbeitet, Me.mnu_exp_frei})
        Me.mnu_expand_status.Text = "&Status einblenden"
        '
        'mnu_exp_bearbeitung
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_exp_bearbeitung, True)
        Me.mnu_exp_bearbeitung.Index = 0
        Me.mnu_exp_bearbeitung.Text = "In &Bearbeitung"
        '
        'mnu_exp_bearbeitet
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_exp_bearbeitet, True)
        Me.mnu_exp_bearbeitet.Index = 1
        Me.mnu_exp_bearbeitet.Text = "&Korrektur"
        '
        'mnu_exp_frei
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_exp_frei, True)
        Me.mnu_exp_frei.Index = 2
        Me.mnu_exp_frei.Text = "&Freigegeben"
        '
        'MenuItem1
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem1, True)
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_spell_check_whole_tree, Me.mnu_spell_check_markierter_knoten, Me.mnu_spell_check_markierter_zweig, Me.MenuItem15, Me.mnu_spell_check_single_text})
        Me.MenuItem1.Text = "&Rechtschreibprüfung"
        '
        'mnu_spell_check_whole_tree
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_spell_check_whole_tree, True)
        Me.mnu_spell_check_whole_tree.Index = 0
        Me.mnu_spell_check_whole_tree.Text = "&Gesamter Textbaustein"
        '
        'mnu_spell_check_markierter_knoten
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_spell_check_markierter_knoten, True)
        Me.mnu_spell_check_markierter_knoten.Index = 1
        Me.mnu_spell_check_markierter_knoten.Text = "Ausgewählter &Knoten"
        '
        'mnu_spell_check_markierter_zweig
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_spell_check_markierter_zweig, True)
        Me.mnu_spell_check_markierter_zweig.Index = 2
        Me.mnu_spell_check_markierter_zweig.Text = "Ausgewählter &Zweig"
        '
        'MenuItem15
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem15, True)
        Me.MenuItem15.Index = 3
        Me.MenuItem15.Text = "-"
        '
        'mnu_spell_check_single_text
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_spell_check_single_text, True)
        Me.mnu_spell_check_single_text.Index = 4
        Me.mnu_spell_check_single_text.Text = "&Text"
        '
        'mnu_extras
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_extras, True)
        Me.mnu_extras.Index = 4
        Me.mnu_extras.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_import, Me.mnu_export})
        Me.mnu_extras.Text = "E&xtras"
        '
        'mnu_import
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_import, True)
        Me.mnu_import.Index = 0
        Me.mnu_import.Text = "&Importieren..."
        '
        'mnu_export
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_export, True)
        Me.mnu_export.Index = 1
        Me.mnu_export.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_export_xml, Me.mnu_export_rtf})
        Me.mnu_export.Text = "E&xportieren"
        '
        'mnu_export_xml
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_export_xml, True)
        Me.mnu_export_xml.Index = 0
        Me.mnu_export_xml.Text = "&XML-Datei..."
        '
        'mnu_export_rtf
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_export_rtf, True)
        Me.mnu_export_rtf.Index = 1
        Me.mnu_export_rtf.Text = "&RTF-Datei..."
        '
        'menu_help
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.menu_help, True)
        Me.menu_help.Index = 5
        Me.menu_help.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.menu_help.Text = "Hilfe"
        Me.menu_help.Visible = False
        '
        'MenuItem18
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem18, True)
        Me.MenuItem18.Index = 6
        Me.MenuItem18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_status_bearbeitung, Me.mnu_status_bearbeitet, Me.mnu_status_freigegeben, Me.MenuItem22, Me.mnu_bold_normal, Me.MenuItem8, Me.MenuItem4})
        Me.MenuItem18.Text = "&Status"
        Me.MenuItem18.Visible = False
        '
        'mnu_status_bearbeitung
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_bearbeitung, True)
        Me.mnu_status_bearbeitung.Index = 0
        Me.mnu_status_bearbeitung.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.mnu_status_bearbeitung.Text = "In &Bearbeitung"
        '
        'mnu_status_bearbeitet
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_bearbeitet, True)
        Me.mnu_status_bearbeitet.Index = 1
        Me.mnu_status_bearbeitet.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.mnu_status_bearbeitet.Text = "&Korrektur"
        '
        'mnu_status_freigegeben
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_freigegeben, True)
        Me.mnu_status_freigegeben.Index = 2
        Me.mnu_status_freigegeben.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.mnu_status_freigegeben.Text = "&Freigegeben"
        '
        'MenuItem22
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem22, True)
        Me.MenuItem22.Index = 3
        Me.MenuItem22.Text = "-"
        '
        'mnu_bold_normal
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_bold_normal, True)
        Me.mnu_bold_normal.Index = 4
        Me.mnu_bold_normal.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.mnu_bold_normal.Text = "&Struktur/Inhalt"
        '
        'MenuItem8
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem8, True)
        Me.MenuItem8.Index = 5
        Me.MenuItem8.Text = "-"
        '
        'MenuItem4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem4, True)
        Me.MenuItem4.Index = 6
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_status_options_subnodes})
        Me.MenuItem4.Text = "&Optionen"
        '
        'mnu_status_options_subnodes
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_status_options_subnodes, True)
        Me.mnu_status_options_subnodes.Index = 0
        Me.mnu_status_options_subnodes.Text = "Statuswechsel auf Unterzweige anwenden"
        '
        'MenuItem6
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem6, True)
        Me.MenuItem6.Index = 7
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_thread_start, Me.mnu_thread_stop})
        Me.MenuItem6.Text = "Thread"
        Me.MenuItem6.Visible = False
        '
        'mnu_thread_start
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_thread_start, True)
        Me.mnu_thread_start.Index = 0
        Me.mnu_thread_start.Text = "Starten"
        '
        'mnu_thread_stop
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_thread_stop, True)
        Me.mnu_thread_stop.Index = 1
        Me.mnu_thread_stop.Text = "Beenden"
        '
        'DotNetMenuProvider1
        '
        Me.DotNetMenuProvider1.OwnerForm = Me
        '
        'cpm_insert_placeholder
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cpm_insert_placeholder, True)
        Me.cpm_insert_placeholder.Index = 0
        Me.cpm_insert_placeholder.Text = "&Einfügen"
        '
        'searchTool
        '
        Me.searchTool.CB_text = ""
        Me.searchTool.Location = New System.Drawing.Point(4, 4)
        Me.searchTool.Name = "searchTool"
        Me.searchTool.Size = New System.Drawing.Size(433, 89)
        Me.searchTool.TabIndex = 8
        '
        'tb1
        '
        Me.tb1.Buttons.Add(Me.tb1_btn_new)
        Me.tb1.Buttons.Add(Me.tb1_btn_open)
        Me.tb1.Buttons.Add(Me.tb1_btn_save)
        Me.tb1.Buttons.Add(Me.tb1_btn_print)
        Me.tb1.Buttons.Add(Me.tb1_btn_undo)
        Me.tb1.Buttons.Add(Me.tb1_btn_redo)
        Me.tb1.Buttons.Add(Me.tb1_btn_cut)
        Me.tb1.Buttons.Add(Me.tb1_btn_copy)
        Me.tb1.Buttons.Add(Me.tb1_btn_paste)
        Me.tb1.Buttons.Add(Me.btnSearch)
        Me.tb1.Buttons.Add(Me.tb1_btn_add)
        Me.tb1.Buttons.Add(Me.tb1_btn_delete)
        Me.tb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb1.ImageList = Me.ImageList
        Me.tb1.Location = New System.Drawing.Point(0, 0)
        Me.tb1.MenuProvider = Me.DotNetMenuProvider1
        Me.tb1.Name = "tb1"
        Me.tb1.Size = New System.Drawing.Size(712, 26)
        Me.tb1.TabIndex = 9
        '
        'tb1_btn_new
        '
        Me.tb1_btn_new.ImageIndex = 6
        Me.tb1_btn_new.MenuInvoke = Me.mnu_new_tree
        Me.tb1_btn_new.Text = "Neu"
        Me.tb1_btn_new.ToolTipText = "Neuer Textbaustein"
        Me.tb1_btn_new.Visible = False
        '
        'tb1_btn_open
        '
        Me.tb1_btn_open.ImageIndex = 7
        Me.tb1_btn_open.MenuInvoke = Me.TXBLoad
        Me.tb1_btn_open.Text = "Öffnen"
        Me.tb1_btn_open.ToolTipText = "Öffnen"
        Me.tb1_btn_open.Visible = False
        '
        'tb1_btn_save
        '
        Me.tb1_btn_save.ImageIndex = 8
        Me.tb1_btn_save.MenuInvoke = Me.TXBSave
        Me.tb1_btn_save.Text = "Speichern"
        Me.tb1_btn_save.ToolTipText = "Speichern"
        '
        'tb1_btn_print
        '
        Me.tb1_btn_print.ImageIndex = 15
        Me.tb1_btn_print.MenuInvoke = Me.TXBPrint
        Me.tb1_btn_print.Text = "&Drucken"
        Me.tb1_btn_print.ToolTipText = "Textbaustein drucken"
        '
        'tb1_btn_undo
        '
        Me.tb1_btn_undo.BeginGroup = True
        Me.tb1_btn_undo.ImageIndex = 9
        Me.tb1_btn_undo.MenuInvoke = Me.mnu_undo
        Me.tb1_btn_undo.ToolTipText = "Ruckgängig"
        '
        'tb1_btn_redo
        '
        Me.tb1_btn_redo.ImageIndex = 10
        Me.tb1_btn_redo.MenuInvoke = Me.mnu_redo
        Me.tb1_btn_redo.ToolTipText = "Wiederherstellen"
        '
        'tb1_btn_cut
        '
        Me.tb1_btn_cut.BeginGroup = True
        Me.tb1_btn_cut.ImageIndex = 2
        Me.tb1_btn_cut.MenuInvoke = Me.cm_cut
        Me.tb1_btn_cut.ToolTipText = "Ausschneiden"
        '
        'tb1_btn_copy
        '
        Me.tb1_btn_copy.ImageIndex = 3
        Me.tb1_btn_copy.MenuInvoke = Me.cm_copy
        Me.tb1_btn_copy.ToolTipText = "Kopieren"
        '
        'tb1_btn_paste
        '
        Me.tb1_btn_paste.ImageIndex = 4
        Me.tb1_btn_paste.MenuInvoke = Me.cm_paste
        Me.tb1_btn_paste.ToolTipText = "Einfügen"
        '
        'btnSearch
        '
        Me.btnSearch.ImageIndex = 14
        Me.btnSearch.MenuInvoke = Me.menSearch
        Me.btnSearch.Text = "&Suchen und Ersetzen"
        '
        'tb1_btn_add
        '
        Me.tb1_btn_add.BeginGroup = True
        Me.tb1_btn_add.ImageIndex = 11
        Me.tb1_btn_add.MenuInvoke = Me.mnu_new_item
        Me.tb1_btn_add.ToolTipText = "Neuer Knoten"
        '
        'tb1_btn_delete
        '
        Me.tb1_btn_delete.ImageIndex = 12
        Me.tb1_btn_delete.MenuInvoke = Me.mnu_delete
        Me.tb1_btn_delete.ToolTipText = "Knoten/Zweig löschen"
        '
        'txt_code
        '
        Me.txt_code.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_code.Location = New System.Drawing.Point(580, 6)
        Me.txt_code.MaxLength = 10
        Me.txt_code.Name = "txt_code"
        Me.txt_code.TabIndex = 3
        Me.txt_code.Text = ""
        '
        'check_structure
        '
        Me.check_structure.Location = New System.Drawing.Point(4, 8)
        Me.check_structure.Name = "check_structure"
        Me.check_structure.Size = New System.Drawing.Size(64, 16)
        Me.check_structure.TabIndex = 2
        Me.check_structure.Text = "Struktur"
        '
        'lbl_code
        '
        Me.lbl_code.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_code.Location = New System.Drawing.Point(538, 10)
        Me.lbl_code.Name = "lbl_code"
        Me.lbl_code.Size = New System.Drawing.Size(34, 13)
        Me.lbl_code.TabIndex = 13
        Me.lbl_code.Text = "Code"
        '
        'btn_code_search
        '
        Me.btn_code_search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_code_search.ImageIndex = 13
        Me.btn_code_search.ImageList = Me.ImageList
        Me.btn_code_search.Location = New System.Drawing.Point(686, 6)
        Me.btn_code_search.Name = "btn_code_search"
        Me.btn_code_search.Size = New System.Drawing.Size(20, 20)
        Me.btn_code_search.TabIndex = 4
        '
        'panTree
        '
        Me.panTree.Controls.Add(Me.PrintTextBox)
        Me.panTree.Controls.Add(Me.TreeView1)
        Me.panTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTree.Location = New System.Drawing.Point(0, 26)
        Me.panTree.Name = "panTree"
        Me.panTree.Size = New System.Drawing.Size(712, 286)
        Me.panTree.TabIndex = 15
        '
        'PrintTextBox
        '
        Me.PrintTextBox.Location = New System.Drawing.Point(12, 136)
        Me.PrintTextBox.Multiline = True
        Me.PrintTextBox.Name = "PrintTextBox"
        Me.PrintTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.PrintTextBox.Size = New System.Drawing.Size(684, 114)
        Me.PrintTextBox.TabIndex = 1
        Me.PrintTextBox.Text = ""
        Me.PrintTextBox.Visible = False
        '
        'panSearch
        '
        Me.panSearch.Controls.Add(Me.searchTool)
        Me.panSearch.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panSearch.Location = New System.Drawing.Point(0, 408)
        Me.panSearch.Name = "panSearch"
        Me.panSearch.Size = New System.Drawing.Size(712, 96)
        Me.panSearch.TabIndex = 16
        Me.panSearch.Visible = False
        '
        'panEdit
        '
        Me.panEdit.Controls.Add(Me.Panel_info)
        Me.panEdit.Controls.Add(Me.btn_code_search)
        Me.panEdit.Controls.Add(Me.txt_code)
        Me.panEdit.Controls.Add(Me.check_structure)
        Me.panEdit.Controls.Add(Me.lbl_code)
        Me.panEdit.Controls.Add(Me.node_text)
        Me.panEdit.Controls.Add(Me.btn_InsertPlaceholder)
        Me.panEdit.Controls.Add(Me.Lst_Placeholder)
        Me.panEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panEdit.Location = New System.Drawing.Point(0, 312)
        Me.panEdit.Name = "panEdit"
        Me.panEdit.Size = New System.Drawing.Size(712, 96)
        Me.panEdit.TabIndex = 17
        '
        'Panel_info
        '
        Me.Panel_info.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_info.Controls.Add(Me.btn_count_nodes)
        Me.Panel_info.Controls.Add(Me.lbl_total_nodes)
        Me.Panel_info.Controls.Add(Me.lbl_total_title)
        Me.Panel_info.Controls.Add(Me.lbl_content_nodes)
        Me.Panel_info.Controls.Add(Me.lbl_content_title)
        Me.Panel_info.Controls.Add(Me.lbl_structure_nodes)
        Me.Panel_info.Controls.Add(Me.lbl_structure_title)
        Me.Panel_info.Location = New System.Drawing.Point(98, 4)
        Me.Panel_info.Name = "Panel_info"
        Me.Panel_info.Size = New System.Drawing.Size(422, 24)
        Me.Panel_info.TabIndex = 14
        '
        'btn_count_nodes
        '
        Me.btn_count_nodes.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.btn_count_nodes.Location = New System.Drawing.Point(336, 1)
        Me.btn_count_nodes.Name = "btn_count_nodes"
        Me.btn_count_nodes.Size = New System.Drawing.Size(82, 18)
        Me.btn_count_nodes.TabIndex = 24
        Me.btn_count_nodes.Text = "Aktualisieren"
        '
        'lbl_total_nodes
        '
        Me.lbl_total_nodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_total_nodes.Location = New System.Drawing.Point(291, 2)
        Me.lbl_total_nodes.Name = "lbl_total_nodes"
        Me.lbl_total_nodes.Size = New System.Drawing.Size(38, 18)
        Me.lbl_total_nodes.TabIndex = 23
        Me.lbl_total_nodes.Text = "0"
        '
        'lbl_total_title
        '
        Me.lbl_total_title.Location = New System.Drawing.Point(231, 2)
        Me.lbl_total_title.Name = "lbl_total_title"
        Me.lbl_total_title.Size = New System.Drawing.Size(52, 20)
        Me.lbl_total_title.TabIndex = 22
        Me.lbl_total_title.Text = "Ingesamt"
        Me.lbl_total_title.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_content_nodes
        '
        Me.lbl_content_nodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_content_nodes.Location = New System.Drawing.Point(172, 2)
        Me.lbl_content_nodes.Name = "lbl_content_nodes"
        Me.lbl_content_nodes.Size = New System.Drawing.Size(38, 18)
        Me.lbl_content_nodes.TabIndex = 21
        Me.lbl_content_nodes.Text = "0"
        '
        'lbl_content_title
        '
        Me.lbl_content_title.Location = New System.Drawing.Point(124, 2)
        Me.lbl_content_title.Name = "lbl_content_title"
        Me.lbl_content_title.Size = New System.Drawing.Size(40, 20)
        Me.lbl_content_title.TabIndex = 20
        Me.lbl_content_title.Text = "Inhalt"
        Me.lbl_content_title.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_structure_nodes
        '
        Me.lbl_structure_nodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_structure_nodes.Location = New System.Drawing.Point(64, 2)
        Me.lbl_structure_nodes.Name = "lbl_structure_nodes"
        Me.lbl_structure_nodes.Size = New System.Drawing.Size(38, 18)
        Me.lbl_structure_nodes.TabIndex = 19
        Me.lbl_structure_nodes.Text = "0"
        '
        'lbl_structure_title
        '
        Me.lbl_structure_title.Location = New System.Drawing.Point(4, 2)
        Me.lbl_structure_title.Name = "lbl_structure_title"
        Me.lbl_structure_title.Size = New System.Drawing.Size(52, 20)
        Me.lbl_structure_title.TabIndex = 18
        Me.lbl_structure_title.Text = "Struktur"
        Me.lbl_structure_title.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btn_InsertPlaceholder
        '
        Me.btn_InsertPlaceholder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_InsertPlaceholder.Location = New System.Drawing.Point(514, 30)
        Me.btn_InsertPlaceholder.Name = "btn_InsertPlaceholder"
        Me.btn_InsertPlaceholder.Size = New System.Drawing.Size(30, 56)
        Me.btn_InsertPlaceholder.TabIndex = 2
        Me.btn_InsertPlaceholder.Text = "<<"
        '
        'Lst_Placeholder
        '
        Me.Lst_Placeholder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lst_Placeholder.ContextMenu = Me.CPmenu
        Me.Lst_Placeholder.Location = New System.Drawing.Point(554, 30)
        Me.Lst_Placeholder.Name = "Lst_Placeholder"
        Me.Lst_Placeholder.Size = New System.Drawing.Size(150, 56)
        Me.Lst_Placeholder.TabIndex = 3
        '
        'CPmenu
        '
        Me.CPmenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cpm_insert_placeholder})
        '
        'testxml
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 504)
        Me.Controls.Add(Me.panTree)
        Me.Controls.Add(Me.panEdit)
        Me.Controls.Add(Me.panSearch)
        Me.Controls.Add(Me.tb1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(728, 540)
        Me.Name = "testxml"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Textbaustein"
        Me.panTree.ResumeLayout(False)
        Me.panSearch.ResumeLayout(False)
        Me.panEdit.ResumeLayout(False)
        Me.Panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
