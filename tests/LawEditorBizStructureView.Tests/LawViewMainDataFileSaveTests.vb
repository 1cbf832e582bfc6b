''' <summary>
''' Saving and opening through LawViewMainDataFileSave, the way the program writes its .law3x
''' drafts and its settings lists.
''' </summary>
Public Class LawViewMainDataFileSaveTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "LawViewMainDataFileSaveTests" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub DraftSavedToLaw3xOpensAgainWithItsEntries()
        ' A draft as the program builds it: the law, its body and two attached tables, an
        ' amended other law, a term of the term list and the server command line.
        Dim draft As New LawViewMainList()
        Dim law As LawViewMainLawData = draft.LawViewMainLawDataList
        law.LawName = "도로교통법"
        law.LawLSID = "001638"
        law.LawSelectEFDate = "20240101"
        Dim bodyKey As String = law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로교통법", "본문1", True, "<본문>", "", "", LawViewDataFileStateType.Base, LawViewDataFileType.Hwp, EFDate:="20240101")
        Dim tableKey As String = law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("운전면허", "별표 10", True, "<별표>", "", "", LawViewDataFileStateType.Base, LawViewDataFileType.Hwp, EFDate:="20240101")
        law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("범칙금", "별표 2", True, "", "", "", LawViewDataFileStateType.Base, LawViewDataFileType.Hwp, EFDate:="20240101")
        law.LawViewLawDataList.AddRowItemTermList("자동차", "차량")
        law.LawCommandLine = New LawViewDataServerInfo With {.LbicId = "L100"}
        Dim other As New LawViewMainLawData With {.LawName = "도로법", .LawLSID = "001100"}
        draft.LawViewMainDataListTabeob.Add(other)
        draft.LawTabeobLastKey = "001100"
        ' LawFileSave clears the flags before it saves.
        law.LawFileModify = False
        other.LawFileModify = False

        Dim file As String = Path.Combine(folder, "draft.law3x")
        LawViewMainDataFileSave.Save(file, draft)
        Dim opened As LawViewMainList = Nothing
        Assert.True(LawViewMainDataFileSave.Open(file, opened))

        Dim openedLaw As LawViewMainLawData = opened.LawViewMainLawDataList
        Assert.Equal("도로교통법", openedLaw.LawName)
        Assert.True(openedLaw.IsServerExec)
        Assert.Equal("L100", openedLaw.LawCommandLine.LbicId)
        Assert.False(opened.LawFileModify)
        Dim openedTable As LawViewMainLawDataSub = openedLaw.LawViewLawSubUtil(LawViewType.AT).GetLawData(tableKey)
        Assert.Equal("<별표>", openedTable.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        Assert.Equal(bodyKey, openedLaw.LawViewLawSubUtil(LawViewType.BODY).GetLawData().m_law_key)
        ' The document list shows the tables by their numbers.
        Dim tables As List(Of LawViewMainLawDataSub) = openedLaw.LawViewLawSubUtil(LawViewType.AT).GetLawDataList()
        Assert.Equal({"별표 2", "별표 10"}, tables.ConvertAll(Function(x) x.LawItemName))
        Assert.Equal("차량", openedLaw.LawViewLawDataList(LawViewDataListType.TermList).Rows(0)(2))
        Assert.Equal("도로법", opened.GetLawViewMainDataTabeobItem(opened.LawTabeobLastKey).LawName)

        ' Editing goes on after opening: a new entry gets a key of its own and the draft
        ' counts as changed again.
        Dim newKey As String = openedLaw.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("검사", "별표 2", True, "", "", "", LawViewDataFileStateType.Base, LawViewDataFileType.Hwp, EFDate:="20240101")
        Assert.NotEqual(tableKey, newKey)
        Assert.NotEqual(bodyKey, newKey)
        Assert.True(opened.LawFileModify)
    End Sub

    <Fact>
    Public Sub RecentFilesListSavedAtCloseLoadsAtStart()
        ' frmMain saves LawRecentFiles.RecentFiles at close; Program loads it into the same field.
        Dim closing As New LawRecentFiles()
        closing.RecentFilesAdd("/home/user/a.law3x")
        closing.RecentFilesAdd("/home/user/b.law3x")
        Dim file As String = Path.Combine(folder, "LawFilelist.LawDat")
        LawViewMainDataFileSave.Save(file, closing.RecentFiles)

        Dim starting As New LawRecentFiles()
        Assert.True(LawViewMainDataFileSave.Open(file, starting.RecentFiles))

        Assert.Equal(New String() {"/home/user/a.law3x", "/home/user/b.law3x"}, starting.RecentFiles)
    End Sub

    <Fact>
    Public Sub OpenLeavesTheTargetAsItWasWhenThereIsNothingToRead()
        Dim recent As New LawRecentFiles()
        recent.RecentFilesAdd("/home/user/a.law3x")
        Dim before As String() = recent.RecentFiles

        ' A missing file answers False, an empty one True; neither touches the list.
        Assert.False(LawViewMainDataFileSave.Open(Path.Combine(folder, "missing.LawDat"), recent.RecentFiles))
        Dim empty As String = Path.Combine(folder, "empty.LawDat")
        File.WriteAllBytes(empty, New Byte() {})
        Assert.True(LawViewMainDataFileSave.Open(empty, recent.RecentFiles))

        Assert.Same(before, recent.RecentFiles)
    End Sub

    <Fact>
    Public Sub AFileHoldingATypeThatSaveNeverWritesDoesNotOpen()
        ' A list of another program, not a draft: Open answers False and leaves the target empty.
        Dim other As String = Path.Combine(folder, "other.law3x")
        Using stream As FileStream = File.Create(other)
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(stream, New Collections.ArrayList From {"도로법"})
        End Using

        Dim opened As Object = Nothing
        Assert.False(LawViewMainDataFileSave.Open(other, opened))
        Assert.Null(opened)
    End Sub

End Class
