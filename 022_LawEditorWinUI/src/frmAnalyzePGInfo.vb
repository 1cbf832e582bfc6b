' Declares part of a Windows Forms form: its disposal of designer-created components, several
' DevExpress repository editors, a layout item and grid columns, and a DataTable field. The fields
' are declared WithEvents, so event handlers elsewhere in the class can attach to them with
' Handles clauses.
Imports System.Web
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAnalyzePGInfo
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalization,
            ' and only if the designer created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RItemMove As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents RItemRev As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents RepositoryItemCheckEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents col_DATE_TYPE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_CONDITION_DATE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_BASIC_YN As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_EF_YD_ORI As DevExpress.XtraGrid.Columns.GridColumn


    ''' <summary>
    ''' Starts as Nothing until assigned, so any code that reads it must assign it first or check
    ''' for Nothing.
    ''' </summary>
    Private dt_etcEfydList As DataTable ' 기타시행일자 grid 용 data table

End Class
