' Declares part of a Windows Forms window class whose constructor sets up a bold tree view font
' and a fixed, screen-centred starting size. The rest is per-form state kept in fields: counters,
' tree node references, hash tables, colours and flags, with helper objects created when each form
' instance is built. Dispose releases the designer's component container before handing off to the
' base form. The WithEvents fields at the end hold the menu items, labels, panels, buttons and
' text boxes, so that handlers declared with Handles can attach to them.
#Region "Imports"
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.IO
Imports System
Imports System.ComponentModel
Imports System.Threading
#End Region

#Region "Test Class"
Partial Public Class testxml
    Inherits System.Windows.Forms.Form

#Region " Costruttore "

    Sub New()
        ' In Visual Basic, the field initializers below (path, the collections and hash tables,
        ' ttip, rtb, myRSP) run right after this base call and before InitializeComponent, so they
        ' already exist when the rest of the constructor runs. If WSS.AppPath throws, the form is
        ' never built.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'aggiunto
        TreeView1.Font = New System.Drawing.Font("Arial", TreeView1.Font.Size, FontStyle.Bold)
        ' These run after InitializeComponent, so the 750 by 600 pixel size replaces whatever size
        ' the designer set.
        Me.Width = 750
        Me.Height = 600
        ' StartPosition is only read when the form is first shown, so it has to be set here,
        ' before Show or ShowDialog.
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

    End Sub

#End Region

