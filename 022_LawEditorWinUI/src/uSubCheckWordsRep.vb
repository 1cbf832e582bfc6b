' Declares a DevExpress user control's designer-managed parts: disposal of its component
' container, a combo box, layout and repository editor controls, and the data tables, counters and
' strings it holds as state. Being a partial class, all of these fields are visible to every other
' member of the class.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util
Imports LawEditor.Util.Analyzer
Imports Newtonsoft.Json
Imports DevExpress.RichEdit


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 구성 요소 목록을 정리하는 데 사용되는 Dispose 메서드를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs even if disposing the
        ' components throws.
        Try
            ' When disposing is False, the finalizer path is running, so the managed component
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CboAppMethod As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
    Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl

    Private table, table2, table3, newTable As DataTable
    ''' <summary>
    ''' These fields are Public, so code outside the control can read and change them.
    ''' </summary>
    Public cnt, nextCnt, strNowSeq As Integer
    Private Paraidx As Integer
    Private Replace_Word As String
    Public sTxt As String
    Private RowColorChk As Boolean
    ''' <summary>
    ''' A property with no access modifier is Public and auto-implemented, and it starts as Nothing.
    ''' </summary>
    Property HwpData As String

    ''' <summary> 선택 대상 바로가기 위치 </summary>
    Private mMouseHitPoint As Point

    Private bSetUnderline As Boolean

    Private InsertSelectTable As DataTable

End Class
