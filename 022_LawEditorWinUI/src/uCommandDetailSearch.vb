' Holds the state of the partial class uCommandDetailSearch: public values callers assign, plus
' private references to a text editor, a form and a uContentsDetailSearch.
Imports DevExpress.XtraEditors.Repository


Partial Public Class uCommandDetailSearch

    ''' <summary>
    ''' Auto-implemented, so it stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList
    Public lawType As String

    Public lawSubType As String
    '' 기존 컨트롤 내용
    Public strStartDate As String

    Public Property HwpData As String

    Private txtCurrentControl As DevExpress.XtraEditors.TextEdit
    Private ParentForm As Form
    Private detail_search As uContentsDetailSearch

End Class
