<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_select
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents datagrid As Janus.Windows.GridEX.GridEX
    Friend WithEvents Splitter As System.Windows.Forms.Splitter

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.datagrid = New Janus.Windows.GridEX.GridEX
        Me.Splitter = New System.Windows.Forms.Splitter
        Me.Container = New System.Windows.Forms.ContainerControl
        Me.cmd_nothing = New System.Windows.Forms.Button
        Me.cmd_update = New System.Windows.Forms.Button
        Me.cmd_new = New System.Windows.Forms.Button
        Me.cmd_ok = New System.Windows.Forms.Button
        Me.cmd_delete = New System.Windows.Forms.Button
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'datagrid
        '
        Me.datagrid.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.datagrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.datagrid.BackColor = System.Drawing.Color.White
        Me.datagrid.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBoxInfo) = "Spaltenüberschrift hierhin ziehen, um nach dieser Spalte zu gruppieren"
        Me.datagrid.Location = New System.Drawing.Point(8, 16)
        Me.datagrid.Name = "datagrid"
        Me.datagrid.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.datagrid.Size = New System.Drawing.Size(552, 280)
        Me.datagrid.TabIndex = 4
        '
        'Splitter
        '
        Me.Splitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter.Location = New System.Drawing.Point(0, 0)
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Size = New System.Drawing.Size(568, 3)
        Me.Splitter.TabIndex = 5
        Me.Splitter.TabStop = False
        '
        'Container
        '
        Me.Container.AutoScroll = True
        Me.Container.BackColor = System.Drawing.SystemColors.Info
        Me.Container.Location = New System.Drawing.Point(752, 384)
        Me.Container.Name = "Container"
        Me.Container.Size = New System.Drawing.Size(32, 24)
        Me.Container.TabIndex = 6
        Me.Container.Text = "ContainerControl1"
        '
        'cmd_nothing
        '
        Me.cmd_nothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_nothing.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_nothing.Location = New System.Drawing.Point(480, 304)
        Me.cmd_nothing.Name = "cmd_nothing"
        Me.cmd_nothing.Size = New System.Drawing.Size(80, 24)
        Me.cmd_nothing.TabIndex = 11
        Me.cmd_nothing.Text = "Abbrechen"
        '
        'cmd_update
        '
        Me.cmd_update.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_update.Location = New System.Drawing.Point(96, 304)
        Me.cmd_update.Name = "cmd_update"
        Me.cmd_update.Size = New System.Drawing.Size(80, 24)
        Me.cmd_update.TabIndex = 10
        Me.cmd_update.Text = "Bearbeiten"
        Me.cmd_update.Visible = False
        '
        'cmd_new
        '
        Me.cmd_new.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_new.Location = New System.Drawing.Point(8, 304)
        Me.cmd_new.Name = "cmd_new"
        Me.cmd_new.Size = New System.Drawing.Size(80, 24)
        Me.cmd_new.TabIndex = 8
        Me.cmd_new.Tag = "0"
        Me.cmd_new.Text = "Neu"
        Me.cmd_new.Visible = False
        '
        'cmd_ok
        '
        Me.cmd_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ok.Location = New System.Drawing.Point(392, 304)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(80, 24)
        Me.cmd_ok.TabIndex = 7
        Me.cmd_ok.Text = "Auswählen"
        '
        'cmd_delete
        '
        Me.cmd_delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_delete.Location = New System.Drawing.Point(184, 304)
        Me.cmd_delete.Name = "cmd_delete"
        Me.cmd_delete.Size = New System.Drawing.Size(80, 24)
        Me.cmd_delete.TabIndex = 13
        Me.cmd_delete.Text = "Löschen"
        Me.cmd_delete.Visible = False
        '
        'frm_select
        '
        Me.AcceptButton = Me.cmd_new
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmd_nothing
        Me.ClientSize = New System.Drawing.Size(568, 333)
        Me.Controls.Add(Me.cmd_delete)
        Me.Controls.Add(Me.cmd_nothing)
        Me.Controls.Add(Me.cmd_update)
        Me.Controls.Add(Me.cmd_new)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.Container)
        Me.Controls.Add(Me.Splitter)
        Me.Controls.Add(Me.datagrid)
        Me.MinimizeBox = False
        Me.Name = "frm_select"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm_select"
        CType(Me.datagrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Container As System.Windows.Forms.ContainerControl
    Friend WithEvents cmd_nothing As System.Windows.Forms.Button
    Friend WithEvents cmd_update As System.Windows.Forms.Button
    Friend WithEvents cmd_new As System.Windows.Forms.Button
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents cmd_delete As System.Windows.Forms.Button
End Class
