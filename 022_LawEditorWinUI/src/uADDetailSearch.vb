' Declares the controls of a search user control: layout items, buttons, a search text box, check
' boxes and grid columns, plus a few fields and properties that hold the data being searched.
' Dispose releases the designer's component container before the base control tears itself down.
' The properties and Public fields start as Nothing until a caller sets them.
Imports DevExpress.XtraEditors
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uADDetailSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl은 디자인 타임에 구성 요소 목록을 지우려면 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components stays Nothing if the designer added no container-owned parts.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Holds designer-created components so that Dispose can release them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new instance moves
    ''' those handlers to it.
    ''' </summary>
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_helpSearch As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_contents As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_saveExcel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem30 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_index_map As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cb_incSpecChars As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem31 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_specialChar As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem32 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_seq As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cb_searchWholeIndex As System.Windows.Forms.CheckBox
    Friend WithEvents EmptySpaceItem12 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem14 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem15 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_anc_yd_desc As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Auto-implemented, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Property workspaceDataList As LawViewMainList
    Public lawType As String
    Public lawSubType As String
    Property HwpData As String

    ''' <summary>
    ''' Dim at class level makes these fields Private, unlike the Public fields above.
    ''' </summary>
    Dim txtCurrentControl As TextEdit
    Dim ParentForm As Form
    Dim detail_search As uContentsDetailSearch

End Class
