' Lists the editor panes of a law so the user can tick the ones to print, then prints each ticked
' pane's document and closes. The caller sets LawViewMainLawData and LayoutGroupList, then calls
' initControl before the form is shown. Printing relies on the checklist holding one entry per
' LayoutGroupList item, in the same order.
Imports LawEditor.Biz.Structure.View

''' <summary>
''' Prints the documents of the editor panes the user ticks.
''' </summary>
Public Class frmPrintDocument
    Inherits DevExpress.XtraEditors.XtraForm

    Public Property LawViewMainLawData As LawViewMainLawData
    Public Property LayoutGroupList As List(Of StLayoutGroupItem)

    ''' <summary>
    ''' Items are added in LayoutGroupList order, so a checked index is also the index of its pane
    ''' in that list.
    ''' </summary>
    Private ReadOnly lstPanes As New CheckedListBox()

    Public Sub New()
        SetUpWindow(Me, "frmPrintDocument", "인쇄", 320, 300)
        lstPanes.Dock = DockStyle.Fill
        lstPanes.CheckOnClick = True
        Me.Controls.Add(lstPanes)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "인쇄")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, AddressOf btnPrint_Click
    End Sub

    ''' <summary>Lists the panes, the focused one ticked.</summary>
    Public Sub initControl()
        If LawViewMainLawData IsNot Nothing Then Me.Text = "인쇄 - " & LawViewMainLawData.LawName
        lstPanes.Items.Clear()
        ' With no pane list the checklist stays empty, and the print button then only closes the
        ' form.
        If LayoutGroupList Is Nothing Then Return
        For Each item As StLayoutGroupItem In LayoutGroupList
            Dim caption As String = item.lawWorkDetType.ToString()
            Dim box As GroupBox = TryCast(item.LawWorkControl.Parent, GroupBox)
            ' The caption falls back to the work type's name when the pane is not inside a
            ' GroupBox or its box has no text.
            If box IsNot Nothing AndAlso box.Text <> "" Then caption = box.Text
            ' The second argument ticks the entry when that pane's editor holds the focus.
            lstPanes.Items.Add(caption, item.LeHwpEdit.ContainsFocus)
        Next
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' CheckedIndices runs in ascending order, so panes print in list order.
        For Each index As Integer In lstPanes.CheckedIndices
            LayoutGroupList(index).LeHwpEdit.UtilHwp.print()
        Next
        Me.Close()
    End Sub

End Class
