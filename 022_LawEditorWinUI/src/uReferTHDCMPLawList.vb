' Holds the designer-side declarations of a WinForms UserControl and releases them on disposal. It
' declares DevExpress layout, editor and tree-list controls, standard check boxes and buttons, and
' a save-file dialog, all as WithEvents fields. It also declares private state: a main-form
' reference, a parent form, a requesting control, a default file name and several list
' collections. This half of the class only declares that state and never initializes it, so each
' field stays Nothing until something assigns it.
#Region " Imports "
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uReferTHDCMPLawList
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the component container
        ' throws, so the base control's own cleanup is never skipped.
        Try
            ' The container is released only on the explicit Dispose path, when disposing is True;
            ' on the finalizer path, other managed objects may already be gone. The IsNot Nothing
            ' check covers a control whose designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same flag is passed on so the base UserControl can free its window handle and
            ' its child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are Friend WithEvents fields, so code in the same assembly can reach them and Handles
    ''' clauses can subscribe to them. Assigning a new object to a field moves that event wiring
    ''' onto the new object.
    ''' </summary>
    Friend WithEvents lo_top As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcg_topBg As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_LawSubType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_lawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btn_findRefer As System.Windows.Forms.Button
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_findLaw As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_joIndexDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lo_body As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents tree_referLawList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveExcel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' The col_ fields are TreeListColumn objects for a DevExpress TreeList. A column shows data
    ''' only after it is added to that tree's Columns collection.
    ''' </summary>
    Friend WithEvents col_lawName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents col_index As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents lbl_TotalCount As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_selectBody As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_selectFM As System.Windows.Forms.CheckBox
    Friend WithEvents cb_selectAT As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_lsid As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents col_lsiseq As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents col_efyd As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents col_attUrlList As DevExpress.XtraTreeList.Columns.TreeListColumn

    ''' <summary>
    ''' The field and its type share the name frmMain. Inside this class, the bare name in an
    ''' expression refers to the field, not the type.
    ''' </summary>
    Private frmMain As frmMain
    Private parentForm_ As System.Windows.Forms.Form
    Private defaultFileName_gv As String
    Private requestForm As System.Windows.Forms.Control
    ''' <summary>
    ''' This is a nested list: the outer List holds one inner List of IndexReferData per entry. Both
    ''' levels start as Nothing, so each must be created before anything is added to it.
    ''' </summary>
    Private gv_indexDescReferList As List(Of List(Of LawEditor.FrameWork.Com.IndexReferData))
    Private gv_joIndexList As List(Of String)
    Private gv_lawNameList As List(Of String)
    ''' <summary>
    ''' The same two-level shape holds LawPart items, with one inner list per outer entry. An outer
    ''' list that is still Nothing throws on Add.
    ''' </summary>
    Private bodyContextPartList_gv As List(Of List(Of LawEditor.Biz.[Structure].LawPart))
    ''' <summary>
    ''' This is a flat list of DataTable objects and, like the other fields here, starts as Nothing.
    ''' </summary>
    Private bylTableDataList_gv As List(Of DataTable)

End Class
