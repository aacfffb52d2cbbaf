Partial Public Class Designer
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Menu = Me.MainMenu1
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tlbLayout As System.Windows.Forms.ToolBar
    Friend WithEvents tlbARToolbox As System.Windows.Forms.ToolBar
    Friend WithEvents tlbReport As System.Windows.Forms.ToolBar
    Friend tbbAligntoGrid, tbbLine1, tbbAlignLefts, tbbAlignCenters, tbbAlignRights, tbbLine2, tbbAlignTops, tbbAlignMiddles As System.Windows.Forms.ToolBarButton
    Friend tbbAlignBottoms, tbbLine3, tbbMakeSameWidth, tbbSizeToGrid, tbbMakeSameHeight, tbbMakeSameSize, tbbLine4, tbbMakeHorizSpaceEqual As System.Windows.Forms.ToolBarButton
    Friend tbbIncreaseHorizSpace, tbbDecreaseHorizSpace, tbbRemoveHorizSpace, tbbLine5, tbbMakeVertSpaceEqual, tbbIncreaseVertSpace, tbbDecreaseVertSpace, tbbRemoveVertSpace As System.Windows.Forms.ToolBarButton
    Friend tbbLine6, tbbCenterHoriz, tbbCenterVert, tbbLine7, tbbBringToFront, tbbSendToBack, ToolBarButton1, tbbundo As System.Windows.Forms.ToolBarButton
    Friend tbbredo, tbbPointer, tbbLabel, tbbTextBox, tbbCheckBox, tbbPicture, tbbShape, tbbLine As System.Windows.Forms.ToolBarButton
    Friend tbbRichTextBox, tbbSubreport, tbbPageBreak, tbbBarcode, _TIME_, _DATE_, tbbViewGrid, tbbReorderGroups As System.Windows.Forms.ToolBarButton
    Friend tbbLine8, tbbEditScript, tbbLine9, tbbBold, tbbItalic, tbbUnderline, tbbLine10, tbbAlignLeft As System.Windows.Forms.ToolBarButton
    Friend tbbCenter, tbbAlignRight, tbbJustify, tbbLine11, tbbBullets, tbbDecreaseIndent, tbbIncreaseIndent, tbbline12 As System.Windows.Forms.ToolBarButton
    Friend ImgLayout, Imgtoolbox, ImgReport, imagelist_tb1 As System.Windows.Forms.ImageList
    Friend pan_toolbox, pan_right, pan_explorer, pan_format As System.Windows.Forms.Panel
    Friend lbl_toolbox As System.Windows.Forms.Label
    Friend splitter_explorer, splitter_right As System.Windows.Forms.Splitter
    Friend cmbFontSize, cmbFonts, cmbClassName As System.Windows.Forms.ComboBox
    Friend DotNetMenuProvider1 As DotNetWidgets.DotNetMenuProvider
    Friend MenuItem4, MenuItem8, MenuItem9, MenuItem11, MenuItem5, MenuItem12, MenuItem13, MenuItem14 As System.Windows.Forms.MenuItem
    Friend MenuItem6, MenuItem15, MenuItem16, mnuFile, MenuItem3, MenuItem2, MenuItem7, MenuItem10 As System.Windows.Forms.MenuItem
    Friend MenuItem18, MenuItem22, mnu_templates, mnu_undo_redo, mnu_undo, mnu_redo As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_new_formular As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadLayout As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_export_formular As System.Windows.Forms.MenuItem
    Friend WithEvents Field_Definition As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_save_and_exit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_view As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_sql As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_test As System.Windows.Forms.MenuItem
    Friend WithEvents cnt_butbar_position As System.Windows.Forms.MenuItem
    Friend WithEvents cnt_butbar_formatting As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_import_template As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_export_templates As System.Windows.Forms.MenuItem
    Friend DBField_menu, cm_tb1 As System.Windows.Forms.ContextMenu
    Friend tb1 As DotNetWidgets.DotNetToolbar
    Friend tb_save_and_exit, tb1_save, tb1_save_as, tb1_properties, tb1_page_setup, tb1_preview, tb1_import, tb1_export_template As DotNetWidgets.DotNetToolbarButtonItem
    Friend tb1_import_template As DotNetWidgets.DotNetToolbarButtonItem
    Friend MainMenu1 As System.Windows.Forms.MainMenu
End Class
