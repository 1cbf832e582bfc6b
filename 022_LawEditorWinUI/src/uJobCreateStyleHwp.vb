' Designer half of a WinForms user control: it frees designer-created components when disposed and
' declares its check boxes, test button and DevExpress layout items, plus form and DataTable
' fields that start as Nothing.
Imports LawEditor.Biz.Structure.View

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uJobCreateStyleHwp
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing components throws.
        Try
            ' Components are released only on explicit disposal, never from a finalizer;
            ' components stays Nothing when the designer added none.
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
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents cb_useDateTo As System.Windows.Forms.CheckBox
    Friend WithEvents cb_useDateFrom As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_styledFileExec As System.Windows.Forms.CheckBox
    Friend WithEvents cb_styledPgExec As System.Windows.Forms.CheckBox
    Friend WithEvents cb_styledPlanExec As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem24 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem25 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents LayoutControlItem26 As DevExpress.XtraLayout.LayoutControlItem


    ''' <summary>
    ''' Dim at class level makes these fields Private.
    ''' </summary>
    Dim mainForm As Form

    Dim parentForm As frmBatchJobPop

    Dim dt_styleLawDocList As DataTable

End Class
