<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EmptySpaceItem14 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rd_EfType_B As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_refreshList As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_addList As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_delList As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grd_JoEfDateList_D As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_JoEfDateList_D As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rd_EfType_D As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_applyEfDate_D As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_applyToAD As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_close As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_AncDate_D As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnl_AncDate_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_AncDate_B As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnl_AncDate_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_dateDegree_B As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnl_dateDegree_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_dateDegree_D As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnl_dateDegree_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_dateType_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmb_dateType_D As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnl_dateType_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_openPastDateCalcPop As FrameWork.Com.LawBtn
    Friend WithEvents pnl_openPastDateCalcPop As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_Y_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_D_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_M_B As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_Y_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_M_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnl_specDate_D_D As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rtb_ADEfDateContent As System.Windows.Forms.RichTextBox
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
End Class
