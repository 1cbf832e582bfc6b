' Designer-generated half of a DevExpress user control that declares the widgets of its screen:
' step combo boxes, a search text box and buttons, a result grid with a number, five
' step-description and a step-code column, a sample-contents combo box and an HWP editor control,
' all placed through nested layout groups and items. Dispose frees the designer's components
' container before the base control tears down its children. A few plain fields at the end hold
' list data and a view-type value.
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubJoCheckCreateIndex
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is only touched on an explicit Dispose call (disposing True) and only if
        ' it was created, so a Nothing container or a finalizer-driven call skips straight to the
        ' base cleanup.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so child controls and the window handle are released
        ' whether or not the container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these fields through Handles clauses, and Friend
    ''' exposes them to the rest of the assembly; each field stays Nothing until a control is
    ''' assigned to it.
    ''' </summary>
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    ''' <summary>
    ''' The three buttons on this control (parse, search and apply) use the framework's LawBtn type
    ''' rather than a plain DevExpress button.
    ''' </summary>
    Friend WithEvents btn_parseDocs As FrameWork.Com.LawBtn
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_retriveText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cb_step4th As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cb_step2nd As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cb_step3rd As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btn_search As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_parseDocs As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' The grid control and this GridView are a pair: the view shows the rows and owns the columns
    ''' declared below.
    ''' </summary>
    Friend WithEvents grd_resultJoList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_resultJoList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' The columns run from a row number through five step-description levels to a step code, so
    ''' each result row carries one description per step level.
    ''' </summary>
    Friend WithEvents col_no As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_step1Desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_step2Desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_step3Desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_step4Desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_step5Desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_stepCd As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cb_sampleContents As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup7 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' An HWP document editor from the framework, hosted inside its own layout control next to the
    ''' grid.
    ''' </summary>
    Friend WithEvents joContHwpCtrl_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LawBtn2 As FrameWork.Com.LawBtn
    Friend WithEvents btn_applyToModfied As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem

    'ui에 표시되는 데이터 리스트
    Dim gv_sampleContentsList As List(Of String)
    ''' <summary>
    ''' Class-level Dim fields are Private, and both lists stay Nothing until an instance is created
    ''' and assigned, so code must create them before it adds items.
    ''' </summary>
    Dim gv_fileNameList As List(Of String)

    ''' <summary>
    ''' The view type is Public so the hosting code can set it from outside the control.
    ''' </summary>
    Public gv_viewType As Com.LawViewType

End Class
