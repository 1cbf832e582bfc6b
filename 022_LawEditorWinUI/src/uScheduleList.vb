' Designer-side part of the uScheduleList user control: it releases the designer's component
' container on disposal and declares the labels, combo boxes, check boxes, date editor, grid
' column and layout items the control shows, plus instance state such as a running flag and a last
' check time.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.Util.Com
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uScheduleList
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call (disposing True) and only
            ' if the designer created a container; during finalization managed children are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base UserControl teardown still runs even if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These labels are Private, unlike the Friend controls below, so only code inside this class
    ''' can reach them.
    ''' </summary>
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_status As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_DJOB_REQUEST_CODE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbl_statusDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_execLawSubType As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' Despite its cb_ prefix this member is a DevExpress layout item, not an editor, so it has no
    ''' edit value to read.
    ''' </summary>
    Friend WithEvents cb_lawSubType As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' The cb_ prefix covers both plain WinForms CheckBox controls here and DevExpress ComboBoxEdit
    ''' controls such as cb_status, so check the declared type before reading Checked or EditValue.
    ''' </summary>
    Friend WithEvents cb_styledFile As System.Windows.Forms.CheckBox
    Friend WithEvents cb_styledPg As System.Windows.Forms.CheckBox
    Friend WithEvents cb_styledPlan As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_updateFromDate As System.Windows.Forms.CheckBox
    Friend WithEvents dt_updateFromDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lbl_scheduleListCount As System.Windows.Forms.Label
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem

    ''' <summary>
    ''' 작업실행스케쥴에서 스키마 유/무 판단용.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _workspaceDataList As LawViewMainList

    ''' <summary>
    ''' None of these fields has an initializer, so the objects stay Nothing and isRunning stays
    ''' False until assigned.
    ''' </summary>
    Dim mainForm As Form
    Dim parentForm As frmBatchJobPop
    Dim dt_JobCommandList As DataTable
    Dim dt_executeHistory As DataTable
    Public isRunning As Boolean
    ''' <summary>
    ''' lastCheckTime is held as a String, not a DateTime, so comparing it is textual unless it is
    ''' parsed first.
    ''' </summary>
    Public lastCheckTime As String

    Private _gridCheckMarksSelection As GridCheckMarksSelection

End Class
