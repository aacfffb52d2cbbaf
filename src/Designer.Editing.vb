Imports dd = DataDynamics.ActiveReports

Partial Public Class Designer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form being edited (WSS.WSF.f_id > 0) into the designer, otherwise an empty one, with the
    ''' data source whose fields the explorer offers.
    ''' </summary>
    Private Sub Designer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim r As New dd.ActiveReport
        Dim m As New System.IO.MemoryStream
        If WSS.WSF.f_id > 0 Then
            load_formular_from_DB(WSS.WSF.f_id, r)
            Me.Text = "Formular " + WSS.WSF.title
        End If
        patch_oledb(r)
        r.SaveLayout(m)
        m.Position = 0
        Designer1.LoadReport(m)
        field_sequence = get_current_sequence()
        hide_explorer_parts(ReportExplorer1)
    End Sub

    Private Sub mnuLoadLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadLayout.Click
        import_formular()
    End Sub

    Private Sub MnuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSaveAs.Click
        save_layout_as(True)
    End Sub

    Private Sub mnu_import_template_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_import_template.Click
        import_template()
    End Sub

    Private Sub mnu_export_templates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_export_templates.Click
        export_template()
    End Sub

    Private Sub cnt_butbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnt_butbar_position.Click, cnt_butbar_formatting.Click
        sender.Checked = Not sender.Checked
        tlbLayout.Visible = cnt_butbar_position.Checked
        tlbReport.Visible = cnt_butbar_formatting.Checked
    End Sub

    ''' <summary>The toolbox buttons pick the control to draw next; "Pointer" goes back to selecting.</summary>
    Private Sub tlbARToolbox_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles tlbARToolbox.ButtonClick
        For Each b As ToolBarButton In tlbARToolbox.Buttons
            b.Pushed = b Is e.Button And e.Button.Tag <> "Pointer"
        Next
        Designer1.ToolBoxItem = IIf(e.Button.Tag = "Pointer", Nothing, e.Button.Tag)
    End Sub

    ''' <summary>The layout and format buttons carry the name of the designer action in their Tag.</summary>
    Private Sub tlbLayout_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles tlbLayout.ButtonClick, tlbReport.ButtonClick
        If [Enum].IsDefined(GetType(dd.Design.DesignerAction), e.Button.Tag) Then
            Designer1.ExecuteAction([Enum].Parse(GetType(dd.Design.DesignerAction), e.Button.Tag))
        End If
    End Sub

    Private Sub Designer1_SelectionChanged() Handles Designer1.SelectionChanged
        current_control = If(Designer1.Selection.Count = 1, Designer1.Selection(0), Nothing)
        current_prop = Nothing
        If Not current_control Is Nothing Then set_property(current_control, current_prop)
        PropertyGrid1.SelectedObject = current_prop
    End Sub

    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        copy_properties(current_prop, current_control, True)
        Designer1.IsDirty = True
        Designer1.Invalidate(True)
    End Sub

    ''' <summary>prop becomes the property-grid model of the control's type, filled from the control.</summary>
    Private Sub set_property(ByVal control As Object, ByRef prop As Object)
        If TypeOf control Is dd.Label Then
            prop = New my_Label
        ElseIf TypeOf control Is dd.CheckBox Then
            prop = New my_Checkbox
        ElseIf TypeOf control Is dd.TextBox Then
            prop = IIf(control.DataField = "", New my_Textbox, New my_DBField)
        ElseIf TypeOf control Is dd.Picture Then
            prop = New my_Picture
        ElseIf TypeOf control Is dd.Shape Then
            prop = New my_shape
        ElseIf TypeOf control Is dd.Line Then
            prop = New my_Line
        Else
            prop = New my_properties
        End If
        copy_properties(prop, control, False)
    End Sub

    ''' <summary>
    ''' Copies the properties the model and the control share, model to control or back. The models'
    ''' HeightAsSingle and WidthAsSingle are the control's Height and Width; their cm texts are skipped.
    ''' </summary>
    Private Sub copy_properties(ByVal prop As Object, ByVal control As Object, ByVal to_control As Boolean)
        For Each p As Reflection.PropertyInfo In prop.GetType().GetProperties()
            If p.PropertyType Is GetType(String) And (p.Name = "Height" Or p.Name = "Width") Then Continue For
            Dim c As Reflection.PropertyInfo = control.GetType().GetProperty(p.Name.Replace("AsSingle", ""))
            If c Is Nothing Then Continue For
            Dim source As Reflection.PropertyInfo = IIf(to_control, p, c)
            Dim target As Reflection.PropertyInfo = IIf(to_control, c, p)
            Dim value As Object = source.GetValue(IIf(to_control, prop, control), Nothing)
            If value Is Nothing Or Not target.CanWrite Then Continue For
            If Not target.PropertyType.IsInstanceOfType(value) Then value = Convert.ChangeType(value, target.PropertyType)
            target.SetValue(IIf(to_control, control, prop), value, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' The field definition of the selected text box: its Fachbereiche and text modules (F_DEF_2) and
    ''' whether it may stay empty, saved to T_FIELDEF under BERICHT_0 on OK.
    ''' </summary>
    Private Sub show_property_form()
        If get_datadynamics_type(current_control) <> DataDynamicsType.textbox Then Exit Sub
        Dim dlg As New Form
        Dim def As New F_DEF_2
        Dim beh As New ComboBox
        Dim ok As New Button
        def.ctrl = current_control
        def.rpt = Designer1.Report
        WSS.WSF.behaviour = 0
        def.My_Initialize()
        def.Dock = DockStyle.Fill
        beh.DropDownStyle = ComboBoxStyle.DropDownList
        beh.Items.AddRange(New Object() {"Frei", "Optional", "Pflicht"})
        beh.SelectedIndex = WSS.WSF.behaviour
        beh.Dock = DockStyle.Bottom
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.Dock = DockStyle.Bottom
        dlg.Text = "Feldbeschreibung " & current_control.Name
        dlg.ClientSize = New Size(def.Width, def.Height + 50)
        dlg.Controls.AddRange(New Control() {def, beh, ok})
        dlg.AcceptButton = ok
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            WSS.WSF.behaviour = beh.SelectedIndex
            def.save(WSS.WSF.behaviour)
            Designer1.IsDirty = True
        End If
        dlg.Dispose()
    End Sub

End Class
