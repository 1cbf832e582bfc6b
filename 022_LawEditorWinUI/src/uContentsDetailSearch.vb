' Declares the designer half of a search user control: DevExpress layout items, text editors,
' buttons, checkboxes and grid columns held as WithEvents fields, plus private references to
' grids, editors, combo boxes, a DataTable and dialogs. None of these fields has an initializer,
' so each stays Nothing until other code assigns it. Dispose releases the designer component
' container before the base control.
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.Enumerate
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose, not from a finalizer, and
            ' only when it was created, since the designer may leave it Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, these fields let Handles clauses attach handlers, and assigning a new
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents LayoutControlItem28 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_lawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cb_banAllJoContents As System.Windows.Forms.CheckBox
    Friend WithEvents txt_searchText_except As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_helpSearch As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_contents As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' This repository item is an in-place editor that grid columns can use to show rich text in
    ''' cells.
    ''' </summary>
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_saveExcel As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem30 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_index_map As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cb_incSpecChars As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem31 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_specialChar As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem32 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_seq As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmptySpaceItem12 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem14 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_incPlanJo As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_anc_yd_desc As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' The auto-implemented property is Nothing until a caller sets it.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList

    Public lawType As String
    Public lawSubType As String



    Private txtCurrentControl As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' This private field shadows the inherited ParentForm property, so inside this class the name
    ''' means this field and not the containing form.
    ''' </summary>
    Private ParentForm As Form
    Private requestForm_gv As Control
    Private saveFD_gv As SaveFileDialog

    ''' <summary>
    ''' The _gv fields are plain fields, not WithEvents, so Handles clauses cannot bind to them, and
    ''' they are separate references from the designer fields of the same type.
    ''' </summary>
    Private gv_joContentsList_gv As DevExpress.XtraGrid.Views.Grid.GridView
    Private grd_joContentsList_gv As DevExpress.XtraGrid.GridControl
    Private dt_jomunSearchList_gv As DataTable

    Private txt_searchText_lawName_gv As DevExpress.XtraEditors.TextEdit
    Private txt_searchText_except_gv As DevExpress.XtraEditors.TextEdit
    Private txt_searchText_contents_gv As DevExpress.XtraEditors.TextEdit
    Private txt_searchText_title_gv As DevExpress.XtraEditors.TextEdit

    Private cb_incSpecChars_gv As CheckBox
    Private cb_searchWholeIndex_gv As System.Windows.Forms.CheckBox
    Private cb_banAllJoContents_gv As System.Windows.Forms.CheckBox

    Private cb_LawType_gv As DevExpress.XtraEditors.ComboBoxEdit
    Private cb_LawSubType_gv As DevExpress.XtraEditors.ComboBoxEdit
    Private cb_orgcd_gv As DevExpress.XtraEditors.ComboBoxEdit
    Private lbl_TotalCount_gv As Label

    Private textCorrUtil As TextCorrectUtil


    Private gv_noResultMessage As Label

    Private gv_frmContentsSearchPop As frmHwpViewPop

    ''' <summary>
    ''' The HWP data is kept as a String property whose default is Nothing.
    ''' </summary>
    Public Property HwpData As String

End Class
