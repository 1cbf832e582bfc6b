Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure

''' <summary>
''' The analyser jobs as the program's LawFileAnalyzer starts them: the factory builds the process
''' for a workspace, the documents are handed in, and AnalyzerExec runs it.
''' </summary>
Public Class AnalyzerJobTests

    Public Sub New()
        ' The program's start makes its tmp folder before any analysis runs (022 Program.LawStartFolderInit).
        System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\tmp")
    End Sub

    Private Shared ReadOnly Law As String() = {"도로법", "제1장 총칙", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. ""도로""란 차도를 말한다.", "2. ""차도""란 차가 다니는 길을 말한다."}

    Private Shared Function NewProcess(ByVal type As LawAnalyzerType, ByVal view As LawViewType, Optional ByVal workDet As LawWorkDetType = LawWorkDetType.NOT_SET) As ProcessBase
        Dim list As New LawViewMainList
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawRevType = LawRevType.PARTREVISION
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Return ProcessFactory.AnalyzerUtilCreate(type, list, law, view, workDet)
    End Function

    <Fact>
    Public Sub NewLawOpens()
        ' A draft opened from the server (022 openLawDataFromServer) is read the same way, as a new law.
        Assert.IsType(Of FileNew)(NewProcess(LawAnalyzerType.MainList, LawViewType.Con, LawWorkDetType.None))
        Dim process As ProcessBase = NewProcess(LawAnalyzerType.FILE_NEW, LawViewType.BODY)
        ' A law loaded from the PC keeps its 부칙 in the text handed in.
        process.AzData.HwpCurHwpData = HwpDoc.Data(Law.Concat({"부칙 <법률 제1234호, 2020. 1. 1.>", "이 법은 공포한 날부터 시행한다."}).ToArray())
        process.AzData.HwpRevHwpData = process.AzData.HwpCurHwpData
        process.AnalyzerExec()

        ' The structure read from the text gives the list of articles, their paragraphs (written on the
        ' article's line) and the paragraphs' items.
        Assert.Equal({"1 제1조 목적", "2 이 법은 도로에 관하여 규정한다.", "1 제2조 정의", "2 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "3 1.", "3 2."},
                     process.AzLVML.LawViewLawJoMunList.Select(Function(i) i.HwpIdxDepts & " " & If(i.HwpIdxDepts < 3, i.Text.Trim(), i.Text.Trim().Substring(0, 2))).ToArray())
        ' The body's 현행 and 개정 panes both show the law as read, without the 부칙 (the 부칙 view's).
        Using edit As New LEHwpEdit
            Dim pane = Function(kind As LawWorkDetType) As String
                           edit.UtilHwp.SetData(process.AzLVML.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(kind).HwpData)
                           Return edit.UtilHwp.GetText().Trim()
                       End Function
            Assert.StartsWith("도로법", pane(LawWorkDetType.ModifiedJoMun))
            Assert.DoesNotContain("부칙", pane(LawWorkDetType.ModifiedJoMun))
            Assert.Equal(pane(LawWorkDetType.OriginalJoMun), pane(LawWorkDetType.ModifiedJoMun))
        End Using
    End Sub

    <Fact>
    Public Sub AttachedTablesCompare()
        Dim process As ProcessBase = NewProcess(LawAnalyzerType.DOCU_COMP, LawViewType.AT)
        process.AzData.HwpCurHwpData = HwpDoc.Data("[별표 1]", "도로의 종류(제2조 관련)", "1. 고속국도", "2. 일반국도")
        process.AzData.HwpRevHwpData = HwpDoc.Data("[별표 1]", "도로의 종류(제2조 관련)", "1. 고속국도", "2. 지방도")
        process.AnalyzerExec()

        ' Only the second item differs, by its words.
        Dim change As RevCommandPart = process.AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list.Single().m_revl_indi_list.Single()
        Assert.Equal(LawRevPartType.CHGW_REVT, change.m_rev_type)
        Assert.Equal("2. 일반국도", change.m_curr_law_list.Single().m_ctxt_cont)
        Assert.Equal("2. 지방도", change.m_revv_law_list.Single().m_ctxt_cont)
        ' The 현행 shows the words taken out in red, the 개정 the words put in in blue.
        Assert.Equal({"", "", "", "일반국도"}, HwpDoc.Colours(process.AzData.HwpCurHwpData).Select(Function(p) p.Coloured(255).Trim()))
        Assert.Equal({"", "", "", "지방도"}, HwpDoc.Colours(process.AzData.HwpRevHwpData).Select(Function(p) p.Coloured(16711680).Trim()))
    End Sub

    <Fact>
    Public Sub RevisionIsAnalysedForwardUnlessARevocationIsAsked()
        Assert.IsType(Of BackwardRevision)(NewProcess(LawAnalyzerType.FORWARD_REVI, LawViewType.BODY, LawWorkDetType.HOGI_REVOCATION))
        Dim process As ProcessBase = NewProcess(LawAnalyzerType.FORWARD_REVI, LawViewType.BODY)
        Assert.IsType(Of ForwardRevision)(process)
        process.AzData.HwpCurHwpData = HwpDoc.Data(Law)
        process.AzData.HwpRevHwpData = HwpDoc.Data(Law.Select(Function(l) l.Replace("차도를", "차로를")).ToArray())
        process.AnalyzerExec()

        ' The revision text is written under the law's title.
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(process.AzLVML.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
            Assert.StartsWith("도로법 일부개정법률안", edit.UtilHwp.GetText().Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 용어검토, 띄어쓰기 and 한자찾기 on 신설·개정조문 (022 uSubCheckWordsNew, uSubCheckSpaces, uSubCheckHanja) ask,
    ''' under their names, for the draft's revision analysis, whose groups name the articles revised.
    ''' </summary>
    <Fact>
    Public Sub TheWordChecksOfTheRevisedArticlesAnalyseTheRevision()
        Assert.IsType(Of ForwardRevision)(NewProcess(LawAnalyzerType.LAW_ARTICLE_GISUL_REV, LawViewType.RevTopView, LawWorkDetType.Main))
        Assert.IsType(Of ForwardRevision)(NewProcess(LawAnalyzerType.RevUtil, LawViewType.RevMain, LawWorkDetType.Current))
        Assert.IsType(Of ForwardRevision)(NewProcess(LawAnalyzerType.EasyLaw, LawViewType.RevMain, LawWorkDetType.Current))
    End Sub

    <Fact>
    Public Sub RevisionColoursTheCurrentAndRevisedText()
        Dim process As ProcessBase = NewProcess(LawAnalyzerType.FORWARD_REVI, LawViewType.BODY)
        process.AzData.HwpCurHwpData = HwpDoc.Data(Law)
        ' A changed word and an article given anew as a whole ("제1조를 다음과 같이 한다").
        Dim revised As String() = Law.Select(Function(l) l.Replace("차도를", "차로를")).ToArray()
        revised(2) = "제1조(목적) 이 법은 도로의 관리에 필요한 사항을 정한다."
        process.AzData.HwpRevHwpData = HwpDoc.Data(revised.Take(3).Concat({"[전문개정]"}).Concat(revised.Skip(3)).ToArray())
        process.AnalyzerExec()

        ' The 현행 side shows what goes in red, the 개정 side what comes in blue; the rest stays black.
        Dim panes As LawViewMainLawDataSub = process.AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REV_CREATE).GetLawData("")
        Dim cur = HwpDoc.Colours(panes.LawViewHwpData.Item(LawWorkDetType.OLD_LAW).HwpData)
        Dim rev = HwpDoc.Colours(panes.LawViewHwpData.Item(LawWorkDetType.NEW_LAW).HwpData)
        Assert.Equal({"", "", Law(2), "", "차도를", ""}, cur.Select(Function(p) p.Coloured(255)).ToArray())
        Assert.Equal({"", "", revised(2), "[전문개정]", "", "차로를", ""}, rev.Select(Function(p) p.Coloured(16711680)).ToArray())
    End Sub

End Class
