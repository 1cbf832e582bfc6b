' Declares the designer-side half of a WinForms UserControl: the fields for its controls and the
' Dispose override that releases them. The controls are DevExpress layout containers (groups,
' items and empty spacers), a GridControl with one GridView and its columns, a
' RepositoryItemCheckEdit, several WinForms CheckBoxes and Labels, two LawBtn buttons and a
' SaveFileDialog. Because the fields are declared WithEvents, the other partial part can handle
' their events with Handles clauses. A private TextCorrectUtil field is also held here.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubJoCheckNumber
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the components container
        ' throws, so the control's own resources are still released.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched, so the container is skipped. The Nothing check covers the case
            ' where no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base UserControl Dispose releases the window handle and the child controls that
            ' were added to the Controls collection.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' LayoutControl1 is the DevExpress host that arranges the controls, using the
    ''' LayoutControlGroup and LayoutControlItem fields declared below.
    ''' </summary>
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    ''' <summary>
    ''' The grid shows its data through gv_detectErrorList, and the col_ fields are that view's
    ''' columns.
    ''' </summary>
    Friend WithEvents grd_checkErrorList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_detectErrorList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_errorDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_index As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_list As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_para As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_pos As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' The SaveFileDialog only returns a chosen path when it is shown; writing the file is left to
    ''' the code that uses it.
    ''' </summary>
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_checkBlank As System.Windows.Forms.CheckBox
    Friend WithEvents cb_checkIndexOrder As System.Windows.Forms.CheckBox
    Friend WithEvents cb_checkJoContext As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_order As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_errorType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_indexDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbl_resultListDesc As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_check As Global.LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveExcel As Global.LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_fixContext As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' A RepositoryItemCheckEdit is an in-place editor that grid columns can use to display check
    ''' boxes.
    ''' </summary>
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents cb_checkHangBlank As System.Windows.Forms.CheckBox
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_length As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_checkBody As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_checkATT As System.Windows.Forms.CheckBox
    Friend WithEvents cb_checkAD As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_viewType As DevExpress.XtraGrid.Columns.GridColumn


    ''' <summary>
    ''' Declared without an initializer and not WithEvents, so it holds Nothing until code assigns
    ''' it, and no Handles clause can bind to its events.
    ''' </summary>
    Private textCorrUtil As TextCorrectUtil

End Class
