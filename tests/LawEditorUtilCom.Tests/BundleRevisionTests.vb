' Builds a one-law draft whose body and two annexes start from the same text, runs the batch
' change of 도로 to 길 over it, and reads each entry's revised side back as text. The two annexes
' differ only in their file state. So the assertions show that the change reaches an entry added
' in the default state and skips one marked DownLoad. The helpers convert plain text to and from
' the editor's data string so that the checks can look at wording.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' The batch word change over a workspace, as LawBundleRevisionUtil runs it on the articles,
''' annexes and forms the editor holds.
''' </summary>
Public Class BundleRevisionTests
    Inherits KoreanCultureTests

    ''' <summary>
    ''' Typing the text into a fresh editor and taking its data gives the same form the entries
    ''' hold; TextOf below loads such data and reads it back as plain text.
    ''' </summary>
    Private Shared Function HwpData(ByVal text As String) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(text)
            Return editor.UtilHwp.GetData()
        End Using
    End Function

    Private Shared Function TextOf(ByVal data As String) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.SetData(data, False)
            Return editor.UtilHwp.GetText(False)
        End Using
    End Function

    <Fact>
    Public Sub TheWordsChangeOnTheRevisedSideOfLoadedEntriesAndNotInAnnexesStillToBeDownloaded()
        Dim draft As New LawViewMainList()
        Dim law As LawViewMainLawData = draft.LawViewMainLawDataList
        Dim text As String = HwpData("도로의 관리에 필요한 사항을 정한다.")
        ' Added as the editor adds loaded entries: the default file state.
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "본문1", True, text)
        ' Each LawDataAdd call returns a key, which GetLawData uses below to reach that same annex
        ' again.
        Dim loaded As String = law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("도로", "별표 1", True, text)
        Dim onTheWeb As String = law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("도로", "별표 2", True, text, "http://127.0.0.1/1", "http://127.0.0.1/2", LawViewDataFileStateType.DownLoad)
        ' Each row pairs a word (Val1) with its replacement (Val2), so the one row here makes 도로의
        ' 관리 read 길의 관리.
        Dim words As New DataTable()
        words.Columns.Add("Val1")
        words.Columns.Add("Val2")
        words.Rows.Add("도로", "길")

        Call New LawBundleRevisionUtil(draft).BundleRevision(words)

        Assert.Contains("길의 관리", TextOf(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        With law.LawViewLawSubUtil(LawViewType.AT)
            Assert.Contains("길의 관리", TextOf(.GetLawData(loaded).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            ' This annex started with the same sentence, so the unchanged wording can only come
            ' from its DownLoad state.
            Assert.Contains("도로의 관리", TextOf(.GetLawData(onTheWeb).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End With
    End Sub

End Class
