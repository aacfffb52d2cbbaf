Partial Class B_Editor_2
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlch.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEXLayout3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEXLayout4 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEXLayout5 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(B_Editor_2))
        Me.MyPanel1 = New System.Windows.Forms.Panel
        Me.check_favoriten = New System.Windows.Forms.CheckBox
        Me.cmb_patient = New EndUserDesigner.MyMultiColumnCombo
        Me.cmb_date = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.cmb_autor = New EndUserDesigner.MyMultiColumnCombo
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmb_fachbereich = New EndUserDesigner.MyMultiColumnCombo
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btn_new_doctor = New System.Windows.Forms.Button
        Me.btn_list_doctor = New System.Windows.Forms.Button
        Me.btn_new_patient = New System.Windows.Forms.Button
        Me.btn_list_patient = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmb_formular = New EndUserDesigner.MyMultiColumnCombo
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmb_doctor = New EndUserDesigner.MyMultiColumnCombo
        Me.txt_title = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lbl_benutzer = New System.Windows.Forms.Label
        Me.lbl_ben = New System.Windows.Forms.Label
        Me.lbl_date = New System.Windows.Forms.Label
        Me.lbl_autor = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lbl_doctor = New System.Windows.Forms.Label
        Me.lbl_patient = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.MyPanel2 = New System.Windows.Forms.Panel
        Me.pan_right = New System.Windows.Forms.Panel
        Me.Pan_preview = New EndUserDesigner.pan_preview
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pan_left = New System.Windows.Forms.Panel
        Me.pan_left_top = New System.Windows.Forms.Panel
        Me.btn_show_fields = New System.Windows.Forms.Button
        Me.btn_text_korrektur = New System.Windows.Forms.Button
        Me.lbl_title = New System.Windows.Forms.Label
        Me.pan_left_middle = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pan_tv_ctrls = New System.Windows.Forms.Panel
        Me.tv_ctrls = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tv_fields = New System.Windows.Forms.TreeView
        Me.pan_bottom = New System.Windows.Forms.Panel
        Me.cmd_export = New System.Windows.Forms.Button
        Me.cmd_import = New System.Windows.Forms.Button
        Me.cmd_close = New System.Windows.Forms.Button
        Me.cmd_zurück = New System.Windows.Forms.Button
        Me.cmd_next = New System.Windows.Forms.Button
        Me.btn_fullscreen = New System.Windows.Forms.Button
        Me.mnu_text_korrektur = New System.Windows.Forms.MenuItem
        Me.mnu_text = New System.Windows.Forms.MenuItem
        Me.mnu_field = New System.Windows.Forms.MenuItem
        Me.mnu_previous_field = New System.Windows.Forms.MenuItem
        Me.mnu_next_field = New System.Windows.Forms.MenuItem
        Me.mnu_optionen = New System.Windows.Forms.MenuItem
        Me.mnu_opt_title = New System.Windows.Forms.MenuItem
        Me.mnu_opt_list = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnu_korrektur = New System.Windows.Forms.MenuItem
        Me.mnu_doctor_choice = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnu_preview = New System.Windows.Forms.MenuItem
        Me.mnu_vorschau = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnu_patient_choice = New System.Windows.Forms.MenuItem
        Me.DotNetMenuProvider1 = New DotNetWidgets.DotNetMenuProvider
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnu_save = New System.Windows.Forms.MenuItem
        Me.mnu_save_as = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnu_close = New System.Windows.Forms.MenuItem
        Me.pan_space = New System.Windows.Forms.Panel
        Me.lbl_msg = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BFD = New System.Windows.Forms.SaveFileDialog
        Me.MyPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.MyPanel2.SuspendLayout()
        Me.pan_right.SuspendLayout()
        Me.pan_left.SuspendLayout()
        Me.pan_left_top.SuspendLayout()
        Me.pan_left_middle.SuspendLayout()
        Me.pan_tv_ctrls.SuspendLayout()
        Me.pan_bottom.SuspendLayout()
        Me.pan_space.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyPanel1
        '
        Me.MyPanel1.Controls.Add(Me.check_favoriten)
        Me.MyPanel1.Controls.Add(Me.cmb_patient)
        Me.MyPanel1.Controls.Add(Me.cmb_date)
        Me.MyPanel1.Controls.Add(Me.cmb_autor)
        Me.MyPanel1.Controls.Add(Me.Label8)
        Me.MyPanel1.Controls.Add(Me.Label11)
        Me.MyPanel1.Controls.Add(Me.cmb_fachbereich)
        Me.MyPanel1.Controls.Add(Me.Panel2)
        Me.MyPanel1.Controls.Add(Me.btn_new_doctor)
        Me.MyPanel1.Controls.Add(Me.btn_list_doctor)
        Me.MyPanel1.Controls.Add(Me.btn_new_patient)
        Me.MyPanel1.Controls.Add(Me.btn_list_patient)
        Me.MyPanel1.Controls.Add(Me.Label7)
        Me.MyPanel1.Controls.Add(Me.cmb_formular)
        Me.MyPanel1.Controls.Add(Me.Label4)
        Me.MyPanel1.Controls.Add(Me.Label3)
        Me.MyPanel1.Controls.Add(Me.Label2)
        Me.MyPanel1.Controls.Add(Me.cmb_doctor)
        Me.MyPanel1.Controls.Add(Me.txt_title)
        Me.MyPanel1.Controls.Add(Me.Label1)
        Me.MyPanel1.Location = New System.Drawing.Point(16, 128)
        Me.MyPanel1.Name = "MyPanel1"
        Me.MyPanel1.Size = New System.Drawing.Size(752, 152)
        Me.MyPanel1.TabIndex = 0
        '
        'check_favoriten
        '
        Me.check_favoriten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.check_favoriten.Location = New System.Drawing.Point(600, 8)
        Me.check_favoriten.Name = "check_favoriten"
        Me.check_favoriten.Size = New System.Drawing.Size(96, 16)
        Me.check_favoriten.TabIndex = 45
        Me.check_favoriten.Text = "Nur Favoriten"
        '
        'cmb_patient
        '
        Me.cmb_patient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_patient.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.cmb_patient.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.cmb_patient.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Column1""><" & _
            "DataMember>name</DataMember><Key>Column1</Key><Position>0</Position></Column0><C" & _
            "olumn1 ID=""Column2""><DataMember>vorname</DataMember><Key>Column2</Key><Position" & _
            ">1</Position></Column1></Columns><GroupCondition ID="""" /></RootTable><RowWithErr" & _
            "orsFormatStyle><PredefinedStyle>RowWithErrorsFormatStyle</PredefinedStyle></RowWi" & _
            "thErrorsFormatStyle><LinkFormatStyle><PredefinedStyle>LinkFormatStyle</Predefined" & _
            "Style></LinkFormatStyle><CardCaptionFormatStyle><PredefinedStyle>CardCaptionForma" & _
            "tStyle</PredefinedStyle></CardCaptionFormatStyle><GroupByBoxInfoFormatStyle><Pred" & _
            "efinedStyle>GroupByBoxInfoFormatStyle</PredefinedStyle></GroupByBoxInfoFormatStyl" & _
            "e><GroupRowFormatStyle><PredefinedStyle>GroupRowFormatStyle</PredefinedStyle></Gr" & _
            "oupRowFormatStyle><HeaderFormatStyle><PredefinedStyle>HeaderFormatStyle</Predefin" & _
            "edStyle></HeaderFormatStyle><PreviewRowFormatStyle><PredefinedStyle>PreviewRowFor" & _
            "matStyle</PredefinedStyle></PreviewRowFormatStyle><RowFormatStyle><PredefinedStyl" & _
            "e>RowFormatStyle</PredefinedStyle></RowFormatStyle><SelectedFormatStyle><Predefin" & _
            "edStyle>SelectedFormatStyle</PredefinedStyle></SelectedFormatStyle><SelectedInact" & _
            "iveFormatStyle><PredefinedStyle>SelectedInactiveFormatStyle</PredefinedStyle></Se" & _
            "lectedInactiveFormatStyle><WatermarkImage /><VisualStyle>Standard</VisualStyle><A" & _
            "llowEdit>False</AllowEdit><ColumnAutoResize>True</ColumnAutoResize><ExpandableGro" & _
            "ups>False</ExpandableGroups><GroupByBoxVisible>False</GroupByBoxVisible><HideSele" & _
            "ction>Highlight</HideSelection><DisplayMember>DisplayMember</DisplayMember><Value" & _
            "Member>ID</ValueMember></GridEXLayoutData>"
        Me.cmb_patient.DesignTimeLayout = GridEXLayout1
        Me.cmb_patient.DisplayMember = "DisplayMember"
        Me.cmb_patient.Enabled = False
        Me.cmb_patient.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmb_patient.Location = New System.Drawing.Point(224, 88)
        Me.cmb_patient.Name = "cmb_patient"
        Me.cmb_patient.SelectedItem = Nothing
        Me.cmb_patient.SelectInDataSource = True
        Me.cmb_patient.Size = New System.Drawing.Size(350, 20)
        Me.cmb_patient.TabIndex = 3
        Me.cmb_patient.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmb_patient.Value = Nothing
        Me.cmb_patient.ValueMember = "ID"
        '
        'cmb_date
        '
        Me.cmb_date.BindableValue = New Date(2005, 8, 31, 0, 0, 0, 0)
        Me.cmb_date.CustomFormat = "dd.MM.yyyy"
        Me.cmb_date.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.cmb_date.DropDownCalendar.Location = New System.Drawing.Point(0, 0)
        Me.cmb_date.DropDownCalendar.Name = ""
        Me.cmb_date.DropDownCalendar.Size = New System.Drawing.Size(164, 167)
        Me.cmb_date.DropDownCalendar.TabIndex = 0
        Me.cmb_date.Location = New System.Drawing.Point(224, 264)
        Me.cmb_date.Name = "cmb_date"
        Me.cmb_date.Nullable = True
        Me.cmb_date.NullButtonText = "Keine"
        Me.cmb_date.ShowNullButton = True
        Me.cmb_date.Size = New System.Drawing.Size(120, 19)
        Me.cmb_date.TabIndex = 11
        Me.cmb_date.TodayButtonText = "Heute"
        Me.cmb_date.Value = New Date(2005, 8, 31, 0, 0, 0, 0)
        '
        'cmb_autor
        '
        Me.cmb_autor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_autor.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.cmb_autor.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.cmb_autor.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout2.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Column1""><" & _
            "DataMember>name</DataMember><Key>Column1</Key><Position>0</Position></Column0></" & _
            "Columns><GroupCondition ID="""" /></RootTable><RowWithErrorsFormatStyle><Predefi" & _
            "nedStyle>RowWithErrorsFormatStyle</PredefinedStyle></RowWithErrorsFormatStyle><L" & _
            "inkFormatStyle><PredefinedStyle>LinkFormatStyle</PredefinedStyle></LinkFormatSty" & _
            "le><CardCaptionFormatStyle><PredefinedStyle>CardCaptionFormatStyle</PredefinedSty" & _
            "le></CardCaptionFormatStyle><GroupByBoxInfoFormatStyle><PredefinedStyle>GroupByBo" & _
            "xInfoFormatStyle</PredefinedStyle></GroupByBoxInfoFormatStyle><GroupRowFormatStyl" & _
            "e><PredefinedStyle>GroupRowFormatStyle</PredefinedStyle></GroupRowFormatStyle><He" & _
            "aderFormatStyle><PredefinedStyle>HeaderFormatStyle</PredefinedStyle></HeaderForma" & _
            "tStyle><PreviewRowFormatStyle><PredefinedStyle>PreviewRowFormatStyle</PredefinedS" & _
            "tyle></PreviewRowFormatStyle><RowFormatStyle><PredefinedStyle>RowFormatStyle</Pre" & _
            "definedStyle></RowFormatStyle><SelectedFormatStyle><PredefinedStyle>SelectedForma" & _
            "tStyle</PredefinedStyle></SelectedFormatStyle><SelectedInactiveFormatStyle><Prede" & _
            "finedStyle>SelectedInactiveFormatStyle</PredefinedStyle></SelectedInactiveFormatS" & _
            "tyle><WatermarkImage /><VisualStyle>Standard</VisualStyle><AllowEdit>False</Allow" & _
            "Edit><ColumnAutoResize>True</ColumnAutoResize><ColumnHeaders>False</ColumnHeaders" & _
            "><ExpandableGroups>False</ExpandableGroups><GroupByBoxVisible>False</GroupByBoxVi" & _
            "sible><HideSelection>Highlight</HideSelection><DisplayMember>DisplayMember</Displ" & _
            "ayMember><ValueMember>ID</ValueMember></GridEXLayoutData>"
        Me.cmb_autor.DesignTimeLayout = GridEXLayout2
        Me.cmb_autor.DisplayMember = "DisplayMember"
        Me.cmb_autor.Location = New System.Drawing.Point(224, 232)
        Me.cmb_autor.Name = "cmb_autor"
        Me.cmb_autor.SelectedItem = Nothing
        Me.cmb_autor.Size = New System.Drawing.Size(350, 20)
        Me.cmb_autor.TabIndex = 10
        Me.cmb_autor.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmb_autor.Value = Nothing
        Me.cmb_autor.ValueMember = "ID"
        '
        'Label8
        '
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label8.Location = New System.Drawing.Point(8, 264)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 24)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Berichtdatum:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label11.Location = New System.Drawing.Point(8, 232)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 24)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Autor:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_fachbereich
        '
        Me.cmb_fachbereich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_fachbereich.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.cmb_fachbereich.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.cmb_fachbereich.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout3.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Column1""><" & _
            "DataMember>title</DataMember><Key>Column1</Key><Position>0</Position></Column0><" & _
            "/Columns><GroupCondition ID="""" /></RootTable><RowWithErrorsFormatStyle><Predefi" & _
            "nedStyle>RowWithErrorsFormatStyle</PredefinedStyle></RowWithErrorsFormatStyle><L" & _
            "inkFormatStyle><PredefinedStyle>LinkFormatStyle</PredefinedStyle></LinkFormatSty" & _
            "le><CardCaptionFormatStyle><PredefinedStyle>CardCaptionFormatStyle</PredefinedSty" & _
            "le></CardCaptionFormatStyle><GroupByBoxInfoFormatStyle><PredefinedStyle>GroupByBo" & _
            "xInfoFormatStyle</PredefinedStyle></GroupByBoxInfoFormatStyle><GroupRowFormatStyl" & _
            "e><PredefinedStyle>GroupRowFormatStyle</PredefinedStyle></GroupRowFormatStyle><He" & _
            "aderFormatStyle><PredefinedStyle>HeaderFormatStyle</PredefinedStyle></HeaderForma" & _
            "tStyle><PreviewRowFormatStyle><PredefinedStyle>PreviewRowFormatStyle</PredefinedS" & _
            "tyle></PreviewRowFormatStyle><RowFormatStyle><PredefinedStyle>RowFormatStyle</Pre" & _
            "definedStyle></RowFormatStyle><SelectedFormatStyle><PredefinedStyle>SelectedForma" & _
            "tStyle</PredefinedStyle></SelectedFormatStyle><SelectedInactiveFormatStyle><Prede" & _
            "finedStyle>SelectedInactiveFormatStyle</PredefinedStyle></SelectedInactiveFormatS" & _
            "tyle><WatermarkImage /><VisualStyle>Standard</VisualStyle><AllowEdit>False</Allow" & _
            "Edit><ColumnAutoResize>True</ColumnAutoResize><ColumnHeaders>False</ColumnHeaders" & _
            "><ExpandableGroups>False</ExpandableGroups><GroupByBoxVisible>False</GroupByBoxVi" & _
            "sible><HideSelection>Highlight</HideSelection><DisplayMember>DisplayMember</Displ" & _
            "ayMember><ValueMember>ID</ValueMember></GridEXLayoutData>"
        Me.cmb_fachbereich.DesignTimeLayout = GridEXLayout3
        Me.cmb_fachbereich.DisplayMember = "DisplayMember"
        Me.cmb_fachbereich.Enabled = False
        Me.cmb_fachbereich.Location = New System.Drawing.Point(224, 40)
        Me.cmb_fachbereich.Name = "cmb_fachbereich"
        Me.cmb_fachbereich.SelectedItem = Nothing
        Me.cmb_fachbereich.Size = New System.Drawing.Size(350, 20)
        Me.cmb_fachbereich.TabIndex = 2
        Me.cmb_fachbereich.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmb_fachbereich.Value = Nothing
        Me.cmb_fachbereich.ValueMember = "ID"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.ForeColor = System.Drawing.Color.Gray
        Me.Panel2.Location = New System.Drawing.Point(8, 208)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(736, 1)
        Me.Panel2.TabIndex = 41
        '
        'btn_new_doctor
        '
        Me.btn_new_doctor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_new_doctor.Enabled = False
        Me.btn_new_doctor.Location = New System.Drawing.Point(624, 120)
        Me.btn_new_doctor.Name = "btn_new_doctor"
        Me.btn_new_doctor.Size = New System.Drawing.Size(40, 16)
        Me.btn_new_doctor.TabIndex = 8
        Me.btn_new_doctor.Text = "Neu"
        '
        'btn_list_doctor
        '
        Me.btn_list_doctor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_list_doctor.Enabled = False
        Me.btn_list_doctor.Location = New System.Drawing.Point(584, 120)
        Me.btn_list_doctor.Name = "btn_list_doctor"
        Me.btn_list_doctor.Size = New System.Drawing.Size(32, 16)
        Me.btn_list_doctor.TabIndex = 7
        Me.btn_list_doctor.Text = "..."
        '
        'btn_new_patient
        '
        Me.btn_new_patient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_new_patient.Enabled = False
        Me.btn_new_patient.Location = New System.Drawing.Point(624, 88)
        Me.btn_new_patient.Name = "btn_new_patient"
        Me.btn_new_patient.Size = New System.Drawing.Size(40, 16)
        Me.btn_new_patient.TabIndex = 5
        Me.btn_new_patient.Text = "Neu"
        '
        'btn_list_patient
        '
        Me.btn_list_patient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_list_patient.Enabled = False
        Me.btn_list_patient.Location = New System.Drawing.Point(584, 88)
        Me.btn_list_patient.Name = "btn_list_patient"
        Me.btn_list_patient.Size = New System.Drawing.Size(32, 16)
        Me.btn_list_patient.TabIndex = 4
        Me.btn_list_patient.Text = "..."
        '
        'Label7
        '
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label7.Location = New System.Drawing.Point(8, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 24)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Fachbereich"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_formular
        '
        Me.cmb_formular.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_formular.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.cmb_formular.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.cmb_formular.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout4.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Column1""><" & _
            "DataMember>title</DataMember><Key>Column1</Key><Position>0</Position></Column0><" & _
            "/Columns><GroupCondition ID="""" /></RootTable><RowWithErrorsFormatStyle><Predefi" & _
            "nedStyle>RowWithErrorsFormatStyle</PredefinedStyle></RowWithErrorsFormatStyle><L" & _
            "inkFormatStyle><PredefinedStyle>LinkFormatStyle</PredefinedStyle></LinkFormatSty" & _
            "le><CardCaptionFormatStyle><PredefinedStyle>CardCaptionFormatStyle</PredefinedSty" & _
            "le></CardCaptionFormatStyle><GroupByBoxInfoFormatStyle><PredefinedStyle>GroupByBo" & _
            "xInfoFormatStyle</PredefinedStyle></GroupByBoxInfoFormatStyle><GroupRowFormatStyl" & _
            "e><PredefinedStyle>GroupRowFormatStyle</PredefinedStyle></GroupRowFormatStyle><He" & _
            "aderFormatStyle><PredefinedStyle>HeaderFormatStyle</PredefinedStyle></HeaderForma" & _
            "tStyle><PreviewRowFormatStyle><PredefinedStyle>PreviewRowFormatStyle</PredefinedS" & _
            "tyle></PreviewRowFormatStyle><RowFormatStyle><PredefinedStyle>RowFormatStyle</Pre" & _
            "definedStyle></RowFormatStyle><SelectedFormatStyle><PredefinedStyle>SelectedForma" & _
            "tStyle</PredefinedStyle></SelectedFormatStyle><SelectedInactiveFormatStyle><Prede" & _
            "finedStyle>SelectedInactiveFormatStyle</PredefinedStyle></SelectedInactiveFormatS" & _
            "tyle><WatermarkImage /><VisualStyle>Standard</VisualStyle><AllowEdit>False</Allow" & _
            "Edit><ColumnAutoResize>True</ColumnAutoResize><ColumnHeaders>False</ColumnHeaders" & _
            "><ExpandableGroups>False</ExpandableGroups><GroupByBoxVisible>False</GroupByBoxVi" & _
            "sible><HideSelection>Highlight</HideSelection><DisplayMember>DisplayMember</Displ" & _
            "ayMember><ValueMember>F_ID</ValueMember></GridEXLayoutData>"
        Me.cmb_formular.DesignTimeLayout = GridEXLayout4
        Me.cmb_formular.DisplayMember = "DisplayMember"
        Me.cmb_formular.Location = New System.Drawing.Point(224, 8)
        Me.cmb_formular.Name = "cmb_formular"
        Me.cmb_formular.SelectedItem = Nothing
        Me.cmb_formular.Size = New System.Drawing.Size(350, 20)
        Me.cmb_formular.TabIndex = 1
        Me.cmb_formular.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmb_formular.Value = Nothing
        Me.cmb_formular.ValueMember = "F_ID"
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label4.Location = New System.Drawing.Point(8, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Betreff"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 24)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Für welche Patienten wird der Bericht geschrieben?"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label2.Location = New System.Drawing.Point(8, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 24)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Wer ist der Empfänger des Berichts?"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_doctor
        '
        Me.cmb_doctor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_doctor.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.cmb_doctor.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.cmb_doctor.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout5.LayoutString = "<GridEXLayoutData><RootTable><Columns Collection=""true""><Column0 ID=""Column1""><" & _
            "DataMember>name</DataMember><Key>Column1</Key><Position>0</Position></Column0><C" & _
            "olumn1 ID=""Column2""><DataMember>vorname</DataMember><Key>Column2</Key><Position" & _
            ">1</Position></Column1></Columns><GroupCondition ID="""" /></RootTable><RowWithErr" & _
            "orsFormatStyle><PredefinedStyle>RowWithErrorsFormatStyle</PredefinedStyle></RowWi" & _
            "thErrorsFormatStyle><LinkFormatStyle><PredefinedStyle>LinkFormatStyle</Predefined" & _
            "Style></LinkFormatStyle><CardCaptionFormatStyle><PredefinedStyle>CardCaptionForma" & _
            "tStyle</PredefinedStyle></CardCaptionFormatStyle><GroupByBoxInfoFormatStyle><Pred" & _
            "efinedStyle>GroupByBoxInfoFormatStyle</PredefinedStyle></GroupByBoxInfoFormatStyl" & _
            "e><GroupRowFormatStyle><PredefinedStyle>GroupRowFormatStyle</PredefinedStyle></Gr" & _
            "oupRowFormatStyle><HeaderFormatStyle><PredefinedStyle>HeaderFormatStyle</Predefin" & _
            "edStyle></HeaderFormatStyle><PreviewRowFormatStyle><PredefinedStyle>PreviewRowFor" & _
            "matStyle</PredefinedStyle></PreviewRowFormatStyle><RowFormatStyle><PredefinedStyl" & _
            "e>RowFormatStyle</PredefinedStyle></RowFormatStyle><SelectedFormatStyle><Predefin" & _
            "edStyle>SelectedFormatStyle</PredefinedStyle></SelectedFormatStyle><SelectedInact" & _
            "iveFormatStyle><PredefinedStyle>SelectedInactiveFormatStyle</PredefinedStyle></Se" & _
            "lectedInactiveFormatStyle><WatermarkImage /><VisualStyle>Standard</VisualStyle><A" & _
            "llowEdit>False</AllowEdit><ColumnAutoResize>True</ColumnAutoResize><ExpandableGro" & _
            "ups>False</ExpandableGroups><GroupByBoxVisible>False</GroupByBoxVisible><HideSele" & _
            "ction>Highlight</HideSelection><DisplayMember>DisplayMember</DisplayMember><Value" & _
            "Member>ID</ValueMember></GridEXLayoutData>"
        Me.cmb_doctor.DesignTimeLayout = GridEXLayout5
        Me.cmb_doctor.DisplayMember = "DisplayMember"
        Me.cmb_doctor.Enabled = False
        Me.cmb_doctor.Location = New System.Drawing.Point(224, 120)
        Me.cmb_doctor.Name = "cmb_doctor"
        Me.cmb_doctor.SelectedItem = Nothing
        Me.cmb_doctor.Size = New System.Drawing.Size(350, 20)
        Me.cmb_doctor.TabIndex = 6
        Me.cmb_doctor.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmb_doctor.Value = Nothing
        Me.cmb_doctor.ValueMember = "ID"
        '
        'txt_title
        '
        Me.txt_title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_title.Location = New System.Drawing.Point(224, 168)
        Me.txt_title.MaxLength = 100
        Me.txt_title.Name = "txt_title"
        Me.txt_title.Size = New System.Drawing.Size(352, 20)
        Me.txt_title.TabIndex = 9
        Me.txt_title.Text = ""
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 24)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Welches Formular soll der Bericht verwenden ?"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lbl_benutzer)
        Me.Panel1.Controls.Add(Me.lbl_ben)
        Me.Panel1.Controls.Add(Me.lbl_date)
        Me.Panel1.Controls.Add(Me.lbl_autor)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.lbl_doctor)
        Me.Panel1.Controls.Add(Me.lbl_patient)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 56)
        Me.Panel1.TabIndex = 0
        '
        'lbl_benutzer
        '
        Me.lbl_benutzer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_benutzer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_benutzer.Location = New System.Drawing.Point(584, 24)
        Me.lbl_benutzer.Name = "lbl_benutzer"
        Me.lbl_benutzer.Size = New System.Drawing.Size(176, 24)
        Me.lbl_benutzer.TabIndex = 0
        Me.lbl_benutzer.Text = "benutzer"
        Me.lbl_benutzer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ben
        '
        Me.lbl_ben.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_ben.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_ben.Location = New System.Drawing.Point(504, 24)
        Me.lbl_ben.Name = "lbl_ben"
        Me.lbl_ben.Size = New System.Drawing.Size(81, 24)
        Me.lbl_ben.TabIndex = 0
        Me.lbl_ben.Text = "Benutzer:"
        Me.lbl_ben.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_date
        '
        Me.lbl_date.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_date.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_date.Location = New System.Drawing.Point(394, 4)
        Me.lbl_date.Name = "lbl_date"
        Me.lbl_date.Size = New System.Drawing.Size(106, 24)
        Me.lbl_date.TabIndex = 0
        Me.lbl_date.Text = "date"
        Me.lbl_date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_autor
        '
        Me.lbl_autor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_autor.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_autor.Location = New System.Drawing.Point(584, 4)
        Me.lbl_autor.Name = "lbl_autor"
        Me.lbl_autor.Size = New System.Drawing.Size(176, 24)
        Me.lbl_autor.TabIndex = 0
        Me.lbl_autor.Text = "autor"
        Me.lbl_autor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label9.Location = New System.Drawing.Point(314, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 24)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Berichtdatum:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label10.Location = New System.Drawing.Point(504, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 24)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Autor:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_doctor
        '
        Me.lbl_doctor.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_doctor.Location = New System.Drawing.Point(88, 24)
        Me.lbl_doctor.Name = "lbl_doctor"
        Me.lbl_doctor.Size = New System.Drawing.Size(208, 24)
        Me.lbl_doctor.TabIndex = 0
        Me.lbl_doctor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_patient
        '
        Me.lbl_patient.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_patient.Location = New System.Drawing.Point(88, 4)
        Me.lbl_patient.Name = "lbl_patient"
        Me.lbl_patient.Size = New System.Drawing.Size(208, 24)
        Me.lbl_patient.TabIndex = 0
        Me.lbl_patient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label5.Location = New System.Drawing.Point(8, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Empfänger:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.Location = New System.Drawing.Point(8, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Patient:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MyPanel2
        '
        Me.MyPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.MyPanel2.Controls.Add(Me.pan_right)
        Me.MyPanel2.Controls.Add(Me.Splitter1)
        Me.MyPanel2.Controls.Add(Me.pan_left)
        Me.MyPanel2.Controls.Add(Me.tv_fields)
        Me.MyPanel2.Location = New System.Drawing.Point(0, 216)
        Me.MyPanel2.Name = "MyPanel2"
        Me.MyPanel2.Size = New System.Drawing.Size(752, 232)
        Me.MyPanel2.TabIndex = 0
        '
        'pan_right
        '
        Me.pan_right.BackColor = System.Drawing.SystemColors.Control
        Me.pan_right.Controls.Add(Me.Pan_preview)
        Me.pan_right.Location = New System.Drawing.Point(272, 96)
        Me.pan_right.Name = "pan_right"
        Me.pan_right.Size = New System.Drawing.Size(280, 200)
        Me.pan_right.TabIndex = 37
        '
        'Pan_preview
        '
        Me.Pan_preview.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_preview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_preview.Location = New System.Drawing.Point(0, 0)
        Me.Pan_preview.Name = "Pan_preview"
        Me.Pan_preview.Size = New System.Drawing.Size(280, 200)
        Me.Pan_preview.TabIndex = 29
        Me.Pan_preview.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.MinExtra = 0
        Me.Splitter1.MinSize = 20
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 232)
        Me.Splitter1.TabIndex = 39
        Me.Splitter1.TabStop = False
        Me.Splitter1.Tag = "0"
        '
        'pan_left
        '
        Me.pan_left.BackColor = System.Drawing.SystemColors.Control
        Me.pan_left.Controls.Add(Me.pan_left_top)
        Me.pan_left.Controls.Add(Me.pan_left_middle)
        Me.pan_left.Location = New System.Drawing.Point(0, 88)
        Me.pan_left.Name = "pan_left"
        Me.pan_left.Size = New System.Drawing.Size(240, 208)
        Me.pan_left.TabIndex = 38
        '
        'pan_left_top
        '
        Me.pan_left_top.Controls.Add(Me.btn_show_fields)
        Me.pan_left_top.Controls.Add(Me.btn_text_korrektur)
        Me.pan_left_top.Controls.Add(Me.lbl_title)
        Me.pan_left_top.Dock = System.Windows.Forms.DockStyle.Top
        Me.pan_left_top.Location = New System.Drawing.Point(0, 0)
        Me.pan_left_top.Name = "pan_left_top"
        Me.pan_left_top.Size = New System.Drawing.Size(240, 24)
        Me.pan_left_top.TabIndex = 30
        '
        'btn_show_fields
        '
        Me.btn_show_fields.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_show_fields.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_show_fields.Location = New System.Drawing.Point(168, 0)
        Me.btn_show_fields.Name = "btn_show_fields"
        Me.btn_show_fields.Size = New System.Drawing.Size(32, 24)
        Me.btn_show_fields.TabIndex = 1
        Me.btn_show_fields.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btn_show_fields, "Feld-Liste")
        '
        'btn_text_korrektur
        '
        Me.btn_text_korrektur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_text_korrektur.Image = CType(resources.GetObject("btn_text_korrektur.Image"), System.Drawing.Image)
        Me.btn_text_korrektur.Location = New System.Drawing.Point(208, 0)
        Me.btn_text_korrektur.Name = "btn_text_korrektur"
        Me.btn_text_korrektur.Size = New System.Drawing.Size(32, 24)
        Me.btn_text_korrektur.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btn_text_korrektur, "Text Korrektur")
        '
        'lbl_title
        '
        Me.lbl_title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_title.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_title.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_title.Location = New System.Drawing.Point(16, 0)
        Me.lbl_title.Name = "lbl_title"
        Me.lbl_title.Size = New System.Drawing.Size(144, 24)
        Me.lbl_title.TabIndex = 0
        Me.lbl_title.Text = "Titel"
        Me.lbl_title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pan_left_middle
        '
        Me.pan_left_middle.BackColor = System.Drawing.SystemColors.Control
        Me.pan_left_middle.Controls.Add(Me.Splitter2)
        Me.pan_left_middle.Controls.Add(Me.pan_tv_ctrls)
        Me.pan_left_middle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pan_left_middle.Location = New System.Drawing.Point(0, 0)
        Me.pan_left_middle.Name = "pan_left_middle"
        Me.pan_left_middle.Size = New System.Drawing.Size(240, 208)
        Me.pan_left_middle.TabIndex = 29
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 93)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(240, 3)
        Me.Splitter2.TabIndex = 19
        Me.Splitter2.TabStop = False
        Me.Splitter2.Tag = "!"
        '
        'pan_tv_ctrls
        '
        Me.pan_tv_ctrls.BackColor = System.Drawing.SystemColors.Control
        Me.pan_tv_ctrls.Controls.Add(Me.tv_ctrls)
        Me.pan_tv_ctrls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pan_tv_ctrls.Location = New System.Drawing.Point(0, 96)
        Me.pan_tv_ctrls.Name = "pan_tv_ctrls"
        Me.pan_tv_ctrls.Size = New System.Drawing.Size(240, 112)
        Me.pan_tv_ctrls.TabIndex = 18
        Me.pan_tv_ctrls.Tag = "1"
        '
        'tv_ctrls
        '
        Me.tv_ctrls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tv_ctrls.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tv_ctrls.FullRowSelect = True
        Me.tv_ctrls.HideSelection = False
        Me.tv_ctrls.HotTracking = True
        Me.tv_ctrls.ImageList = Me.ImageList1
        Me.tv_ctrls.Location = New System.Drawing.Point(0, 0)
        Me.tv_ctrls.Name = "tv_ctrls"
        Me.tv_ctrls.ShowLines = False
        Me.tv_ctrls.ShowPlusMinus = False
        Me.tv_ctrls.ShowRootLines = False
        Me.tv_ctrls.Size = New System.Drawing.Size(240, 112)
        Me.tv_ctrls.TabIndex = 7
        Me.tv_ctrls.Tag = "!"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'tv_fields
        '
        Me.tv_fields.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.tv_fields.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tv_fields.ImageIndex = -1
        Me.tv_fields.ItemHeight = 18
        Me.tv_fields.Location = New System.Drawing.Point(592, 136)
        Me.tv_fields.Name = "tv_fields"
        Me.tv_fields.SelectedImageIndex = -1
        Me.tv_fields.Size = New System.Drawing.Size(112, 48)
        Me.tv_fields.Sorted = True
        Me.tv_fields.TabIndex = 0
        Me.tv_fields.TabStop = False
        Me.tv_fields.Visible = False
        '
        'pan_bottom
        '
        Me.pan_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pan_bottom.Controls.Add(Me.cmd_export)
        Me.pan_bottom.Controls.Add(Me.cmd_import)
        Me.pan_bottom.Controls.Add(Me.cmd_close)
        Me.pan_bottom.Controls.Add(Me.cmd_zurück)
        Me.pan_bottom.Controls.Add(Me.cmd_next)
        Me.pan_bottom.Controls.Add(Me.btn_fullscreen)
        Me.pan_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pan_bottom.Location = New System.Drawing.Point(0, 477)
        Me.pan_bottom.Name = "pan_bottom"
        Me.pan_bottom.Size = New System.Drawing.Size(768, 40)
        Me.pan_bottom.TabIndex = 36
        '
        'cmd_export
        '
        Me.cmd_export.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_export.Location = New System.Drawing.Point(136, 12)
        Me.cmd_export.Name = "cmd_export"
        Me.cmd_export.Size = New System.Drawing.Size(112, 24)
        Me.cmd_export.TabIndex = 8
        Me.cmd_export.Text = "Bericht exportieren"
        Me.cmd_export.Visible = False
        '
        'cmd_import
        '
        Me.cmd_import.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_import.Location = New System.Drawing.Point(136, 12)
        Me.cmd_import.Name = "cmd_import"
        Me.cmd_import.Size = New System.Drawing.Size(112, 24)
        Me.cmd_import.TabIndex = 7
        Me.cmd_import.Text = "Bericht importieren"
        '
        'cmd_close
        '
        Me.cmd_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmd_close.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_close.Location = New System.Drawing.Point(8, 12)
        Me.cmd_close.Name = "cmd_close"
        Me.cmd_close.Size = New System.Drawing.Size(112, 24)
        Me.cmd_close.TabIndex = 3
        Me.cmd_close.Text = "Schließen"
        '
        'cmd_zurück
        '
        Me.cmd_zurück.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_zurück.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_zurück.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_zurück.Location = New System.Drawing.Point(520, 12)
        Me.cmd_zurück.Name = "cmd_zurück"
        Me.cmd_zurück.Size = New System.Drawing.Size(112, 24)
        Me.cmd_zurück.TabIndex = 5
        Me.cmd_zurück.Text = "< &Zurück (F6)"
        '
        'cmd_next
        '
        Me.cmd_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_next.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_next.Location = New System.Drawing.Point(648, 12)
        Me.cmd_next.Name = "cmd_next"
        Me.cmd_next.Size = New System.Drawing.Size(112, 24)
        Me.cmd_next.TabIndex = 6
        Me.cmd_next.Text = "&Weiter (F8) >"
        '
        'btn_fullscreen
        '
        Me.btn_fullscreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_fullscreen.BackColor = System.Drawing.SystemColors.Control
        Me.btn_fullscreen.Location = New System.Drawing.Point(392, 12)
        Me.btn_fullscreen.Name = "btn_fullscreen"
        Me.btn_fullscreen.Size = New System.Drawing.Size(112, 24)
        Me.btn_fullscreen.TabIndex = 4
        Me.btn_fullscreen.Text = "&Seitenansicht"
        '
        'mnu_text_korrektur
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_text_korrektur, True)
        Me.mnu_text_korrektur.Index = 0
        Me.mnu_text_korrektur.Text = "Korrektur"
        '
        'mnu_text
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_text, True)
        Me.mnu_text.Index = 0
        Me.mnu_text.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_text_korrektur})
        Me.mnu_text.Text = "Text"
        '
        'mnu_field
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_field, True)
        Me.mnu_field.Index = 1
        Me.mnu_field.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_previous_field, Me.mnu_next_field})
        Me.mnu_field.Text = "Feld"
        '
        'mnu_previous_field
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_previous_field, True)
        Me.mnu_previous_field.Index = 0
        Me.mnu_previous_field.Text = "Vorheriges Feld"
        '
        'mnu_next_field
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_next_field, True)
        Me.mnu_next_field.Index = 1
        Me.mnu_next_field.Text = "Nachste Feld"
        '
        'mnu_optionen
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_optionen, True)
        Me.mnu_optionen.Index = 2
        Me.mnu_optionen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_opt_title, Me.mnu_opt_list})
        Me.mnu_optionen.Text = "Optionen"
        '
        'mnu_opt_title
        '
        Me.mnu_opt_title.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_opt_title, True)
        Me.mnu_opt_title.Index = 0
        Me.mnu_opt_title.Text = "Feldtitel"
        '
        'mnu_opt_list
        '
        Me.mnu_opt_list.Checked = True
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_opt_list, True)
        Me.mnu_opt_list.Index = 1
        Me.mnu_opt_list.Text = "Feldliste"
        '
        'MenuItem4
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem4, True)
        Me.MenuItem4.Index = 5
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_korrektur})
        Me.MenuItem4.Text = "Button shortcut"
        '
        'mnu_korrektur
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_korrektur, True)
        Me.mnu_korrektur.Index = 0
        Me.mnu_korrektur.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.mnu_korrektur.Text = "TextKorrektur"
        '
        'mnu_doctor_choice
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_doctor_choice, True)
        Me.mnu_doctor_choice.Index = 1
        Me.mnu_doctor_choice.Text = "Artzt auswählen"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnu_text, Me.mnu_field, Me.mnu_optionen, Me.mnu_preview, Me.MenuItem3, Me.MenuItem4})
        '
        'mnu_preview
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_preview, True)
        Me.mnu_preview.Index = 3
        Me.mnu_preview.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_vorschau})
        Me.mnu_preview.Text = "Berichte"
        '
        'mnu_vorschau
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_vorschau, True)
        Me.mnu_vorschau.Index = 0
        Me.mnu_vorschau.Text = "Vorschau/Drucken"
        '
        'MenuItem3
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem3, True)
        Me.MenuItem3.Index = 4
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_patient_choice, Me.mnu_doctor_choice})
        Me.MenuItem3.Text = "Stammdaten"
        '
        'mnu_patient_choice
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_patient_choice, True)
        Me.mnu_patient_choice.Index = 0
        Me.mnu_patient_choice.Text = "Patient auswählen"
        '
        'DotNetMenuProvider1
        '
        Me.DotNetMenuProvider1.OwnerForm = Me
        '
        'MenuItem1
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem1, True)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_save, Me.mnu_save_as, Me.MenuItem2, Me.mnu_close})
        Me.MenuItem1.Text = "Datei"
        '
        'mnu_save
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_save, True)
        Me.mnu_save.Index = 0
        Me.mnu_save.Text = "Speichern"
        '
        'mnu_save_as
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_save_as, True)
        Me.mnu_save_as.Index = 1
        Me.mnu_save_as.Text = "Speichern unter"
        '
        'MenuItem2
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.MenuItem2, True)
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnu_close
        '
        Me.DotNetMenuProvider1.SetDrawSpecial(Me.mnu_close, True)
        Me.mnu_close.Index = 3
        Me.mnu_close.Text = "Schließen"
        '
        'pan_space
        '
        Me.pan_space.BackColor = System.Drawing.SystemColors.Control
        Me.pan_space.Controls.Add(Me.lbl_msg)
        Me.pan_space.Dock = System.Windows.Forms.DockStyle.Top
        Me.pan_space.Location = New System.Drawing.Point(0, 56)
        Me.pan_space.Name = "pan_space"
        Me.pan_space.Size = New System.Drawing.Size(768, 56)
        Me.pan_space.TabIndex = 37
        '
        'lbl_msg
        '
        Me.lbl_msg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_msg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_msg.Location = New System.Drawing.Point(224, 8)
        Me.lbl_msg.Name = "lbl_msg"
        Me.lbl_msg.Size = New System.Drawing.Size(368, 40)
        Me.lbl_msg.TabIndex = 0
        Me.lbl_msg.Text = "message"
        Me.lbl_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_msg.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 5
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 15
        Me.ToolTip1.ReshowDelay = 1
        '
        'BFD
        '
        Me.BFD.DefaultExt = "sbb"
        Me.BFD.FileName = "StarkeBerichteBericht"
        Me.BFD.Filter = "Bericht Export Dateien|*.sbb"
        Me.BFD.Title = "Bericht exportieren"
        '
        'B_Editor_2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(768, 517)
        Me.Controls.Add(Me.pan_space)
        Me.Controls.Add(Me.MyPanel1)
        Me.Controls.Add(Me.MyPanel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pan_bottom)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "B_Editor_2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neuer Bericht"
        Me.MyPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.MyPanel2.ResumeLayout(False)
        Me.pan_right.ResumeLayout(False)
        Me.pan_left.ResumeLayout(False)
        Me.pan_left_top.ResumeLayout(False)
        Me.pan_left_middle.ResumeLayout(False)
        Me.pan_tv_ctrls.ResumeLayout(False)
        Me.pan_bottom.ResumeLayout(False)
        Me.pan_space.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
