<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_groups
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DotNetMenuProvider1 As DotNetWidgets.DotNetMenuProvider
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents datagrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents btn_new As System.Windows.Forms.Button
    Friend WithEvents btn_edit As System.Windows.Forms.Button
    Friend WithEvents btn_delete As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_groups))
        Me.DotNetMenuProvider1 = New DotNetWidgets.DotNetMenuProvider
        Me.btn_cancel = New System.Windows.Forms.Button
        Me.datagrid = New Janus.Windows.GridEX.GridEX
        Me.btn_new = New System.Windows.Forms.Button
        Me.btn_edit = New System.Windows.Forms.Button
        Me.btn_delete = New System.Windows.Forms.Button
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DotNetMenuProvider1
        '
        Me.DotNetMenuProvider1.OwnerForm = Me
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Location = New System.Drawing.Point(464, 240)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(80, 24)
        Me.btn_cancel.TabIndex = 13
        Me.btn_cancel.Text = "Schließen"
        '
        'datagrid
        '
        Me.datagrid.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.datagrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.datagrid.BackColor = System.Drawing.Color.White
        Me.datagrid.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBoxInfo) = "Spaltenüberschrift hierhin ziehen, um nach dieser Spalte zu gruppieren"
        Me.datagrid.GroupByBoxVisible = False
        Me.datagrid.Location = New System.Drawing.Point(8, 8)
        Me.datagrid.Name = "datagrid"
        Me.datagrid.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.datagrid.Size = New System.Drawing.Size(536, 221)
        Me.datagrid.TabIndex = 17
        '
        'btn_new
        '
        Me.btn_new.Location = New System.Drawing.Point(8, 240)
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Size = New System.Drawing.Size(80, 24)
        Me.btn_new.TabIndex = 18
        Me.btn_new.Text = "Neu"
        '
        'btn_edit
        '
        Me.btn_edit.Location = New System.Drawing.Point(96, 240)
        Me.btn_edit.Name = "btn_edit"
        Me.btn_edit.Size = New System.Drawing.Size(80, 24)
        Me.btn_edit.TabIndex = 19
        Me.btn_edit.Text = "Bearbeiten"
        '
        'btn_delete
        '
        Me.btn_delete.Location = New System.Drawing.Point(184, 240)
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(80, 24)
        Me.btn_delete.TabIndex = 20
        Me.btn_delete.Text = "Löschen"
        '
        'frm_groups
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(554, 271)
        Me.Controls.Add(Me.btn_delete)
        Me.Controls.Add(Me.btn_edit)
        Me.Controls.Add(Me.btn_new)
        Me.Controls.Add(Me.datagrid)
        Me.Controls.Add(Me.btn_cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_groups"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formulargruppen"
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
