' Holds the designer-managed half of a Windows Forms user control: the disposal of the designer's
' component container, the DevExpress layout items, text editors, label controls and grid columns,
' the standard check boxes, and a few fields holding state for the control's own logic. The
' controls are declared WithEvents, so any Handles clause in the class can bind to their events.
Imports DevExpress.XtraEditors.Controls
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uReasonDetailSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl1은 구성 요소 등록정보 목록을 포함하여 구성 요소의 목록을 지우는
    'Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws, so
        ' the base UserControl still releases its handle and child controls.
        Try
            ' The container is only disposed on an explicit Dispose call, where disposing is True,
            ' and only if the designer created one; a control without nonvisual components leaves
            ' it Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem12 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem14 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_contents As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' These check boxes are plain Windows Forms controls rather than DevExpress editors, so their
    ''' state is read through Checked.
    ''' </summary>
    Friend WithEvents cb_selectMainDesc As System.Windows.Forms.CheckBox
    Friend WithEvents cb_selectReason As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_except As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_banAllJoContents As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem25 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem26 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem27 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem29 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_seq As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_searchWholeIndex As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem33 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_anc_yd_desc As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Both properties and plain fields here start as Nothing and can be set by any caller.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList
    Public lawType As String
    Public lawSubType As String
    Public Property HwpData As String
    ''' <summary>
    ''' This reference is Nothing until assigned, so code using it must check first.
    ''' </summary>
    Private txtCurrentControl As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' This field shares its name with the inherited ParentForm property, so inside this class the
    ''' name refers to this field, not the property.
    ''' </summary>
    Private ParentForm As Form
    Private detail_search As uContentsDetailSearch
End Class
