Partial Public Class Designer
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Designer))
        Me.tlbLayout = New System.Windows.Forms.ToolBar()
        Me.tbbAligntoGrid = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine1 = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignLefts = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignCenters = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignRights = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine2 = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignTops = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignMiddles = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignBottoms = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine3 = New System.Windows.Forms.ToolBarButton()
        Me.tbbMakeSameWidth = New System.Windows.Forms.ToolBarButton()
        Me.tbbSizeToGrid = New System.Windows.Forms.ToolBarButton()
        Me.tbbMakeSameHeight = New System.Windows.Forms.ToolBarButton()
        Me.tbbMakeSameSize = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine4 = New System.Windows.Forms.ToolBarButton()
        Me.tbbMakeHorizSpaceEqual = New System.Windows.Forms.ToolBarButton()
        Me.tbbIncreaseHorizSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbDecreaseHorizSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbRemoveHorizSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine5 = New System.Windows.Forms.ToolBarButton()
        Me.tbbMakeVertSpaceEqual = New System.Windows.Forms.ToolBarButton()
        Me.tbbIncreaseVertSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbDecreaseVertSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbRemoveVertSpace = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine6 = New System.Windows.Forms.ToolBarButton()
        Me.tbbCenterHoriz = New System.Windows.Forms.ToolBarButton()
        Me.tbbCenterVert = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine7 = New System.Windows.Forms.ToolBarButton()
        Me.tbbBringToFront = New System.Windows.Forms.ToolBarButton()
        Me.tbbSendToBack = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.tbbundo = New System.Windows.Forms.ToolBarButton()
        Me.tbbredo = New System.Windows.Forms.ToolBarButton()
        Me.ImgLayout = New System.Windows.Forms.ImageList(Me.components)
        Me.pan_toolbox = New System.Windows.Forms.Panel()
        Me.tlbARToolbox = New System.Windows.Forms.ToolBar()
        Me.tbbPointer = New System.Windows.Forms.ToolBarButton()
        Me.tbbLabel = New System.Windows.Forms.ToolBarButton()
        Me.tbbTextBox = New System.Windows.Forms.ToolBarButton()
        Me.tbbCheckBox = New System.Windows.Forms.ToolBarButton()
        Me.tbbPicture = New System.Windows.Forms.ToolBarButton()
        Me.tbbShape = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine = New System.Windows.Forms.ToolBarButton()
        Me.tbbRichTextBox = New System.Windows.Forms.ToolBarButton()
        Me.tbbSubreport = New System.Windows.Forms.ToolBarButton()
        Me.tbbPageBreak = New System.Windows.Forms.ToolBarButton()
        Me.tbbBarcode = New System.Windows.Forms.ToolBarButton()
        Me._TIME_ = New System.Windows.Forms.ToolBarButton()
        Me._DATE_ = New System.Windows.Forms.ToolBarButton()
        Me.Imgtoolbox = New System.Windows.Forms.ImageList(Me.components)
        Me.lbl_toolbox = New System.Windows.Forms.Label()
        Me.pan_right = New System.Windows.Forms.Panel()
        Me.pan_explorer = New System.Windows.Forms.Panel()
        Me.ReportExplorer1 = New DataDynamics.ActiveReports.Design.ReportExplorer()
        Me.Designer1 = New DataDynamics.ActiveReports.Design.Designer()
        Me.splitter_explorer = New System.Windows.Forms.Splitter()
        Me.pan_property_grid = New System.Windows.Forms.Panel()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.splitter_right = New System.Windows.Forms.Splitter()
        Me.pan_format = New System.Windows.Forms.Panel()
        Me.cmbFontSize = New System.Windows.Forms.ComboBox()
        Me.cmbFonts = New System.Windows.Forms.ComboBox()
        Me.cmbClassName = New System.Windows.Forms.ComboBox()
        Me.tlbReport = New System.Windows.Forms.ToolBar()
        Me.tbbViewGrid = New System.Windows.Forms.ToolBarButton()
        Me.tbbReorderGroups = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine8 = New System.Windows.Forms.ToolBarButton()
        Me.tbbEditScript = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine9 = New System.Windows.Forms.ToolBarButton()
        Me.tbbBold = New System.Windows.Forms.ToolBarButton()
        Me.tbbItalic = New System.Windows.Forms.ToolBarButton()
        Me.tbbUnderline = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine10 = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignLeft = New System.Windows.Forms.ToolBarButton()
        Me.tbbCenter = New System.Windows.Forms.ToolBarButton()
        Me.tbbAlignRight = New System.Windows.Forms.ToolBarButton()
        Me.tbbJustify = New System.Windows.Forms.ToolBarButton()
        Me.tbbLine11 = New System.Windows.Forms.ToolBarButton()
        Me.tbbBullets = New System.Windows.Forms.ToolBarButton()
        Me.tbbDecreaseIndent = New System.Windows.Forms.ToolBarButton()
        Me.tbbIncreaseIndent = New System.Windows.Forms.ToolBarButton()
        Me.tbbline12 = New System.Windows.Forms.ToolBarButton()
        Me.ImgReport = New System.Windows.Forms.ImageList(Me.components)
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.DotNetMenuProvider1 = New DotNetWidgets.DotNetMenuProvider()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnu_new_formular = New System.Windows.Forms.MenuItem()
        Me.mnuLoadLayout = New System.Windows.Forms.MenuItem()
        Me.mnu_export_formular = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.Field_Definition = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnu_save_and_exit = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.MnuSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnu_view = New System.Windows.Forms.MenuItem()
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnu_sql = New System.Windows.Forms.MenuItem()
        Me.mnu_test = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.cnt_butbar_position = New System.Windows.Forms.MenuItem()
        Me.cnt_butbar_formatting = New System.Windows.Forms.MenuItem()
        Me.mnu_templates = New System.Windows.Forms.MenuItem()
        Me.mnu_import_template = New System.Windows.Forms.MenuItem()
        Me.mnu_export_templates = New System.Windows.Forms.MenuItem()
        Me.mnu_undo_redo = New System.Windows.Forms.MenuItem()
        Me.mnu_undo = New System.Windows.Forms.MenuItem()
        Me.mnu_redo = New System.Windows.Forms.MenuItem()
        Me.DBField_menu = New System.Windows.Forms.ContextMenu()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.tb1 = New DotNetWidgets.DotNetToolbar()
        Me.tb_save_and_exit = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_save = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_save_as = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_properties = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_page_setup = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_preview = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_import = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_export_template = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.tb1_import_template = New DotNetWidgets.DotNetToolbarButtonItem()
        Me.cm_tb1 = New System.Windows.Forms.ContextMenu()
        Me.imagelist_tb1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.pan_toolbox.SuspendLayout()
        Me.pan_right.SuspendLayout()
        Me.pan_explorer.SuspendLayout()
        Me.pan_property_grid.SuspendLayout()
        Me.pan_format.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlbLayout
        '
        Me.tlbLayout.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbLayout.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbAligntoGrid, Me.tbbLine1, Me.tbbAlignLefts, Me.tbbAlignCenters, Me.tbbAlignRights, Me.tbbLine2, Me.tbbAlignTops, Me.tbbAlignMiddles, Me.tbbAlignBottoms, Me.tbbLine3, Me.tbbMakeSameWidth, Me.tbbSizeToGrid, Me.tbbMakeSameHeight, Me.tbbMakeSameSize, Me.tbbLine4, Me.tbbMakeHorizSpaceEqual, Me.tbbIncreaseHorizSpace, Me.tbbDecreaseHorizSpace, Me.tbbRemoveHorizSpace, Me.tbbLine5, Me.tbbMakeVertSpaceEqual, Me.tbbIncreaseVertSpace, Me.tbbDecreaseVertSpace, Me.tbbRemoveVertSpace, Me.tbbLine6, Me.tbbCenterHoriz, Me.tbbCenterVert, Me.tbbLine7, Me.tbbBringToFront, Me.tbbSendToBack, Me.ToolBarButton1, Me.tbbundo, Me.tbbredo})
        Me.tlbLayout.DropDownArrows = True
        Me.tlbLayout.ImageList = Me.ImgLayout
        Me.tlbLayout.Location = New System.Drawing.Point(0, 26)
        Me.tlbLayout.Name = "tlbLayout"
        Me.tlbLayout.ShowToolTips = True
        Me.tlbLayout.Size = New System.Drawing.Size(904, 28)
        Me.tlbLayout.TabIndex = 0
        '
        'tbbAligntoGrid
        '
        Me.tbbAligntoGrid.ImageIndex = 0
        Me.tbbAligntoGrid.Tag = "AligntoGrid"
        Me.tbbAligntoGrid.ToolTipText = "Am Raster ausrichten"
        '
        'tbbLine1
        '
        Me.tbbLine1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignLefts
        '
        Me.tbbAlignLefts.ImageIndex = 1
        Me.tbbAlignLefts.Tag = "AlignLefts"
        Me.tbbAlignLefts.ToolTipText = "Linksbündig"
        '
        'tbbAlignCenters
        '
        Me.tbbAlignCenters.ImageIndex = 2
        Me.tbbAlignCenters.Tag = "AlignCenters"
        Me.tbbAlignCenters.ToolTipText = "Zentriert"
        '
        'tbbAlignRights
        '
        Me.tbbAlignRights.ImageIndex = 3
        Me.tbbAlignRights.Tag = "AlignRights"
        Me.tbbAlignRights.ToolTipText = "Rechtsbündig"
        '
        'tbbLine2
        '
        Me.tbbLine2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignTops
        '
        Me.tbbAlignTops.ImageIndex = 4
        Me.tbbAlignTops.Tag = "AlignTops"
        Me.tbbAlignTops.ToolTipText = "An der Oberkante ausrichten"
        '
        'tbbAlignMiddles
        '
        Me.tbbAlignMiddles.ImageIndex = 5
        Me.tbbAlignMiddles.Tag = "AlignMiddles"
        Me.tbbAlignMiddles.ToolTipText = "An der Mittellinie ausrichten"
        '
        'tbbAlignBottoms
        '
        Me.tbbAlignBottoms.ImageIndex = 6
        Me.tbbAlignBottoms.Tag = "AlignBottoms"
        Me.tbbAlignBottoms.ToolTipText = "An der Unterkante ausrichten"
        '
        'tbbLine3
        '
        Me.tbbLine3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeSameWidth
        '
        Me.tbbMakeSameWidth.ImageIndex = 7
        Me.tbbMakeSameWidth.Tag = "MakeSameWidth"
        Me.tbbMakeSameWidth.ToolTipText = "Breite angleichen"
        '
        'tbbSizeToGrid
        '
        Me.tbbSizeToGrid.ImageIndex = 8
        Me.tbbSizeToGrid.Tag = "SizeToGrid"
        Me.tbbSizeToGrid.ToolTipText = "Ans Raster anpassen"
        '
        'tbbMakeSameHeight
        '
        Me.tbbMakeSameHeight.ImageIndex = 9
        Me.tbbMakeSameHeight.Tag = "MakeSameHeight"
        Me.tbbMakeSameHeight.ToolTipText = "Höhe angleichen"
        '
        'tbbMakeSameSize
        '
        Me.tbbMakeSameSize.ImageIndex = 10
        Me.tbbMakeSameSize.Tag = "MakeSameSize"
        Me.tbbMakeSameSize.ToolTipText = "Größe angleichen"
        '
        'tbbLine4
        '
        Me.tbbLine4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeHorizSpaceEqual
        '
        Me.tbbMakeHorizSpaceEqual.ImageIndex = 11
        Me.tbbMakeHorizSpaceEqual.Tag = "MakeHorizSpaceEqual"
        Me.tbbMakeHorizSpaceEqual.ToolTipText = "Horizontalen Abstand angleichen"
        '
        'tbbIncreaseHorizSpace
        '
        Me.tbbIncreaseHorizSpace.ImageIndex = 12
        Me.tbbIncreaseHorizSpace.Tag = "IncreaseHorizSpace"
        Me.tbbIncreaseHorizSpace.ToolTipText = "Horizontalen Abstand vergrößern"
        '
        'tbbDecreaseHorizSpace
        '
        Me.tbbDecreaseHorizSpace.ImageIndex = 13
        Me.tbbDecreaseHorizSpace.Tag = "DecreaseHorizSpace"
        Me.tbbDecreaseHorizSpace.ToolTipText = "Horizontalen Abstand verringen"
        '
        'tbbRemoveHorizSpace
        '
        Me.tbbRemoveHorizSpace.ImageIndex = 14
        Me.tbbRemoveHorizSpace.Tag = "RemoveHorizSpace"
        Me.tbbRemoveHorizSpace.ToolTipText = "Horizontalen Abstand entfernen"
        '
        'tbbLine5
        '
        Me.tbbLine5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeVertSpaceEqual
        '
        Me.tbbMakeVertSpaceEqual.ImageIndex = 15
        Me.tbbMakeVertSpaceEqual.Tag = "MakeVertSpaceEqual"
        Me.tbbMakeVertSpaceEqual.ToolTipText = "Vertikalen Abstand angleichen"
        '
        'tbbIncreaseVertSpace
        '
        Me.tbbIncreaseVertSpace.ImageIndex = 16
        Me.tbbIncreaseVertSpace.Tag = "IncreaseVertSpace"
        Me.tbbIncreaseVertSpace.ToolTipText = "Vertikalen Abstand vergrößern"
        '
        'tbbDecreaseVertSpace
        '
        Me.tbbDecreaseVertSpace.ImageIndex = 17
        Me.tbbDecreaseVertSpace.Tag = "DecreaseVertSpace"
        Me.tbbDecreaseVertSpace.ToolTipText = "Vertikalen Abstand verringern"
        '
        'tbbRemoveVertSpace
        '
        Me.tbbRemoveVertSpace.ImageIndex = 18
        Me.tbbRemoveVertSpace.Tag = "RemoveVertSpace"
        Me.tbbRemoveVertSpace.ToolTipText = "Vertikalen Abstand entfernen"
        '
        'tbbLine6
        '
        Me.tbbLine6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCenterHoriz
        '
        Me.tbbCenterHoriz.ImageIndex = 19
        Me.tbbCenterHoriz.Tag = "CenterHoriz"
        Me.tbbCenterHoriz.ToolTipText = "Horizontalen zentrieren"
        '
        'tbbCenterVert
        '
        Me.tbbCenterVert.ImageIndex = 20
        Me.tbbCenterVert.Tag = "CenterVert"
        Me.tbbCenterVert.ToolTipText = "Vertikal zentrieren"
        '
        'tbbLine7
        '
        Me.tbbLine7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBringToFront
        '
        Me.tbbBringToFront.ImageIndex = 21
        Me.tbbBringToFront.Tag = "BringToFront"
        Me.tbbBringToFront.ToolTipText = "In den Vordergrund"
        '
        'tbbSendToBack
        '
        Me.tbbSendToBack.ImageIndex = 22
        Me.tbbSendToBack.Tag = "SendToBack"
        Me.tbbSendToBack.ToolTipText = "In der Hintergrund"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton1.Text = "Separator"
        '
        'tbbundo
        '
        Me.tbbundo.ImageIndex = 23
        Me.tbbundo.Tag = "Undo"
        Me.tbbundo.ToolTipText = "Rückgängig"
        '
        'tbbredo
        '
        Me.tbbredo.ImageIndex = 24
        Me.tbbredo.Tag = "Redo"
        Me.tbbredo.ToolTipText = "Wiederherstellen"
        '
        'ImgLayout
        '
        Me.ImgLayout.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImgLayout.ImageStream = CType(resources.GetObject("ImgLayout.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLayout.TransparentColor = System.Drawing.Color.Transparent
        '
        'pan_toolbox
        '
        Me.pan_toolbox.Controls.Add(Me.tlbARToolbox)
        Me.pan_toolbox.Controls.Add(Me.lbl_toolbox)
        Me.pan_toolbox.Dock = System.Windows.Forms.DockStyle.Left
        Me.pan_toolbox.Location = New System.Drawing.Point(0, 77)
        Me.pan_toolbox.Name = "pan_toolbox"
        Me.pan_toolbox.Size = New System.Drawing.Size(104, 612)
        Me.pan_toolbox.TabIndex = 2
        '
        'tlbARToolbox
        '
        Me.tlbARToolbox.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbARToolbox.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbPointer, Me.tbbLabel, Me.tbbTextBox, Me.tbbCheckBox, Me.tbbPicture, Me.tbbShape, Me.tbbLine, Me.tbbRichTextBox, Me.tbbSubreport, Me.tbbPageBreak, Me.tbbBarcode, Me._TIME_, Me._DATE_})
        Me.tlbARToolbox.Divider = False
        Me.tlbARToolbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbARToolbox.DropDownArrows = True
        Me.tlbARToolbox.ImageList = Me.Imgtoolbox
        Me.tlbARToolbox.Location = New System.Drawing.Point(0, 16)
        Me.tlbARToolbox.Name = "tlbARToolbox"
        Me.tlbARToolbox.ShowToolTips = True
        Me.tlbARToolbox.Size = New System.Drawing.Size(104, 202)
        Me.tlbARToolbox.TabIndex = 1
        Me.tlbARToolbox.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'tbbPointer
        '
        Me.tbbPointer.ImageIndex = 0
        Me.tbbPointer.Tag = "Pointer"
        Me.tbbPointer.Text = "Zeiger"
        Me.tbbPointer.ToolTipText = "Zeiger"
        '
        'tbbLabel
        '
        Me.tbbLabel.ImageIndex = 1
        Me.tbbLabel.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbLabel.Tag = "Label"
        Me.tbbLabel.Text = "Beschriftung"
        Me.tbbLabel.ToolTipText = "Beschriftung / Name für einen Datensatz"
        '
        'tbbTextBox
        '
        Me.tbbTextBox.ImageIndex = 2
        Me.tbbTextBox.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbTextBox.Tag = "TextBox"
        Me.tbbTextBox.Text = "Textfeld"
        Me.tbbTextBox.ToolTipText = "Textfeld"
        '
        'tbbCheckBox
        '
        Me.tbbCheckBox.ImageIndex = 3
        Me.tbbCheckBox.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbCheckBox.Tag = "CheckBox"
        Me.tbbCheckBox.Text = "Kontrollkästchen"
        Me.tbbCheckBox.ToolTipText = "Kontrollkästchen"
        '
        'tbbPicture
        '
        Me.tbbPicture.ImageIndex = 4
        Me.tbbPicture.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbPicture.Tag = "Picture"
        Me.tbbPicture.Text = "Bild"
        Me.tbbPicture.ToolTipText = "Bild"
        '
        'tbbShape
        '
        Me.tbbShape.ImageIndex = 5
        Me.tbbShape.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbShape.Tag = "Shape"
        Me.tbbShape.Text = "Form"
        Me.tbbShape.ToolTipText = "Form"
        '
        'tbbLine
        '
        Me.tbbLine.ImageIndex = 6
        Me.tbbLine.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbLine.Tag = "Line"
        Me.tbbLine.Text = "Linie"
        Me.tbbLine.ToolTipText = "Line"
        '
        'tbbRichTextBox
        '
        Me.tbbRichTextBox.ImageIndex = 7
        Me.tbbRichTextBox.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbRichTextBox.Tag = "RichText"
        Me.tbbRichTextBox.Text = "RichTextBox"
        Me.tbbRichTextBox.ToolTipText = "RichTextBox"
        Me.tbbRichTextBox.Visible = False
        '
        'tbbSubreport
        '
        Me.tbbSubreport.ImageIndex = 8
        Me.tbbSubreport.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbSubreport.Tag = "Subreport"
        Me.tbbSubreport.Text = "Subreport"
        Me.tbbSubreport.ToolTipText = "Subreport"
        Me.tbbSubreport.Visible = False
        '
        'tbbPageBreak
        '
        Me.tbbPageBreak.ImageIndex = 9
        Me.tbbPageBreak.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbPageBreak.Tag = "PageBreak"
        Me.tbbPageBreak.Text = "Seitenumbruch"
        Me.tbbPageBreak.ToolTipText = "Seitenumbruch"
        '
        'tbbBarcode
        '
        Me.tbbBarcode.ImageIndex = 10
        Me.tbbBarcode.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbBarcode.Tag = "Barcode"
        Me.tbbBarcode.Text = "Barcode"
        Me.tbbBarcode.ToolTipText = "Barcode"
        Me.tbbBarcode.Visible = False
        '
        '_TIME_
        '
        Me._TIME_.ImageIndex = 11
        Me._TIME_.Tag = "Label"
        Me._TIME_.Text = "Uhr"
        Me._TIME_.ToolTipText = "Uhr feld einfügen"
        Me._TIME_.Visible = False
        '
        '_DATE_
        '
        Me._DATE_.ImageIndex = 12
        Me._DATE_.Tag = "Label"
        Me._DATE_.Text = "Datum"
        Me._DATE_.ToolTipText = "Datum feld einfügen"
        Me._DATE_.Visible = False
        '
        'Imgtoolbox
        '
        Me.Imgtoolbox.ImageSize = New System.Drawing.Size(16, 16)
        Me.Imgtoolbox.ImageStream = CType(resources.GetObject("Imgtoolbox.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imgtoolbox.TransparentColor = System.Drawing.Color.Transparent
        '
        'lbl_toolbox
        '
        Me.lbl_toolbox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lbl_toolbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_toolbox.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lbl_toolbox.Location = New System.Drawing.Point(0, 0)
        Me.lbl_toolbox.Name = "lbl_toolbox"
        Me.lbl_toolbox.Size = New System.Drawing.Size(104, 16)
        Me.lbl_toolbox.TabIndex = 0
        Me.lbl_toolbox.Text = "Werkzeuge"
        '
        'pan_right
        '
        Me.pan_right.Controls.Add(Me.pan_explorer)
        Me.pan_right.Controls.Add(Me.splitter_explorer)
        Me.pan_right.Controls.Add(Me.pan_property_grid)
        Me.pan_right.Dock = System.Windows.Forms.DockStyle.Right
        Me.pan_right.Location = New System.Drawing.Point(760, 77)
        Me.pan_right.Name = "pan_right"
        Me.pan_right.Size = New System.Drawing.Size(144, 612)
        Me.pan_right.TabIndex = 3
        '
        'pan_explorer
        '
        Me.pan_explorer.Controls.Add(Me.ReportExplorer1)
        Me.pan_explorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pan_explorer.Location = New System.Drawing.Point(0, 0)
        Me.pan_explorer.Name = "pan_explorer"
        Me.pan_explorer.Size = New System.Drawing.Size(144, 504)
        Me.pan_explorer.TabIndex = 2
        '
        'ReportExplorer1
        '
        Me.ReportExplorer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportExplorer1.Location = New System.Drawing.Point(0, 0)
        Me.ReportExplorer1.Name = "ReportExplorer1"
        Me.ReportExplorer1.ReportDesigner = Me.Designer1
        Me.ReportExplorer1.Size = New System.Drawing.Size(144, 504)
        Me.ReportExplorer1.TabIndex = 0
        '
        'Designer1
        '
        Me.Designer1.DesignUnits = DataDynamics.ActiveReports.Design.MeasurementUnits.Centimeters
        Me.Designer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Designer1.DrawGrid = True
        Me.Designer1.GridX = 5
        Me.Designer1.GridY = 5
        Me.Designer1.IsDirty = False
        Me.Designer1.Location = New System.Drawing.Point(104, 77)
        Me.Designer1.LockControls = False
        Me.Designer1.Name = "Designer1"
        Me.Designer1.ReportTabsVisible = False
        Me.Designer1.ShowDataSourceIcon = False
        Me.Designer1.Size = New System.Drawing.Size(653, 612)
        Me.Designer1.SnapGrid = True
        Me.Designer1.TabIndex = 5
        Me.Designer1.ToolBoxItem = Nothing
        '
        'splitter_explorer
        '
        Me.splitter_explorer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitter_explorer.Location = New System.Drawing.Point(0, 504)
        Me.splitter_explorer.Name = "splitter_explorer"
        Me.splitter_explorer.Size = New System.Drawing.Size(144, 8)
        Me.splitter_explorer.TabIndex = 1
        Me.splitter_explorer.TabStop = False
        '
        'pan_property_grid
        '
        Me.pan_property_grid.Controls.Add(Me.PropertyGrid1)
        Me.pan_property_grid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pan_property_grid.Location = New System.Drawing.Point(0, 512)
        Me.pan_property_grid.Name = "pan_property_grid"
        Me.pan_property_grid.Size = New System.Drawing.Size(144, 100)
        Me.pan_property_grid.TabIndex = 0
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.CommandsVisibleIfAvailable = True
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.LargeButtons = False
        Me.PropertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.PropertyGrid1.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.PropertyGrid1.Size = New System.Drawing.Size(144, 100)
        Me.PropertyGrid1.TabIndex = 0
        Me.PropertyGrid1.Text = "PropertyGrid1"
        Me.PropertyGrid1.ViewBackColor = System.Drawing.SystemColors.Window
        Me.PropertyGrid1.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'splitter_right
        '
        Me.splitter_right.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitter_right.Location = New System.Drawing.Point(757, 77)
        Me.splitter_right.Name = "splitter_right"
        Me.splitter_right.Size = New System.Drawing.Size(3, 612)
        Me.splitter_right.TabIndex = 4
        Me.splitter_right.TabStop = False
        '
        'pan_format
        '
        Me.pan_format.Controls.Add(Me.cmbFontSize)
        Me.pan_format.Controls.Add(Me.cmbFonts)
        Me.pan_format.Controls.Add(Me.cmbClassName)
        Me.pan_format.Dock = System.Windows.Forms.DockStyle.Top
        Me.pan_format.Location = New System.Drawing.Point(0, 54)
        Me.pan_format.Name = "pan_format"
        Me.pan_format.Size = New System.Drawing.Size(904, 23)
        Me.pan_format.TabIndex = 6
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontSize.Location = New System.Drawing.Point(242, 0)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(121, 21)
        Me.cmbFontSize.TabIndex = 2
        '
        'cmbFonts
        '
        Me.cmbFonts.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFonts.Location = New System.Drawing.Point(121, 0)
        Me.cmbFonts.Name = "cmbFonts"
        Me.cmbFonts.Size = New System.Drawing.Size(121, 21)
        Me.cmbFonts.TabIndex = 1
        '
        'cmbClassName
        '
        Me.cmbClassName.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbClassName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassName.Location = New System.Drawing.Point(0, 0)
        Me.cmbClassName.Name = "cmbClassName"
        Me.cmbClassName.Size = New System.Drawing.Size(121, 21)
        Me.cmbClassName.TabIndex = 0
        '
        'tlbReport
        '
        Me.tlbReport.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbReport.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbViewGrid, Me.tbbReorderGroups, Me.tbbLine8, Me.tbbEditScript, Me.tbbLine9, Me.tbbBold, Me.tbbItalic, Me.tbbUnderline, Me.tbbLine10, Me.tbbAlignLeft, Me.tbbCenter, Me.tbbAlignRight, Me.tbbJustify, Me.tbbLine11, Me.tbbBullets, Me.tbbDecreaseIndent, Me.tbbIncreaseIndent, Me.tbbline12})
        Me.tlbReport.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbReport.DropDownArrows = True
        Me.tlbReport.ImageList = Me.ImgReport
        Me.tlbReport.Location = New System.Drawing.Point(368, 52)
        Me.tlbReport.Name = "tlbReport"
        Me.tlbReport.ShowToolTips = True
        Me.tlbReport.Size = New System.Drawing.Size(632, 28)
        Me.tlbReport.TabIndex = 3
        '
        'tbbViewGrid
        '
        Me.tbbViewGrid.ImageIndex = 12
        Me.tbbViewGrid.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbViewGrid.Tag = "ViewGrid"
        Me.tbbViewGrid.ToolTipText = "Raster anzeigen"
        '
        'tbbReorderGroups
        '
        Me.tbbReorderGroups.ImageIndex = 11
        Me.tbbReorderGroups.Tag = "ReorderGroups"
        Me.tbbReorderGroups.ToolTipText = "Gruppen neu organizieren"
        '
        'tbbLine8
        '
        Me.tbbLine8.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbEditScript
        '
        Me.tbbEditScript.ImageIndex = 10
        Me.tbbEditScript.Tag = "EditScript"
        Me.tbbEditScript.ToolTipText = "EditScript"
        Me.tbbEditScript.Visible = False
        '
        'tbbLine9
        '
        Me.tbbLine9.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBold
        '
        Me.tbbBold.ImageIndex = 0
        Me.tbbBold.Tag = "Bold"
        Me.tbbBold.ToolTipText = "Fett"
        '
        'tbbItalic
        '
        Me.tbbItalic.ImageIndex = 1
        Me.tbbItalic.Tag = "Italic"
        Me.tbbItalic.ToolTipText = "Kursiv"
        '
        'tbbUnderline
        '
        Me.tbbUnderline.ImageIndex = 2
        Me.tbbUnderline.Tag = "Underline"
        Me.tbbUnderline.ToolTipText = "Unterstrichen"
        '
        'tbbLine10
        '
        Me.tbbLine10.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignLeft
        '
        Me.tbbAlignLeft.ImageIndex = 6
        Me.tbbAlignLeft.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbAlignLeft.Tag = "AlignLeft"
        Me.tbbAlignLeft.ToolTipText = "Linksbündig"
        '
        'tbbCenter
        '
        Me.tbbCenter.ImageIndex = 7
        Me.tbbCenter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbCenter.Tag = "Center"
        Me.tbbCenter.ToolTipText = "Zentriert"
        '
        'tbbAlignRight
        '
        Me.tbbAlignRight.ImageIndex = 8
        Me.tbbAlignRight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbAlignRight.Tag = "AlignRight"
        Me.tbbAlignRight.ToolTipText = "Rechtsbündig"
        '
        'tbbJustify
        '
        Me.tbbJustify.ImageIndex = 9
        Me.tbbJustify.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbJustify.Tag = "Justify"
        Me.tbbJustify.ToolTipText = "Blocksatz"
        '
        'tbbLine11
        '
        Me.tbbLine11.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBullets
        '
        Me.tbbBullets.ImageIndex = 5
        Me.tbbBullets.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbBullets.Tag = "Bullets"
        Me.tbbBullets.ToolTipText = "Aufzählingszeichen"
        '
        'tbbDecreaseIndent
        '
        Me.tbbDecreaseIndent.ImageIndex = 4
        Me.tbbDecreaseIndent.Tag = "DecreaseIndent"
        Me.tbbDecreaseIndent.ToolTipText = "Einzug verkleinern"
        '
        'tbbIncreaseIndent
        '
        Me.tbbIncreaseIndent.ImageIndex = 3
        Me.tbbIncreaseIndent.Tag = "IncreaseIndent"
        Me.tbbIncreaseIndent.ToolTipText = "Einzug vergrößern"
        '
        'tbbline12
        '
        Me.tbbline12.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ImgReport
        '
        Me.ImgReport.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImgReport.ImageStream = CType(resources.GetObject("ImgReport.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgReport.TransparentColor = System.Drawing.Color.Transparent
        '
        'SFD
        '
        Me.SFD.DefaultExt = "sbf"
        Me.SFD.FileName = "StarkeBerichteFormular"
        Me.SFD.Filter = "Formular Export Dateien|*.sbf"
        Me.SFD.Title = "Formular exportieren"
        '
        'DotNetMenuProvider1
        '
        Me.DotNetMenuProvider1.OwnerForm = Me
        '
        'MenuItem4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem4, True)
        Me.MenuItem4.Index = 0
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem9, Me.MenuItem11})
        Me.MenuItem4.Text = "Patient"
        '
        'MenuItem8
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem8, True)
        Me.MenuItem8.Index = 0
        Me.MenuItem8.Text = "Name"
        '
        'MenuItem9
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem9, True)
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "Vorname"
        '
        'MenuItem11
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem11, True)
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "Addresse"
        '
        'MenuItem5
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem5, True)
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem12, Me.MenuItem13, Me.MenuItem14})
        Me.MenuItem5.Text = "Ärtz"
        '
        'MenuItem12
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem12, True)
        Me.MenuItem12.Index = 0
        Me.MenuItem12.Text = "Name"
        '
        'MenuItem13
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem13, True)
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "Vorname"
        '
        'MenuItem14
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem14, True)
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "Addresse"
        '
        'MenuItem6
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem6, True)
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem15, Me.MenuItem16})
        Me.MenuItem6.Text = "Mitarbeiter"
        '
        'MenuItem15
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem15, True)
        Me.MenuItem15.Index = 0
        Me.MenuItem15.Text = "Name"
        '
        'MenuItem16
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem16, True)
        Me.MenuItem16.Index = 1
        Me.MenuItem16.Text = "Vorname"
        '
        'mnuFile
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnuFile, True)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_new_formular, Me.mnuLoadLayout, Me.mnu_export_formular, Me.MenuItem3, Me.Field_Definition, Me.MenuItem2, Me.mnu_save_and_exit, Me.mnuSave, Me.MnuSaveAs, Me.MenuItem7, Me.mnu_view, Me.mnuPageSetup, Me.MenuItem10, Me.mnuExit})
        Me.mnuFile.Text = "Datei"
        '
        'mnu_new_formular
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_new_formular, True)
        Me.mnu_new_formular.Index = 0
        Me.mnu_new_formular.Text = "&Neues Formular"
        '
        'mnuLoadLayout
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnuLoadLayout, True)
        Me.mnuLoadLayout.Index = 1
        Me.mnuLoadLayout.Text = "&Import Formular"
        '
        'mnu_export_formular
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_export_formular, True)
        Me.mnu_export_formular.Index = 2
        Me.mnu_export_formular.Text = "Ex&port Formular"
        '
        'MenuItem3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem3, True)
        Me.MenuItem3.Index = 3
        Me.MenuItem3.Text = "-"
        '
        'Field_Definition
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.Field_Definition, True)
        Me.Field_Definition.Index = 4
        Me.Field_Definition.Text = " &Feldbeschreibung"
        '
        'MenuItem2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem2, True)
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'mnu_save_and_exit
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_save_and_exit, True)
        Me.mnu_save_and_exit.Index = 6
        Me.mnu_save_and_exit.Text = "Speichern und schließen"
        '
        'mnuSave
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnuSave, True)
        Me.mnuSave.Index = 7
        Me.mnuSave.Text = "Speichern"
        '
        'MnuSaveAs
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MnuSaveAs, True)
        Me.MnuSaveAs.Index = 8
        Me.MnuSaveAs.Text = "Speichern unter"
        '
        'MenuItem7
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem7, True)
        Me.MenuItem7.Index = 9
        Me.MenuItem7.Text = "-"
        '
        'mnu_view
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_view, True)
        Me.mnu_view.Index = 10
        Me.mnu_view.Text = "Vorschau"
        '
        'mnuPageSetup
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnuPageSetup, True)
        Me.mnuPageSetup.Index = 11
        Me.mnuPageSetup.Text = "Seite einstellen"
        '
        'MenuItem10
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem10, True)
        Me.MenuItem10.Index = 12
        Me.MenuItem10.Text = "-"
        '
        'mnuExit
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnuExit, True)
        Me.mnuExit.Index = 13
        Me.mnuExit.Text = "Schließen"
        '
        'mnu_sql
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_sql, True)
        Me.mnu_sql.Index = 1
        Me.mnu_sql.Text = "SQL"
        Me.mnu_sql.Visible = False
        '
        'mnu_test
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_test, True)
        Me.mnu_test.Index = 2
        Me.mnu_test.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18, Me.MenuItem22})
        Me.mnu_test.Text = "Test"
        '
        'MenuItem18
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem18, True)
        Me.MenuItem18.Index = 0
        Me.MenuItem18.Text = "splitter1"
        '
        'MenuItem22
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem22, True)
        Me.MenuItem22.Index = 1
        Me.MenuItem22.Text = "panel1"
        '
        'cnt_butbar_position
        '
        Me.cnt_butbar_position.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cnt_butbar_position, True)
        Me.cnt_butbar_position.Index = 0
        Me.cnt_butbar_position.Text = "Symbolleiste für Positionierung"
        '
        'cnt_butbar_formatting
        '
        Me.cnt_butbar_formatting.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.cnt_butbar_formatting, True)
        Me.cnt_butbar_formatting.Index = 1
        Me.cnt_butbar_formatting.Text = "Symbolleiste für Formatierung"
        '
        'mnu_templates
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_templates, True)
        Me.mnu_templates.Index = 3
        Me.mnu_templates.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_import_template, Me.mnu_export_templates})
        Me.mnu_templates.Text = "templates"
        '
        'mnu_import_template
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_import_template, True)
        Me.mnu_import_template.Index = 0
        Me.mnu_import_template.Text = "Importieren"
        '
        'mnu_export_templates
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_export_templates, True)
        Me.mnu_export_templates.Index = 1
        Me.mnu_export_templates.Text = "Exportieren"
        '
        'mnu_undo_redo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_undo_redo, True)
        Me.mnu_undo_redo.Index = 4
        Me.mnu_undo_redo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_undo, Me.mnu_redo})
        Me.mnu_undo_redo.Text = "Undo/Redo"
        Me.mnu_undo_redo.Visible = False
        '
        'mnu_undo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_undo, True)
        Me.mnu_undo.Index = 0
        Me.mnu_undo.Text = "Undo"
        '
        'mnu_redo
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_redo, True)
        Me.mnu_redo.Index = 1
        Me.mnu_redo.Text = "Redo"
        '
        'DBField_menu
        '
        Me.DBField_menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem5, Me.MenuItem6})
        '
        'OFD
        '
        Me.OFD.DefaultExt = "sbf"
        Me.OFD.Filter = "Formular Export Dateien|*.sbf|Alle Dateien|*.*"
        Me.OFD.Title = "Formular importieren"
        '
        'tb1
        '
        Me.tb1.Buttons.Add(Me.tb_save_and_exit)
        Me.tb1.Buttons.Add(Me.tb1_save)
        Me.tb1.Buttons.Add(Me.tb1_save_as)
        Me.tb1.Buttons.Add(Me.tb1_properties)
        Me.tb1.Buttons.Add(Me.tb1_page_setup)
        Me.tb1.Buttons.Add(Me.tb1_preview)
        Me.tb1.Buttons.Add(Me.tb1_import)
        Me.tb1.Buttons.Add(Me.tb1_export_template)
        Me.tb1.Buttons.Add(Me.tb1_import_template)
        Me.tb1.ContextMenu = Me.cm_tb1
        Me.tb1.ImageList = Me.imagelist_tb1
        Me.tb1.Location = New System.Drawing.Point(0, 0)
        Me.tb1.MenuProvider = Nothing
        Me.tb1.Name = "tb1"
        Me.tb1.Size = New System.Drawing.Size(904, 26)
        Me.tb1.TabIndex = 5
        '
        'tb_save_and_exit
        '
        Me.tb_save_and_exit.ImageIndex = 0
        Me.tb_save_and_exit.MenuInvoke = Me.mnu_save_and_exit
        Me.tb_save_and_exit.Text = "Speichern und Schließen"
        '
        'tb1_save
        '
        Me.tb1_save.ImageIndex = 1
        Me.tb1_save.MenuInvoke = Me.mnuSave
        Me.tb1_save.Text = "Speichern"
        '
        'tb1_save_as
        '
        Me.tb1_save_as.ImageIndex = 2
        Me.tb1_save_as.MenuInvoke = Me.MnuSaveAs
        Me.tb1_save_as.Text = "Speichern unter..."
        '
        'tb1_properties
        '
        Me.tb1_properties.ImageIndex = 3
        Me.tb1_properties.MenuInvoke = Me.Field_Definition
        Me.tb1_properties.Text = "Eigenschaften..."
        '
        'tb1_page_setup
        '
        Me.tb1_page_setup.ImageIndex = 4
        Me.tb1_page_setup.MenuInvoke = Me.mnuPageSetup
        Me.tb1_page_setup.Text = "Seite einrichten..."
        '
        'tb1_preview
        '
        Me.tb1_preview.ImageIndex = 5
        Me.tb1_preview.MenuInvoke = Me.mnu_view
        Me.tb1_preview.Text = "Vorschau"
        '
        'tb1_import
        '
        Me.tb1_import.ImageIndex = 6
        Me.tb1_import.MenuInvoke = Me.mnuLoadLayout
        Me.tb1_import.Text = "Formular Importieren"
        '
        'tb1_export_template
        '
        Me.tb1_export_template.BeginGroup = True
        Me.tb1_export_template.ImageIndex = 7
        Me.tb1_export_template.MenuInvoke = Me.mnu_export_templates
        Me.tb1_export_template.Text = "Formular exportieren"
        Me.tb1_export_template.ToolTipText = "Formular exportieren"
        '
        'tb1_import_template
        '
        Me.tb1_import_template.ImageIndex = 8
        Me.tb1_import_template.MenuInvoke = Me.mnu_import_template
        Me.tb1_import_template.Text = "Formular importieren"
        Me.tb1_import_template.ToolTipText = "Formular importieren"
        '
        'cm_tb1
        '
        Me.cm_tb1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cnt_butbar_position, Me.cnt_butbar_formatting})
        '
        'imagelist_tb1
        '
        Me.imagelist_tb1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imagelist_tb1.ImageSize = New System.Drawing.Size(16, 16)
        Me.imagelist_tb1.ImageStream = CType(resources.GetObject("imagelist_tb1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imagelist_tb1.TransparentColor = System.Drawing.Color.Transparent
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnu_sql, Me.mnu_test, Me.mnu_templates, Me.mnu_undo_redo})
        '
        'Designer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(904, 689)
        Me.Controls.Add(Me.tlbReport)
        Me.Controls.Add(Me.Designer1)
        Me.Controls.Add(Me.splitter_right)
        Me.Controls.Add(Me.pan_right)
        Me.Controls.Add(Me.pan_toolbox)
        Me.Controls.Add(Me.pan_format)
        Me.Controls.Add(Me.tlbLayout)
        Me.Controls.Add(Me.tb1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "Designer"
        Me.ShowInTaskbar = False
        Me.Text = "Formular Designer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pan_toolbox.ResumeLayout(False)
        Me.pan_right.ResumeLayout(False)
        Me.pan_explorer.ResumeLayout(False)
        Me.pan_property_grid.ResumeLayout(False)
        Me.pan_format.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