#Region " Variabili "

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection is indexed from 1, not 0, and compares string keys without
    ''' regard to case. Code that moves items between it and the zero-based ArrayList or Hashtable
    ''' fields must adjust for that.
    ''' </summary>
    Private tvNodeCollection As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' These counters, like the other Integer fields, start at 0 for each new form.
    ''' </summary>
    Private tot_nodes As Integer
    Private content_nodes As Integer
    Private structure_nodes As Integer

    ''' <summary>
    ''' Built once per form by joining WSS.AppPath with "\TB\". The result ends in a backslash, so a
    ''' file name can be appended directly.
    ''' </summary>
    Private path As String = WSS.AppPath + "\TB\"

    ''' <summary>
    ''' sn and tn are created as empty TreeNode objects at construction, so they are never Nothing
    ''' before first use, unlike startnode, endnode and oldnode.
    ''' </summary>
    Private sn As New TreeNode
    Private tn As New TreeNode

    Private testo As String
    Private testo_replace As String
    Private conta As Integer
    Private found As Integer

    Private quit As Boolean

    Private ttip As New ToolTip

    Public ht As New Hashtable

    Private multiple As Boolean
    Private singolo As Boolean

    ''' <summary>
    ''' These three start as Nothing, so any code that reads them before assigning them must check
    ''' for Nothing first.
    ''' </summary>
    Private startnode As TreeNode
    Private endnode As TreeNode
    Private oldnode As TreeNode
    Private colora As Boolean

    ''' <summary>
    ''' Sky blue and white are kept as fields, so anything comparing or resetting a node's back
    ''' colour uses these two values.
    ''' </summary>
    Private sel_col As Color = Color.SkyBlue
    Private uns_col As Color = Color.White

    ''' <summary>
    ''' Each form instance gets its own three empty Hashtables. They are created here and are not
    ''' cleared by Dispose.
    ''' </summary>
    Private undo_node As New Hashtable
    Private undo_ht As New Hashtable
    Private undo_exp As New Hashtable

    Private sel_ar As New ArrayList

    ''' <summary>
    ''' undo_count and undo_max start at 0, and modified and undo_empty start at False, until other
    ''' code sets them.
    ''' </summary>
    Private undo_count As Integer
    Private undo_max As Integer
    Private modified As Boolean
    Private undo_empty As Boolean

    Private rtb As New RichTextBoxEx

    Private selh As New Hashtable
    Private all_nodes As Boolean
    Private HN As New Hashtable
    Private HA As New Hashtable

    Private myRSP As New RSP
    '###################

    Private mythread As Thread

    ''' <summary>
    ''' spell and printform hold no instance until assigned, so they stay Nothing after
    ''' construction.
    ''' </summary>
    Private spell As spell_check
    Private printform As EndUserDesigner.SampleFrame

    Private PreviousPrefix As String

    ''' <summary>
    ''' The explicit False is the same as the Boolean default.
    ''' </summary>
    Private treeModified As Boolean = False

    ''' <summary>
    ''' Starts at 1, not the Integer default of 0.
    ''' </summary>
    Private status As Integer = 1

    ''' <summary>
    ''' Holds the non-control components the designer registers. Dispose relies on it and tolerates
    ''' it being Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " Dispose "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, not for the finalizer. Managed
        ' components are released only in that case, because during finalization they may already
        ' have been collected.
        If disposing Then
            ' The check covers the case where no component was ever added to the container.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always runs, whether or not disposing is True, so the base form still releases its
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a control to one attaches every
    ''' handler marked with Handles for it, and assigning another instance later moves those
    ''' handlers to the new object.
    ''' </summary>
    Friend WithEvents mnu_ImportFromDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_content_nodes As System.Windows.Forms.Label
    Friend WithEvents lbl_total_nodes As System.Windows.Forms.Label
    Friend WithEvents mnu_ExportToDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_structure_nodes As System.Windows.Forms.Label
    Friend WithEvents mnu_ImportFromFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_ExportToFile As System.Windows.Forms.MenuItem
    Friend WithEvents Panel_info As System.Windows.Forms.Panel
    Friend WithEvents mnu_extras As System.Windows.Forms.MenuItem
    Friend WithEvents menSearch As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The two DotNetWidgets toolbar button fields get the same WithEvents wiring as the standard
    ''' controls.
    ''' </summary>
    Friend WithEvents btnSearch As DotNetWidgets.DotNetToolbarButtonItem
    Friend WithEvents panEdit As System.Windows.Forms.Panel
    Friend WithEvents panSearch As System.Windows.Forms.Panel
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents panTree As System.Windows.Forms.Panel
    Friend WithEvents mnu_exp_bearbeitet As System.Windows.Forms.MenuItem
    Friend WithEvents cm_bearbeitet_zweig As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents c_mnu_undo As System.Windows.Forms.MenuItem
    Friend WithEvents cm_bearbeitet_knoten As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Bearbeitet_Zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_bearbeitet_knoten As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_status_bearbeitet As System.Windows.Forms.MenuItem
    Friend WithEvents cmn_spell_check_whole_tree As System.Windows.Forms.MenuItem
    Friend WithEvents cmn_spell_check_mz As System.Windows.Forms.MenuItem
    Friend WithEvents c_mnu_redo As System.Windows.Forms.MenuItem
    Friend WithEvents cmn_spell_check_mk As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_spell_check_markierter_zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_spell_check_markierter_knoten As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_close As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_spell_check_whole_tree As System.Windows.Forms.MenuItem
    Friend WithEvents btn_InsertPlaceholder As System.Windows.Forms.Button
    Friend WithEvents tcm_delete As System.Windows.Forms.MenuItem
    Friend WithEvents tcm_select_all As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_code As System.Windows.Forms.Label
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_structure_title As System.Windows.Forms.Label
    Friend WithEvents tcm_paste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents tcm_cut As System.Windows.Forms.MenuItem
    Friend WithEvents Lst_Placeholder As System.Windows.Forms.ListBox
    Friend WithEvents tcm_copy As System.Windows.Forms.MenuItem
    Friend WithEvents cm_struktur As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_thread_start As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_content_title As System.Windows.Forms.Label
    Friend WithEvents cm_inhalt As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_Freigegeben_Zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_thread_stop As System.Windows.Forms.MenuItem
    Friend WithEvents cm_InBearbeitung_Zweig As System.Windows.Forms.MenuItem
    Friend WithEvents cm_Freigegeben_knoten As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_InBearbeitung_Knoten As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_cut_zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_copy_zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_new_node As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_struktur As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_inhalt As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' CPmenu and CTextMenu are ContextMenu objects. Each shows only when assigned to a control's
    ''' ContextMenu property.
    ''' </summary>
    Friend WithEvents CPmenu As System.Windows.Forms.ContextMenu
    Friend WithEvents lbl_total_title As System.Windows.Forms.Label
    Friend WithEvents mnu_Freigegeben_Zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_InBearbeitung_Zweig As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Freigegeben_Knoten As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_InBearbeitung_Knoten As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_full_cut As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_full_copy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents tcm_spell_check_whole_tree As System.Windows.Forms.MenuItem
    Friend WithEvents tcm_spell_check_mz As System.Windows.Forms.MenuItem
    Friend WithEvents cpm_insert_placeholder As System.Windows.Forms.MenuItem
    Friend WithEvents TXBPrint As System.Windows.Forms.MenuItem
    Friend WithEvents tcm_spell_check_mk As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents CTextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' PrintTextBox, txt_code and Lst_Placeholder are standard input controls whose events can be
    ''' handled through these fields like the menu items.
    ''' </summary>
    Friend WithEvents PrintTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents btn_count_nodes As System.Windows.Forms.Button
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents cm_delete As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_export_rtf As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_export_xml As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_delete As System.Windows.Forms.MenuItem
    Friend WithEvents btn_code_search As System.Windows.Forms.Button
    Friend WithEvents check_structure As System.Windows.Forms.CheckBox
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents tb1_btn_print As DotNetWidgets.DotNetToolbarButtonItem

End Class
#End Region
