Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' Two documents side by side (the original and the modified) and their comparison paragraph by
''' paragraph: the paragraphs only the original has are marked deleted, those only the modified one
''' has are marked added; the marked document goes to the result view.
''' </summary>
Public Class uDocumentsComapre
    Inherits UserControl

    Public ReadOnly LeHwpOriginal_FormFix As New LEHwpEdit()
    Public ReadOnly LeHwpModified_FormFix As New LEHwpEdit()

    ''' <summary>The last comparison as an HWP document.</summary>
    Public Property CompareResultHwpData As String = ""

    Private ReadOnly parentWindow As Form
    Private ReadOnly workspaceDataList As LawViewMainList
    Private ReadOnly resultView As uShowCompareResult

    Public Sub New(ByVal parentWindow As Form, ByVal workspaceDataList As LawViewMainList, ByVal resultView As uShowCompareResult)
        Me.parentWindow = parentWindow
        Me.workspaceDataList = workspaceDataList
        Me.resultView = resultView
        Dim split As New SplitContainer()
        split.Dock = DockStyle.Fill
        LeHwpOriginal_FormFix.Dock = DockStyle.Fill
        LeHwpModified_FormFix.Dock = DockStyle.Fill
        split.Panel1.Controls.Add(LeHwpOriginal_FormFix)
        split.Panel2.Controls.Add(LeHwpModified_FormFix)
        Me.Controls.Add(split)
        AddHandler Me.Resize, Sub(s, e) split.SplitterDistance = Math.Max(1, split.Width \ 2)
    End Sub

    Private Shared Function Paragraphs(ByVal hwp As LEHwpEdit) As List(Of String)
        Dim result As New List(Of String)
        For para As Integer = 0 To hwp.UtilHwp.getLastPara()
            result.Add(hwp.UtilHwp.GetParaText(para).TrimEnd(ChrW(13), ChrW(10)))
        Next
        Return result
    End Function

    ''' <summary>Compares the two documents (longest common run of paragraphs) and writes the marked result.</summary>
    Public Sub CompareDocuments()
        Dim before As List(Of String) = Paragraphs(LeHwpOriginal_FormFix)
        Dim after As List(Of String) = Paragraphs(LeHwpModified_FormFix)
        Dim common(before.Count, after.Count) As Integer
        For i As Integer = before.Count - 1 To 0 Step -1
            For j As Integer = after.Count - 1 To 0 Step -1
                common(i, j) = If(before(i).Trim = after(j).Trim, common(i + 1, j + 1) + 1, Math.Max(common(i + 1, j), common(i, j + 1)))
            Next
        Next
        Using result As New LEHwpEdit()
            Dim bi As Integer = 0, ai As Integer = 0
            While bi < before.Count OrElse ai < after.Count
                If bi < before.Count AndAlso ai < after.Count AndAlso before(bi).Trim = after(ai).Trim Then
                    result.UtilHwp.InsertText(after(ai) & vbCrLf)
                    bi += 1
                    ai += 1
                ElseIf ai < after.Count AndAlso (bi = before.Count OrElse common(bi, ai + 1) >= common(bi + 1, ai)) Then
                    result.UtilHwp.InsertColorText("[추가] " & after(ai) & vbCrLf, RGB(0, 0, 255))
                    ai += 1
                Else
                    result.UtilHwp.InsertColorText("[삭제] " & before(bi) & vbCrLf, RGB(255, 0, 0))
                    bi += 1
                End If
            End While
            CompareResultHwpData = result.UtilHwp.GetData(False)
        End Using
        If resultView IsNot Nothing Then resultView.updateHwpData(CompareResultHwpData)
    End Sub

    ''' <summary>Both documents back at their first line.</summary>
    Public Sub initCompareLine()
        LeHwpOriginal_FormFix.UtilHwp.MoveFileTop()
        LeHwpModified_FormFix.UtilHwp.MoveFileTop()
    End Sub

End Class
