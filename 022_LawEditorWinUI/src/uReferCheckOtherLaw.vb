' Declares the designer-side fields of a WinForms user control. These hold DevExpress layout
' containers, combo boxes, a text edit, plain check boxes and buttons, a grid with its view and
' columns, a label and a save-file dialog. It also declares private state: seven strings for a
' selected law's attributes, references to a main form and a parent form, a default file name, and
' text buffers, string lists and a DataTable that all start as Nothing. Disposal releases the
' designer's component container before the base control is torn down.
#Region "Imports"
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure.View
Imports System.ComponentModel
Imports LawEditor.Biz.Diff
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports LawEditor.util
Imports DevExpress.Utils
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl

    'UserControl은 디자이너에 사용되는 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' The container is only disposed on an explicit Dispose call (disposing True). On the
            ' finalizer path the managed components may already be finalized, so they are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the control's window handle and its child controls, so it
            ' must run last and on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses, and assigning a new instance to one
    ''' of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents lo_top As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents log_top As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lo_center As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents log_center As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_LawType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_LawSubType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_lawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_findRefer As FrameWork.Com.LawBtn
    Friend WithEvents pnl_findRefer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grd_referList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_referList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_targetType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_targetIndex As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_referLaw As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_referIndex As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_jo_index As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_ox As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_selectBody As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_selectFM As System.Windows.Forms.CheckBox
    Friend WithEvents cb_selectSkipBlankLawName As System.Windows.Forms.CheckBox
    Friend WithEvents cb_selectAT As System.Windows.Forms.CheckBox
    Friend WithEvents cb_selectAD As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_findLaw As System.Windows.Forms.Button
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_vewHwp As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveExcel As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_saveHwp As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_url As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbl_TotalCount As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_isMoved As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Nothing until assigned, so any use before creation throws a NullReferenceException.
    ''' </summary>
    Private gridCheckMarksSelection As GridCheckMarksSelection   '그리드 체크박스 선택지

    ''' <summary>
    ''' Dim at class level is Private, and the single As String applies to all seven names. Each
    ''' starts as Nothing rather than an empty string.
    ''' </summary>
    Dim select_law_name, select_ls_id, select_lsi_seq, select_anc_yd, select_allRev_yd, select_ef_yd, select_anc_info As String
    ''' <summary>
    ''' Inside this class the name frmMain binds to this field, not to the type of the same name.
    ''' </summary>
    Private frmMain As frmMain
    ''' <summary>
    ''' VB names are case-insensitive, so this field shadows the ParentForm property inherited from
    ''' ContainerControl. Within this class it returns whatever was stored here, not the form the
    ''' control actually sits on.
    ''' </summary>
    Private parentForm As Form

    ''' <summary>
    ''' Starts as Nothing until assigned.
    ''' </summary>
    Private defaultFileName As String


    ''' <summary>
    ''' A plain Control reference that starts as Nothing and must be assigned before use.
    ''' </summary>
    Dim requestForm_gv As System.Windows.Forms.Control
    ''' <summary>
    ''' A separate reference from the designer's lbl_TotalCount. Setting one does not update the
    ''' other unless both point at the same Label.
    ''' </summary>
    Dim lbl_TotalCount_gv As System.Windows.Forms.Label

    ''' <summary>
    ''' Both names are typed String by the one As clause and start as Nothing.
    ''' </summary>
    Dim gv_bodyHwpData, gv_adHwpData As String

    ''' <summary>
    ''' The lists start as Nothing, so calling Add before creating them with New throws.
    ''' </summary>
    Dim gv_atHwpDataList As List(Of String)
    Dim gv_fmHwpDataList As List(Of String)
    ''' <summary>
    ''' Nothing until a DataTable is created or assigned, so reading Rows beforehand throws.
    ''' </summary>
    Dim gv_atfmInfoList As DataTable
End Class
