Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The checks of 검토/검사 on the text of the 개정 pane as it stands, in the main window's editor area, where the
''' 현행 pane holds the text before the edit; an article's title is on the paragraph of its first sentence.
''' </summary>
Public Class DraftTextCheckTests

    Private Const Article As String = "제6조(그 밖의 사항) 기타는 조례로 정한다."

    ''' <summary>
    ''' 조문 검사's 띄어쓰기 (its default body, spacing only) reads the 개정 pane, on its first run and after an edit
    ''' there, and places each double space in its paragraph, after the article's title.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReportsTheDoubleSpacesOfTheTextAsItStands()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & Article, "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & Article.Replace("기타는 ", "기타는  "))
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False

            Assert.Equal({"제6조 16"}, Check(workspace, panel, "errorList_blank").Select(Function(r) r.errorIndexDesc & " " & r.stPos))

            Dim draftPane As LEHwpEdit = workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            draftPane.UtilHwp.Clear()
            draftPane.UtilHwp.InsertText("시험법" & vbCrLf & "제1조(목적) 이 법은  시험을 정한다." & vbCrLf & Article)
            Assert.Equal({"제1조 12"}, Check(workspace, panel, "errorList_blank").Select(Function(r) r.errorIndexDesc & " " & r.stPos))
        End Using
    End Sub

    ''' <summary>조문 검사's 띄어쓰기 and 인용조문 place what they find on an indented 항 in its paragraph, after the blanks that lead it.</summary>
    <Fact>
    Public Sub ArticleCheckPlacesWhatItFindsOnAnIndentedParagraph()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 운영 계획에는 대여소별  정비 사항과 제9조의 자전거 수를 정한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text.Replace("  정비", " 정비").Replace("제9조", "제3조"), text)

            Assert.Equal({"제3조제2항 16"}, Check(workspace, panel, "errorList_blank").Select(Function(r) r.errorIndexDesc & " " & r.stPos))
            Dim reference = CType(GetType(uSubModifiedDocCheck).GetField("errorList_reference", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
            Assert.Equal({"제3조제2항 25 3"}, reference.Select(Function(r) r.errorIndexDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 with 본문 인용정보 출력 places each citation of an indented 항 that cites two articles in its
    ''' paragraph, the second too; the title of a 시행령 ("법 시행령") is no citation.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckPlacesEachCitationOfAParagraphAndSkipsTheTitle()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제1조(목적) 이 영은 법 제3조를 정한다." & vbCrLf & "제2조(정의) 용어의 뜻은 다음과 같다." & vbCrLf & "  1. 대여소란 곳을 말한다." & vbCrLf & "  2. 보관소란 곳을 말한다." & vbCrLf &
                "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 시장은 제2조제1호의 대여소와 제2조제2호의 보관소를 둔다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "시험법 시행령")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalOtherLawRef").Checked = True

            Assert.Equal({"제1조 법 제3조 13", "제3조제2항 제2조제1호 8", "제3조제2항 제2조제2호 21"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 (spacing off) reads the 개정 pane, as the run's other checks do: its citation of an article it
    ''' doesn't hold is reported (named without the "및" that runs on to the next), the one of the 현행 text is not, and
    ''' the cited article it holds is no error; nor is a 조례 named with no article of it.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReportsTheCitationsOfTheDraft()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim cites As String = "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & "제2조(절차) 제1조의 시험은 제7조 및 제6조에 따른다." & vbCrLf & Article
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, cites, cites.Replace("제7조", "제9조"))
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제2조 제9조가 존재하지 않습니다."}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 finds the 호 of an article with no printed 항 (indented, as a text file gives them): 제2조제1호
    ''' from another article, 제1호 from within 제2조; a 호 that the article doesn't hold is reported.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckFindsTheItemsOfAnArticleWithoutPrintedParagraphs()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & "제2조(정의) 용어의 뜻은 다음과 같다." & vbCrLf & "  1. 대여소란 자전거를 빌려주는 곳을 말한다." & vbCrLf &
                "  2. 시설이란 제1호의 대여소와 제4호의 보관소를 말한다." & vbCrLf & "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 제2조제1호의 대여소와 제2조제5호의 보관소는 제1항에 따라 정한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제2조제2호 제4호가 존재하지 않습니다.", "제3조제2항 제2조제5호가 존재하지 않습니다."}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 with the 부칙 as its target and 본문 인용정보 출력 lists the citations of a 부칙's article, whose
    ''' text stands after its title on the title's paragraph; one of an article the law doesn't hold is an error.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfTheAddendumListsItsCitations()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, Article, Article)
            Addendum(host, "부칙 <제100호, 2025. 1. 1.>" & vbCrLf & "제1조(시행일) 이 법은 공포한 날부터 시행한다." & vbCrLf & "제2조(적용례) ① 제6조 및 제9조의 개정규정은 이 법 시행 후 적용한다." & vbCrLf & "② 제6조의 관리자는 종전의 예에 따른다.")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectBody").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True

            Assert.Equal({"제2조제1항 제6조 11 3", "제2조제1항 제9조가 존재하지 않습니다. 17 3", "제2조제2항 제6조 2 3"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 with the 부칙 as its target lists each citation of a 부칙 numbered only by 항 once, those of a
    ''' 항 with 호 too.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfAnAddendumOfParagraphsListsEachCitationOnce()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "② 점검은 시가 한다." & vbCrLf & "제4조(점검) 점검은 매년 한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            Addendum(host, "부칙 <제100호, 2025. 1. 1.>" & vbCrLf & "① 이 법은 공포한 날부터 시행한다." & vbCrLf & "② 제3조제2항에 따른 점검은 제18조의 기준과 다음 각 호에 따른다." & vbCrLf &
                "1. 제4조의 사항" & vbCrLf & "2. 제16조의 사항")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectBody").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True

            Assert.Equal({"제2항 제3조제2항 2 6", "제2항 제18조가 존재하지 않습니다. 17 4", "제2항제1호 제4조 3 3", "제2항제2호 제16조가 존재하지 않습니다. 3 4"},
                         Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 조문번호 on its first run already reads the draft as the 일부개정 it is: an article deleted by an
    ''' earlier amendment (제2조 삭제) is no error of its numbers.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfAPartialRevisionTakesADeletedArticleAsNoError()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & "제2조 삭제 <2023. 1. 3.>" & vbCrLf & "제3조(절차) 절차는 조례로 정한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            host.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.PARTREVISION
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkIndexOrder").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False

            Assert.Empty(Check(workspace, panel, "errorList_IndexOrder"))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 on a 대통령령 places its error on the citation alone: "제10조" after "법 제11조에 따른", which
    ''' the parser reads as "법 제10조", is this 영's own, also where "법 제10조" stands after it.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfADecreeSelectsTheMissingCitationAlone()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(과태료) 법 제6조제1항 및 법 제11조에 따른 과태료의 부과기준은 제10조와 같으며, 법 제10조에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "도서관이용자보호법 시행령")
            host.workspaceDataList.LawViewMainLawDataList.LawType = LawType.대통령령
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제3조 제10조가 존재하지 않습니다. 42 4"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 on a 대통령령 (a draft of 시행 → 대통령령, "이 영") and a 총리령 (행정 → 총리령, "이 규칙") reads "이 영/이 규칙
    ''' 제16조" as a citation of its own, and no other law's: the article it doesn't hold is an error, "… 제1조" none, which 본문인용
    ''' 포함 lists.
    ''' </summary>
    <Theory>
    <InlineData("영", "시행령", LawType.대통령령, "제2조 제16조가 존재하지 않습니다. 16 6 True", "제2조 영 제1조 30 5 False")>
    <InlineData("규칙", "시행규칙", LawType.OrderMinister, "제2조 제16조가 존재하지 않습니다. 16 7 True", "제2조 규칙 제1조 31 6 False")>
    Public Sub ArticleCheckOfADecreeReadsItsOwnCitation(ByVal abbr As String, ByVal kind As String, ByVal type As LawType, ByVal missing As String, ByVal own As String)
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제1조(목적) 이 " & abbr & "은 시험을 정한다." & vbCrLf & "제2조(기준) 부과기준은 이 " & abbr & " 제16조와 같고, 이 " & abbr & " 제1조에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "도서관이용자보호법 " & kind)
            host.workspaceDataList.LawViewMainLawDataList.LawType = type
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True

            Assert.Equal({missing, own}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length & " " & r.has_error))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 on a 대통령령 and a 총리령 reads "같은 조/같은 항" after "이 영/이 규칙 제N조…" as that article of its
    ''' own: the 항 and 호 it holds are no error, the 항 it doesn't is, on the shorthand as written.
    ''' </summary>
    <Theory>
    <InlineData("영", "시행령", LawType.대통령령, "제6조 제2조제9항이 존재하지 않습니다. 23 8")>
    <InlineData("규칙", "시행규칙", LawType.OrderMinister, "제6조 제2조제9항이 존재하지 않습니다. 24 8")>
    Public Sub ArticleCheckOfADecreeReadsTheSameArticleAsItsOwnCitedBefore(ByVal abbr As String, ByVal kind As String, ByVal type As LawType, ByVal missing As String)
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제2조(허가) ① 허가는 시가 한다." & vbCrLf & "  ② 신청은 다음과 같다." & vbCrLf & "    1. 월보" & vbCrLf & "    2. 연보" & vbCrLf &
                "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 계획은 시장이 정한다." & vbCrLf & "제4조 이 " & abbr & " 제3조제1항에 따른 운영시간은 같은 조 제2항에 따른다." & vbCrLf &
                "제5조 이 " & abbr & " 제2조제2항제1호에 따른 보고와 같은 항 제2호에 따른다." & vbCrLf & "제6조 이 " & abbr & " 제2조제2항에 따른 허가는 같은 조 제9항의 신청에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "도서관이용자보호법 " & kind)
            host.workspaceDataList.LawViewMainLawDataList.LawType = type
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({missing}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 reads "같은 조 제N항" after a citation of this law's article, also with a 별표 cited between, as a
    ''' 항 of that article: the one it holds is no error, the one it doesn't is, on the citation as written.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReadsTheSameArticleAsTheArticleCitedBefore()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 계획은 시장이 정한다." & vbCrLf & "제4조(절차) 제3조제1항 및 같은 조 제2항에 따른 계획과 같은 조 제5항을 정한다." & vbCrLf &
                "제5조(시설) 제3조제1항에 따른 시설은 별표 3에 따르고 같은 조 제2항의 기준과 같은 조 제7항에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제4조 제3조제5항이 존재하지 않습니다. 34 8", "제5조 별표 3이 존재하지 않습니다. 23 4", "제5조 제3조제7항이 존재하지 않습니다. 47 8"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>조문 검사's 인용조문 places "같은 조 제N항" in a 항 after the first (②, a paragraph of its own) on the citation as written.</summary>
    <Fact>
    Public Sub ArticleCheckPlacesTheSameArticleInALaterParagraph()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 계획은 시장이 정한다." & vbCrLf & "제4조(관리) ① 관리는 시가 한다." & vbCrLf & "  ② 제3조제1항에 따른 관리의 기준에 따라 같은 조 제5항을 정한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제4조제2항 제3조제5항이 존재하지 않습니다. 26 8"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 places each citation of an article with neither heading nor 항 on the citation as written, past
    ''' the blank after the article's number: in the body, and in a 부칙 under a bare "부칙", where it is listed once.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckPlacesTheCitationsOfAnArticleWithNeitherHeadingNorParagraph()
        Dim text As String = "제4조(보고) ① 보고는 시가 한다." & vbCrLf & "  ② 보고는 다음과 같다." & vbCrLf & "    1. 월보" & vbCrLf & "    2. 연보" & vbCrLf & "제5조 제4조제2항제1호 및 같은 항 제2호의 보고는 같은 조 제9항에 따른다."
        For Each addendumText As String In {Nothing, "부칙" & vbCrLf & "제1조(시행일) 이 법은 공포한 날부터 시행한다." & vbCrLf & "제2조 이 법 시행 당시 제4조제2항에 따른 보고는 같은 조 제9항에 따른다."}
            Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
                Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
                ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
                ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True
                If addendumText IsNot Nothing Then
                    Addendum(host, addendumText)
                    ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectBody").Checked = False
                    ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True
                End If

                Assert.Equal(If(addendumText Is Nothing, {"제5조 제4조제2항제1호 4 9", "제5조 같은 항 제2호 16 8", "제5조 제4조제9항이 존재하지 않습니다. 30 8"}, {"제2조 제4조제2항 14 6", "제2조 제4조제9항이 존재하지 않습니다. 29 8"}),
                             Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 reads a bare 항 or 호 after a full citation, joined by 및, a comma or 또는, as one of the article
    ''' cited before it: the one it holds is no error, the one it doesn't is.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReadsABareParagraphAfterACitationAsTheArticleCitedBefore()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제2조(보고) ① 보고는 시가 한다." & vbCrLf & "  ② 보고는 다음과 같다." & vbCrLf & "    1. 월보" & vbCrLf & "    2. 연보" & vbCrLf & "제3조(운영) ① 운영은 시가 한다." & vbCrLf & "  ② 계획은 시장이 정한다." & vbCrLf & "  ③ 점검은 매년 한다." & vbCrLf &
                "제4조 제3조제2항 및 제3항에 따르고 제3조제1항 및 제7항을 정한다." & vbCrLf & "제5조 제2조제2항제1호 및 제2호에 따른다." & vbCrLf & "제6조 제2조제2항제1호, 제2호에 따른다." & vbCrLf & "제7조 제2조제2항제1호 또는 제3호에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제4조 제3조제7항이 존재하지 않습니다. 31 3", "제7조 제2조제2항제3호가 존재하지 않습니다. 17 3"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>조문 검사's 띄어쓰기 selects the double blank of an article with neither heading nor 항, past the blank after its number.</summary>
    <Fact>
    Public Sub ArticleCheckPlacesTheDoubleBlankOfAnArticleWithNeitherHeadingNorParagraph()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제7조 이 법에 따른  기준은 시가 정한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False

            Assert.Equal({"제7조 11 2"}, Check(workspace, panel, "errorList_blank").Select(Function(r) r.errorIndexDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 finds a cited 서식 in the 서식 list: the one it holds is no error, the one it doesn't is; "같은 조 제N항"
    ''' after it reads the article cited before it.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckFindsTheCitedFormsAndTheSameArticleAfterThem()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제2조(신고) ① 신고는 시가 받는다." & vbCrLf & "  ② 신고는 공개한다." & vbCrLf & "  ③ 변경은 별지 제2호서식으로 한다." & vbCrLf &
                "제3조(서식) 제2조제1항에 따른 신고는 별지 제1호서식으로 신고하고 같은 조 제2항의 공개는 같은 조 제5항에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            host.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.FM).LawDataAdd("신고서", "서식 1호", True, "", "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제2조제3항 별지 제2호서식이 존재하지 않습니다.", "제3조 제2조제5항이 존재하지 않습니다."}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사 with 별표 ticked reads the 항 that a 별표's "(제N조제M항 관련)" names: one that names the 별표 is no
    ''' error, a 항 its article lacks (a later article's "③" is none of its) is missing, the article line's "①" that
    ''' doesn't name it gets its row, which the double-click selects in the 별표's title.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfTheTablesReadsTheParagraphTheirTitleNames()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(수수료) ① 수수료는 시가 정한다." & vbCrLf & "  ② 수수료의 금액은 별표 1과 같다." & vbCrLf & "제4조(과태료) ① 과태료는 시장이 부과한다." & vbCrLf & "  ② 과태료는 매년 정한다." & vbCrLf & "  ③ 과태료의 금액은 별표 2와 같다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            Dim tables = host.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT)
            tables.LawDataAdd("수수료(제3조제2항 관련)", "별표 1", True, "", "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP)
            For Each table As String() In {New String() {"별표 2", "과태료(제3조제3항 관련)"}, New String() {"별표 3", "기준(제3조제1항 관련)"}}
                Using edit As New LEHwpEdit
                    edit.UtilHwp.InsertText("[" & table(0) & "]" & vbCrLf & table(1) & vbCrLf & "1. 시장이 정함")
                    tables.LawDataAdd(table(1), table(0), True, edit.UtilHwp.GetData(), "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP)
                End Using
            Next
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAT").Checked = True

            Assert.Equal({"별표 2 제3조제3항이 존재하지 않습니다. 1 4 6", "별표 3 제3조제1항에 ""별표 3""이 기술되어 있지 않습니다. 1 3 6"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.m_pos_para & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 on a 법률 checks its citations of other laws against those laws (the stand-in's 도서관이용자보호법, its
    ''' 시행령 and 시행규칙): a missing 항 by 「name」, a missing 조 by "같은 법 시행규칙" and a missing bare 항 after a citation are
    ''' errors; the 항 that exists is none.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckChecksTheCitationsOfOtherLawsAgainstThem()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제2조(자료) ① 「도서관이용자보호법 시행령」 제2조제3항 및 같은 법 시행규칙 제7조에 따른다." & vbCrLf &
                "  ② 「도서관이용자보호법 시행규칙」 제3조제1항 및 제3항에 따르고 「도서관이용자보호법」 제6조제1항 및 제2항에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "골목책방지원법")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제2조제1항 「도서관이용자보호법 시행령」제2조제3항이 존재하지 않습니다.", "제2조제1항 「도서관이용자보호법 시행규칙」제7조가 존재하지 않습니다.",
                          "제2조제2항 「도서관이용자보호법 시행규칙」제3조제3항이 존재하지 않습니다."}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc))
        End Using
    End Sub

    ''' <summary>조문 검사's 인용조문 places "같은 조 제N항" after another law's citation, missing in that law, on the citation as written.</summary>
    <Fact>
    Public Sub ArticleCheckPlacesTheSameArticleOfAnotherLaw()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(공개) 「도서관이용자보호법 시행규칙」 제3조제1항에 따른 목록은 같은 조 제5항에 따라 공개한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "골목책방지원법")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제3조 「도서관이용자보호법 시행규칙」제3조제5항이 존재하지 않습니다. 40 8"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 places each citation of another law on it as written: one that ends in the article's own number
    ''' ("「…」 제12조" in 제12조, ① on the article's line), past the title; a law named by "같은 법 시행령" alone, on that; like
    ''' citations in an article's title and its text, each on its own; a missing article cited before "및 같은 법 시행령", and
    ''' that paragraph's other citation.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckSelectsACitationEndingInTheArticlesOwnNumberAndALawNamedAlone()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제6조(점검) ① 「도서관이용자보호법」 제6조에 따른 과태료를 정한다." & vbCrLf & "제12조(관계) 「도서관이용자보호법」 제12조에 따른 사항을 정한다." & vbCrLf &
                "제13조(준용) 「어촌체험마을법」 및 같은 법 시행령에 따른다." & vbCrLf & "제14조(「어촌체험마을법」 제2조와의 관계) 「어촌체험마을법」 제2조에 따른다." & vbCrLf &
                "제15조(준용) 「어촌체험마을법」 제7조 및 같은 법 시행령에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "골목책방지원법")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalOtherLawRef").Checked = True

            Assert.Equal({"제6조제1항 10 15", "제12조 9 16", "제13조 9 9", "제13조 21 8", "제14조 5 13", "제14조 25 13", "제15조 9 13", "제15조 25 8"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 places each of two like citations of a law named with no article ("「…」 제8조 및 같은 법 시행령",
    ''' in an article's title and its text, or its ①) on its own.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckPlacesEachOfTwoLikeLawsNamedAlone()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제6조(「마을축제지원법」 제8조 및 같은 법 시행령의 준용) 「마을축제지원법」 제8조 및 같은 법 시행령을 준용한다." & vbCrLf &
                "제7조(「마을축제지원법」 및 같은 법 시행령의 준용) ① 「마을축제지원법」 및 같은 법 시행령을 준용한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제6조 4 13", "제6조 20 8", "제6조 34 13", "제6조 50 8", "제7조 16 8", "제7조제1항 44 8"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 places each of two laws cited with the same article number in one paragraph on its own citation, not
    ''' the second on the number inside the first; so in a title citing them in one order and a text in the other; and each
    ''' citation of another law's article of the article's own number, in its title and its text (or its ①), never on the
    ''' article's number.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckPlacesEachLikeCitationOfAParagraphOnItsOwnNeverOnTheArticlesNumber()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제7조(관계) 「마을텃밭운영법」 제4조 및 「마을축제지원법」 제4조에 따라 정한다." & vbCrLf &
                "제8조(「마을텃밭운영법」 제3조 및 「마을축제지원법」 제3조의 준용) 「마을축제지원법」 제3조 및 「마을텃밭운영법」 제3조를 준용한다." & vbCrLf &
                "제9조(「어촌체험마을법」 제9조와의 관계) 「어촌체험마을법」 제3조에 따른 지원은 「어촌체험마을법」 제9조에 따른다." & vbCrLf &
                "제11조(「골목책방지원법」 제11조와의 관계) ① 「골목책방지원법」 제11조에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalOtherLawRef").Checked = True

            Assert.Equal({"제7조 8 13", "제7조 24 13", "제8조 4 13", "제8조 20 13", "제8조 39 13", "제8조 55 13",
                          "제9조 4 13", "제9조 24 13", "제9조 46 13", "제11조 5 14", "제11조제1항 28 14"},
                         Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 on a draft of 도서관이용자보호법 checks "같은 법 시행령 제6조" after its own name against the 시행령 (which
    ''' has no 제6조), not against the draft (which has one), and places the row on the citation.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckChecksTheDecreeNamedAfterThisLawAgainstTheDecree()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제3조(보관) 「도서관이용자보호법」 제3조 및 같은 법 시행령 제6조에 따른다." & vbCrLf & "제6조(과태료) 과태료를 부과한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text, "도서관이용자보호법")
            host.workspaceDataList.LawViewMainLawDataList.LawName = "도서관이용자보호법"
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False

            Assert.Equal({"제3조 「도서관이용자보호법 시행령」제6조가 존재하지 않습니다. 35 3"}, Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 조문번호 with the 부칙 ticked lists the body's missing articles once, and the 부칙's own as the 부칙's.
    ''' </summary>
    <Fact>
    Public Sub ArticleNumberCheckWithTheAddendumChecksEachOnce()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & "제2조(운영) 운영은 시가 한다." & vbCrLf & "제17조(점검) 점검은 매년 한다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, text, text)
            Addendum(host, "부칙 <제100호, 2025. 1. 1.>" & vbCrLf & "제1조(시행일) 이 법은 공포한 날부터 시행한다." & vbCrLf & "제3조(경과조치) 종전의 예에 따른다.")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkIndexOrder").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True

            Assert.Equal({"본문 제3조부터 제16조까지가 누락되었습니다.", "부칙 제2조가 누락되었습니다."}, Check(workspace, panel, "errorList_IndexOrder").Select(Function(r) If(r.viewType = LawViewType.AD, "부칙 ", "본문 ") & r.errorDesc))
        End Using
    End Sub

    ''' <summary>The main window's editor area with the 현행 and the 개정 pane of 시험법 (or another law), and the check panel on it (조문번호 off).</summary>
    Friend Shared Function Draft(ByVal host As ReviewPanelTests.HostMain, ByVal panel As uSubModifiedDocCheck, ByVal current As String, ByVal draftText As String, Optional ByVal name As String = "시험법") As uWorkspaceMainTab
        host.workspaceDataList = New LawViewMainList()
        host.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(name, name, True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim workspace As uWorkspaceMainTab = ReviewPanelTests.EditorArea(host)
        workspace.SetEditorDataAllReflesh(False)
        workspace.GetSelectedHwpControl(LawWorkDetType.OriginalJoMun).UtilHwp.InsertText(name & vbCrLf & current)
        workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun).UtilHwp.InsertText(name & vbCrLf & draftText)
        host.Controls.Add(panel)
        host.Show()
        ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkIndexOrder").Checked = False
        Return workspace
    End Function

    ''' <summary>The draft's 부칙 (the 부칙 tab's text) of the given text.</summary>
    Friend Shared Sub Addendum(ByVal host As ReviewPanelTests.HostMain, ByVal text As String)
        Using edit As New LEHwpEdit
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP)
            edit.UtilHwp.InsertText(text)
            law.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = edit.UtilHwp.GetData()
        End Using
    End Sub

    ''' <summary>The check as 검사 runs it (the panes saved, the list of attachments taken, then the work): the rows of one of its lists.</summary>
    Friend Shared Function Check(ByVal workspace As uWorkspaceMainTab, ByVal panel As uSubModifiedDocCheck, ByVal list As String) As List(Of LawEditor.Biz.Structure.ErrorCollectData)
        workspace.SetEditorDataAllSave()
        GetType(uSubModifiedDocCheck).GetField("gv_atFmAttachList", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(panel, DirectCast(panel.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Attachment, Nothing).GetLawDataList())
        panel.process()
        Return CType(GetType(uSubModifiedDocCheck).GetField(list, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
    End Function

    ''' <summary>
    ''' 참조조문 링크 설정 links the other laws that the 개정 pane cites in that pane, where its parse placed them: the 현행 pane,
    ''' one article shorter, keeps its text, and the 개정 pane its citation; the text typed in the panes is kept.
    ''' </summary>
    <Fact>
    Public Sub LinkingTheCitedLawsWorksOnTheDraftPaneAndLeavesTheCurrentText()
        Using server As New StandInServer, host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim draftText As String = "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & "제2조(자료) 자료는 「도서관이용자보호법」 제3조에 따른다."
            Dim workspace As uWorkspaceMainTab = Draft(host, panel, "제1조(목적) 이 법은 시험을 정한다.", draftText)
            host.MenuProcess(LawMenuEventType.HyperLinkSet)

            Assert.Equal("시험법" & vbCrLf & "제1조(목적) 이 법은 시험을 정한다.", workspace.GetSelectedHwpControl(LawWorkDetType.OriginalJoMun).UtilHwp.GetText(False).Trim())
            Assert.Equal("시험법" & vbCrLf & draftText, workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun).UtilHwp.GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>용어검토's 바꾸기 then 취소 on a word whose replacement the article's title holds: the text comes back, the title stays.</summary>
    <Fact>
    Public Sub TermReviewReplaceThenCancelRestoresTheTextAndLeavesTheTitle()
        ReviewPanelTests.LoadTermList()
        Using host As New ReviewPanelTests.HostMain()
            Dim draft As LEHwpEdit = ReviewPanelTests.EditorArea(host).GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            draft.UtilHwp.InsertText("시험법" & vbCrLf & Article)
            Dim panel As New uSubCheckWordsNew(draft)
            Assert.Equal("기타는", CStr(Assert.Single(ReviewPanelTests.Run(host, panel).Rows.Cast(Of DataRow))("val2")).Trim)
            Dim suggestions = CType(GetType(uSubCheckWordsNew).GetProperty("GridView4", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), DevExpress.XtraGrid.Views.Grid.GridView)
            suggestions.FocusedRowHandle = 1

            ReviewPanelTests.Find(Of Button)(panel, "LbtnReplaceWord").PerformClick()
            Assert.Equal("제6조(그 밖의 사항) 그 밖의 조례로 정한다.", draft.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(1))
            ReviewPanelTests.Find(Of Button)(panel, "LbtnRestoreWord").PerformClick()
            Assert.Equal(Article, draft.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(1))
        End Using
    End Sub

    ''' <summary>찾아 바꾸기's 모두 바꾸기 with 조사 자동 교정: each particle after the new word fits it; a word that goes on is left.</summary>
    <Fact>
    Public Sub ReplaceAllWithParticleCorrectionFitsEachParticleToTheNewWord()
        Using draft As New LEHwpEdit, tool As New frmFindReplaceTool(frmFindReplaceTool.FindType.FindReplaceTool, draft)
            draft.UtilHwp.InsertText("제3조(관리) 시장은 공원을 관리하고, 공원이 없으면 공원으로 본다. 공원이용은 조례로 정한다.")
            tool.Show()
            ReviewPanelTests.Find(Of DevExpress.XtraEditors.ComboBoxEdit)(tool, "cbt_findText").Text = "공원"
            ReviewPanelTests.Find(Of DevExpress.XtraEditors.ComboBoxEdit)(tool, "cbt_replaceText").Text = "녹지"
            ReviewPanelTests.Find(Of CheckBox)(tool, "chk_autoSpell").Checked = True
            ReviewPanelTests.Find(Of Button)(tool, "btn_replaceAll").PerformClick()
            Assert.Equal("제3조(관리) 시장은 녹지를 관리하고, 녹지가 없으면 녹지로 본다. 녹지이용은 조례로 정한다.", draft.UtilHwp.GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>찾아 바꾸기's 모두 바꾸기 with 띄어쓰기 무시: the word is found and replaced however it is spaced in the text.</summary>
    <Fact>
    Public Sub ReplaceAllIgnoringSpacingFindsTheWordSpacedOtherwise()
        Using draft As New LEHwpEdit, tool As New frmFindReplaceTool(frmFindReplaceTool.FindType.FindReplaceTool, draft)
            draft.UtilHwp.InsertText("제3조(관리) 시장은 도시 공원을 관리하고, 도시공원은 조례로 정한다.")
            tool.Show()
            ReviewPanelTests.Find(Of DevExpress.XtraEditors.ComboBoxEdit)(tool, "cbt_findText").Text = "도시공원"
            ReviewPanelTests.Find(Of DevExpress.XtraEditors.ComboBoxEdit)(tool, "cbt_replaceText").Text = "근린공원"
            ReviewPanelTests.Find(Of CheckBox)(tool, "chk_allWordForms").Checked = True
            ReviewPanelTests.Find(Of Button)(tool, "btn_replaceAll").PerformClick()
            Assert.Equal("제3조(관리) 시장은 근린공원을 관리하고, 근린공원은 조례로 정한다.", draft.UtilHwp.GetText(False).Trim())
        End Using
    End Sub

End Class
