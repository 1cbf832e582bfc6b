' Holds the designer-managed half of a DevExpress XtraForm: its disposal override, the WithEvents
' fields for every control the designer builds, and a few form-level state fields. The controls
' are laid out through two DevExpress LayoutControls whose items wrap the editors and buttons. The
' state fields start at their language defaults and are not assigned in this half of the class.
#Region "Imports"
Imports DevExpress.Data
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
#End Region


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPG
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Container components are released only on an explicit Dispose call, not from
            ' finalization, and the container stays Nothing when the designer adds no components.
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
    ''' WithEvents lets Handles clauses in the other half of the class attach to these controls;
    ''' assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_viewToolbar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dt_ancDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txt_deptDescList As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cb_deptList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btn_apply As System.Windows.Forms.Button
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents btn_print As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_savePC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_allTopTitle As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_apply As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_deptDesc As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_deptList As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_depTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancYd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancYdTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_ancNo As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lc_ancNoTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancNo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_viewUserSet As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_viewUserSet As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveServer As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_saveServer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents pg_HwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_settings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_settings As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem

    Private saveFileName As String

    ''' <summary>
    ''' Defaults to False until code elsewhere changes it.
    ''' </summary>
    Private isViewToolbar As Boolean


    ''' <summary>
    ''' Remains Nothing until assigned, so any use of it must follow that assignment.
    ''' </summary>
    Private gv_revCoreData As RevCoreData

    ''' <summary>
    ''' Auto-implemented public property that other objects can set; it reads as Nothing until then.
    ''' </summary>
    Property MainLawData As LawViewMainLawData

    Private gv_lawTitle As String


End Class
