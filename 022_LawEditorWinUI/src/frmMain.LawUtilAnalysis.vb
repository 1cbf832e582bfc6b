' Extracts the text of a law's revision-plan sections, the suggestion reason and the main
' contents, from its new-work HWP document. The constructor reads the HWP data once and keeps it.
' Each public getter calls GetContents, which loads that data into a fresh editor, finds the
' section heading and the next section's heading, and returns the text between them. The next
' section is found by adding one to the enum value, so the enum order must follow the order of
' sections in the document.
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

Public Class LawUtilLawContentAnalysis
    Implements IDisposable


    ''' <summary>
    ''' DAO for LawContent
    ''' </summary>
    Private MainLawData As LawViewMainLawData

    ''' <summary>
    ''' New-work HWP data of the main law, loaded into the editor used by GetContents
    ''' </summary>
    Private LawHwpData As String


    Sub New(ByVal MainLawData As LawViewMainLawData)
        Me.MainLawData = MainLawData


        Using LEHwp As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            Try
                ' The HWP data is the new-work HWP of the law data returned for the empty key. If
                ' the thread is interrupted or aborted here, the error is swallowed and LawHwpData
                ' stays Nothing.
                Dim HwpData As String = MainLawData.LawViewLawSubUtil(Nothing, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WorkNewHWP).HwpData
                LEHwp.UtilHwp.SetData(HwpData, False)
                Me.LawHwpData = HwpData

            Catch ex As System.Threading.ThreadInterruptedException

            Catch ex As System.Threading.ThreadAbortException

            Catch ex As Exception
                Throw ex
            Finally

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the alternative heading texts for a section. Any value not listed, such as NotedItem
    ''' + 1, gives Nothing.
    ''' </summary>
    Private Function GetIndexArr(ByVal LawContentAnalysisType As RevionPlanReasonType) As String()
        Dim IndexArr() As String = Nothing
        Select Case LawContentAnalysisType
            Case RevionPlanReasonType.SuggestReason '제안이유
                IndexArr = ContentsDefined.DOCUMENT_PLAN_TITLE_SUGGESTREASION
            Case RevionPlanReasonType.MainContents '제요
                IndexArr = ContentsDefined.DOCUMENT_PLAN_TITLE_MAINCONTENTS
            Case RevionPlanReasonType.NotedItem '주요사항
                IndexArr = ContentsDefined.DOCUMENT_PLAN_TITLE_NOTEDITEM
        End Select
        Return IndexArr
    End Function


    ''' <summary>
    ''' 목차검색을 제외한 제요 내용을 리턴
    ''' </summary>
    Public Function GetMainContents() As String
        Return GetContents(RevionPlanReasonType.MainContents)
    End Function


    ''' <summary>
    ''' 목차검색을 제외한 제안이유 내용을 리턴
    ''' </summary>
    Public Function GetSuggestReason() As String
        Return GetContents(RevionPlanReasonType.SuggestReason)
    End Function

    ''' <summary>
    ''' The values must stay consecutive because GetContents uses type + 1 as the following section.
    ''' </summary>
    Private Enum RevionPlanReasonType
        SuggestReason = 0
        MainContents = 1
        NotedItem = 2
    End Enum
    ''' <summary>
    ''' 목차검색을 제외한 내용 리턴
    ''' </summary>
    Private Function GetContents(ByVal LawContentAnalysisType As RevionPlanReasonType) As String
        Dim Result As String = ""
        Dim StartIndexArr() As String
        Dim EndIndexArr() As String


        StartIndexArr = Me.GetIndexArr(LawContentAnalysisType)
        ' For example, MainContents (1) ends at the NotedItem (2) headings. Only types 0 and 1 are
        ' passed in, so the end list always exists.
        EndIndexArr = Me.GetIndexArr(LawContentAnalysisType + 1)


        Dim HwpPosStart As New HwpCtrlPos
        Dim HwpPosEnd As New HwpCtrlPos
        Using LEHwp As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            Try
                LEHwp.UtilHwp.SetData(Me.LawHwpData, False)

                ' Cancel resets any selection so that the search and cursor moves start clean. It
                ' is repeated before each search and before the final selection.
                LEHwp.UtilHwp.HwpRun("Cancel")

                ' The first heading variant found wins. The cursor then moves to the start of the
                ' line after it, so the heading itself is left out of the result.
                For Each StartIndex As String In StartIndexArr
                    If LEHwp.UtilHwp.findText(StartIndex, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "") Then
                        LEHwp.UtilHwp.MoveLineDown()
                        LEHwp.UtilHwp.MoveLineBegin()
                        LEHwp.UtilHwp.GetPos(HwpPosStart.List, HwpPosStart.Para, HwpPosStart.Pos)
                        Exit For
                    End If
                Next


                LEHwp.UtilHwp.HwpRun("Cancel")
                ' Stepping up a line from the next heading and going to the end of that paragraph
                ' places the end on the last text of this section. If no heading matches, the end
                ' keeps its value from New HwpCtrlPos.
                For Each EndIndex As String In EndIndexArr
                    If LEHwp.UtilHwp.findText(EndIndex, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "") Then
                        LEHwp.UtilHwp.MoveLineUp()
                        LEHwp.UtilHwp.MoveParaEnd()
                        LEHwp.UtilHwp.GetPos(HwpPosEnd.List, HwpPosEnd.Para, HwpPosEnd.Pos)
                        Exit For
                    End If
                Next


                LEHwp.UtilHwp.HwpRun("Cancel")
                ' Moving to the start, switching on Select, and then moving to the end selects the
                ' section, which GetTextBlock copies into Result.
                LEHwp.UtilHwp.MovePos(HwpPosStart.List, HwpPosStart.Para, HwpPosStart.Pos)
                LEHwp.UtilHwp.HwpRun("Select")
                LEHwp.UtilHwp.MovePos(HwpPosEnd.List, HwpPosEnd.Para, HwpPosEnd.Pos)
                LEHwp.UtilHwp.GetTextBlock(Result)

            Catch ex As System.Threading.ThreadInterruptedException

            Catch ex As System.Threading.ThreadAbortException

            Catch ex As Exception
                Throw ex
            Finally

            End Try
        End Using

        ' If the thread is interrupted or aborted during extraction, the result is an empty string
        ' or whatever text was already read.
        Return Result
    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The class holds no resources of its own, since each editor is disposed by its Using
        ' block. Dispose therefore only records that it has run.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
