' Rebuilds the addendum part of an HWP document passed in as data. With SetADWrite True it mostly
' writes an amendment article built from hwpContent; with it False it either puts hwpContent in
' place of the enforcement-date text or, when hwpContent is empty, compares each addendum
' paragraph with the list from Basic_AdContent_list and restyles the ones that differ. ADModified
' loads the same data into two editors, cuts CheckHwp down to the addendum heading onward and
' removes a different block from ModHwp, then copies CheckHwp into LeHwp and trims it after the
' enforcement-date paragraph. A paragraph loop walks CheckHwp and reads each paragraph's article
' number and parenthesised title; many branches edit CheckHwp in place and leave the loop at once,
' while the comparison path writes to LeHwp through styling. After the loop, whether ModHwp still
' holds text and whether any paragraph was restyled decide which editor's data is returned,
' renumbered by Ad_Numberling or merged by setReturnHwpData.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com.UtilContents
Imports LawEditor.FrameWork.HwpControl
Partial Public Class HwpRevisedCommand

    ''' <summary>
    ''' Takes the document data in sData, a flag choosing between writing an amendment article
    ''' (True) and comparing existing paragraphs (False), and the law data whose LawTopType, LawType
    ''' and LawLawTypeEtcName feed the generated titles. hwpContent is ByRef: several write paths
    ''' replace it with the heading or article text they inserted, so the caller sees that value
    ''' afterwards. The result is the data of CheckHwp, LeHwp or ModHwp, or the setReturnHwpData
    ''' merge of ModHwp with one of them.
    ''' </summary>
    Private Function ADModified(ByVal sData As String, ByVal SetADWrite As Boolean, ByVal LawViewMainLawDataList As LawViewMainLawData, Optional ByRef hwpContent As String = "") As String
        ' Position variables filled by GetPos in groups of three. Go by position, not by name: the
        ' middle output of each call is the value later passed to SetPos(0, y, 0), to SelectBlock,
        ' as a paragraph argument of SelectText, or compared with 2, so it acts as the paragraph
        ' index, while the third output is the offset passed beside it to SelectText.
        Dim startADPos As Long,
            startADPosX As Long,
            startADPosY As Long,
            startADPosm As Long,
            startADPosXm As Long,
            startADPosYm As Long,
            GetADDataPos As Long
        Dim startADSelectCheckPosX As Long,
            startADSelectCheckPosY As Long,
            startADSelectCheckPos As Long,
            startADSelectCheckPosXm As Long,
            startADSelectCheckPosYm As Long,
            startADPosXmEnter As Long,
            startADPosYmEnter As Long,
            startADPosYEnter As Long,
            getADPos As Long,
            getADPosX As Long,
            getADPosY As Long
        Dim getADPosXmEnter As Long,
            getADPosYmEnter As Long,
            getADPosYEnter As Long,
            setStyleADSelectCheckPos As Long,
            setStyleADSelectCheckPosX As Long,
            setStyleADSelectCheckPosY As Long
        Dim getADStyleNewPosXmCheck As Long,
            getADStyleNewPosYmCheck As Long,
            getADStyleNewPosCheck As Long
        Dim getADStyleNewPosXDelSubsc As Long,
            getADStyleNewPosYDelSubsc As Long,
            getADStyleNewPosXmDelSubsc As Long
        Dim getADStyleNewPosXmEnter As Long,
            getADStyleNewPosYmEnter As Long,
            getADStyleNewPosYEnter As Long
        Dim startADSubTitlePosX As Long,
            startADSubTitlePosXm As Long,
            startADSubTitlePosYm As Long
        Dim getADSubTitleNewPosXCheck As Long,
            getADSubTitleNewPosYCheck As Long,
            getADNewContentPosYCheck As Long,
            getADSubTitleNewPosXmCheck As Long,
            getADSubTitleNewPosYmCheck As Long,
            getADNewContentPosYmCheck As Long
        ' setAdStyleContentDbCnt starts at 0 and indexes ListDoment for paragraphs that follow a
        ' "폐지)" title; the comparison of article 7 can set it to 6, and each differing "폐지)"
        ' paragraph advances it by one.
        Dim ADAdJoTransPostPosPrePos As Long,
            ADAdJoTransPostPosPreAfterPos As Long,
            ADAdJoTransPostPosPreAfterPosX As Long,
            setAdStyleContentDbCnt As Integer

        ' subContent_Title is not reset per paragraph, so for a paragraph without a title it still
        ' holds the title of the most recent titled paragraph, and the tests on it in the untitled
        ' branches refer to that earlier article. AdStyleContent_Nodif_text turns True when the
        ' comparison restyles a paragraph.
        Dim ListDoment As New List(Of String),
            AdStyleContent_Nodif_text As Boolean = False,
            subContent_Title As String = "",
            AdTitle As Integer,
            StyleContent As String = "",
            objLawCoreD As RevCoreData,
            AdstrPos As String,
            AdendPos As String

        ' CheckHwp is the working copy the loop walks and, on most write paths, edits in place;
        ' ModHwp holds the same source with a different block removed and serves as the emptiness
        ' test and merge target after the loop; LeHwp starts as a trimmed copy of CheckHwp and is
        ' the editor passed to styling.
        Dim CheckHwp As New LEHwpEdit,
            ModHwp As New LEHwpEdit,
            LeHwp As New LEHwpEdit,
            AdList As String(),
            Text As String,
            modSubContent_2 As String = "",
            modSubContent As String = "",
            modSubTitle As String = "",
            BinBlockReDesc As String,
            AdJoTransPostPosition As String

        Try

            ' ListDoment is read by position: entry n - 2 for addendum article n in the
            ' comparison, and entry setAdStyleContentDbCnt for "폐지)" paragraphs, so its order has
            ' to follow the article order.
            ListDoment = Basic_AdContent_list(LawViewMainLawDataList)

            ' Both editors get the same data so that positions measured in CheckHwp before its
            ' first deletion also point at the same text in ModHwp, which the ModHwp deletion
            ' further down relies on.
            CheckHwp.UtilHwp.SetData(sData, False)
            ModHwp.UtilHwp.SetData(sData, False)

            ' An empty document is seeded with the addendum heading text and two paragraph breaks
            ' at its start, so the position reads and searches below run on non-empty content.
            If CheckHwp.UtilHwp.GetText(False).Trim = "" Then
                CheckHwp.UtilHwp.MoveToBegin()
                CheckHwp.UtilHwp.InsertText("부      칙")
                CheckHwp.UtilHwp.InsertEnter(True)
                CheckHwp.UtilHwp.InsertEnter(True)
            End If

            ' Two reference points: the position after MovePos(3) goes into the *m variables and
            ' later ends the ModHwp deletion; the one after MovePos(2) starts the CheckHwp
            ' deletion and gives startADPosY its first value for the loop.
            CheckHwp.UtilHwp.MovePos(3)
            CheckHwp.UtilHwp.GetPos(startADPosXm, startADPosYm, startADPosm)
            CheckHwp.UtilHwp.MovePos(2)
            CheckHwp.UtilHwp.GetPos(startADPosX, startADPosY, startADPos)
            ' -1 keeps the Do Until test from ending the loop before its first pass; from then on
            ' GetADDataPos holds the paragraph index read before the latest move.
            GetADDataPos = -1
            ' The position of DOCUMENT_COMMAND_AD_TITLE is kept in getADPos*; its paragraph minus
            ' one and its offset start the ModHwp deletion further down.
            CheckHwp.UtilHwp.findText(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            CheckHwp.UtilHwp.GetPos(getADPosX, getADPosY, getADPos)

            '================================================================================
            '시작점부터 부칙제목까지 블락 딜리드해야함
            '================================================================================
            CheckHwp.UtilHwp.MovePos(11)
            ' The point after MovePos(11) from the title ends the block; everything from the
            ' MovePos(2) start up to it is removed from CheckHwp.
            CheckHwp.UtilHwp.GetPos(getADPosXmEnter, getADPosYmEnter, getADPosYEnter)
            CheckHwp.UtilHwp.SelectText(startADPosY, startADPos, getADPosYmEnter, getADPosYEnter)
            CheckHwp.UtilHwp.Delete()


            '================================================================================
            '제목다음부터 해당부칙 내용까지 선택해서..Selection Delete해야함
            '================================================================================

            CheckHwp.UtilHwp.MoveToBegin()
            ' MoveParaEnd, Select and MoveParaBegin mark the first paragraph as a block so
            ' GetTextBlock can read it; if that paragraph is blank after the deletion, its line
            ' break is removed so the text does not start with an empty line.
            CheckHwp.UtilHwp.MoveParaEnd()
            CheckHwp.UtilHwp.HwpRun("Select")
            CheckHwp.UtilHwp.MoveParaBegin()
            Text = ""
            CheckHwp.UtilHwp.GetTextBlock(Text)
            If Text.Trim = "" Then
                CheckHwp.UtilHwp.MoveToBegin()
                CheckHwp.UtilHwp.DeleteCrLf(0, True)
            End If

            ' The selection is dropped before moving, and an empty paragraph is appended at the
            ' end of CheckHwp before the loop walks it.
            CheckHwp.UtilHwp.Cancel()
            CheckHwp.UtilHwp.MoveToEnd()
            CheckHwp.UtilHwp.MoveParaEnd()
            CheckHwp.UtilHwp.InsertEnter(True)
            '================================================================================
            '여기서, ModHwp 문자열 비교해서 동일하면.. 
            '================================================================================

            CheckHwp.UtilHwp.MoveToBegin()


            ' Uses coordinates taken from CheckHwp before CheckHwp's own deletion; ModHwp has not
            ' been edited yet, so they still match its text. The block runs between the paragraph
            ' before the title and the MovePos(3) point.
            ModHwp.UtilHwp.SelectText(getADPosY - 1, getADPos, startADPosYm, startADPosm)
            ModHwp.UtilHwp.Delete()

            ' LeHwp receives CheckHwp's data as trimmed so far; later edits to CheckHwp do not
            ' reach it unless it is reloaded, as happens when the enforcement body turns out empty
            ' after the loop.
            LeHwp.UtilHwp.SetData(CheckHwp.UtilHwp.GetData(False), False)
            '여기까지 변경

            LeHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            ' After the paragraph holding "(시행일)", the selection from the start of the next
            ' paragraph to the MovePos(3) point is deleted, and LeHwp's cursor is left at the end
            ' for the styling calls and inserts made during the loop.
            LeHwp.UtilHwp.MoveParaEnd()
            LeHwp.UtilHwp.MoveNextPara()
            LeHwp.UtilHwp.MoveParaBegin()
            LeHwp.UtilHwp.HwpRun("Select")
            LeHwp.UtilHwp.MovePos(3)
            LeHwp.UtilHwp.Delete()
            LeHwp.UtilHwp.MoveToEnd()

            ' The loop runs until the paragraph index stops changing between passes; the two reads
            ' at the end of the body set both sides of this test.
            Do Until startADPosY = GetADDataPos

                ' StyleContent is the text of the paragraph at CheckHwp's cursor; the branches
                ' below test it, CheckHwp's whole text, or state carried over from earlier passes.
                CheckHwp.UtilHwp.GetTextPara(StyleContent)
                '================================================================================
                '원칙적으로는 해당 부칙 다음 라인서부터 ']/ \['를 찾아서 해당라인이 있으면 여기서 기존부칙 삭제 처리를 한다..sub
                '================================================================================
                If StyleContent.Trim.Contains(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                Else
                    ' Paragraphs containing DOCUMENT_COMMAND_AD_TITLE are passed over. Otherwise
                    ' the paragraph is split at spaces and InStr gives the 1-based position of '('
                    ' in its first word, 0 when that word has none, which sends it to the untitled
                    ' branches.
                    AdList = Split(StyleContent, " ")
                    AdTitle = InStr(AdList(0), "(")
                    If AdTitle > 0 Then
                        ' For "제1조(시행일) 이 …", '(' is at index 3 and ')' at 7, so the length 7 - 2
                        ' = 5 gives "(시행일)"; for a paragraph starting "(시행일) …", '(' is at 0 and
                        ' ')' at 4, so the length 2 gives "(시", which the later "(시" test matches.
                        subContent_Title = StyleContent.Substring(StyleContent.IndexOf("("), StyleContent.IndexOf(")") - 2) '제목부분만..

                        ' A titled paragraph whose first word does not begin with '(' goes on to
                        ' the article-number logic; one whose first word begins with '(' falls to
                        ' the "(시" test.
                        If Left(AdList(0), 1) <> "(" Then
                            ' Keeps the first word up to '(', e.g. "제12조". The statement after it
                            ' takes the digits, so Text holds the whole article number ("12"),
                            ' and the Select Case below works on that number.
                            AdList(0) = Left(AdList(0), AdTitle - 1)

                            '변경사항 없을때
                            Text = Regex.Match(AdList(0), "\d{1,}").Value
                            ' On the write path the branches below are tried in order, and their
                            ' document-wide tests for "개정)", "관계)" and "폐지)" use CheckHwp's whole
                            ' current text, not just this paragraph. The branches that edit
                            ' CheckHwp leave the loop at once.
                            If SetADWrite = True Then

                                ' Branch for the enforcement article while CheckHwp has no "개정)"
                                ' or "관계)" anywhere: the next article number is derived from it
                                ' and a new amendment article carrying hwpContent is inserted as a
                                ' paragraph after it.
                                If subContent_Title.Trim.Contains("시행일)") And Not CheckHwp.UtilHwp.GetText(False).Trim.Contains("개정)") And Not CheckHwp.UtilHwp.GetText(False).Trim.Contains("관계)") Then '<- 시행일)은 첫번째 ad 조항은 해당사항 없음

                                    ' The line break at the MovePos(3) point is deleted and the
                                    ' cursor put at offset 0 of the paragraph it lands in, so the
                                    ' block read next is that whole paragraph.
                                    CheckHwp.UtilHwp.MovePos(3)
                                    CheckHwp.UtilHwp.GetPos(startADPosXmEnter, startADPosYmEnter, startADPosYEnter)

                                    '=========================================================
                                    '엔터까지 없엔다..
                                    '=========================================================
                                    CheckHwp.UtilHwp.DeleteCrLf(0, True)
                                    CheckHwp.UtilHwp.GetPos(startADPosXmEnter, startADPosYmEnter, startADPosYEnter)
                                    CheckHwp.UtilHwp.SetPos(0, startADPosYmEnter, 0)

                                    ' BinBlockReDesc is the text placed in the "다른 …의 개정" title;
                                    ' it comes from UtilContents.LawSubTypeDesc for the law's
                                    ' types.
                                    BinBlockReDesc = UtilContents.LawSubTypeDesc(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    CheckHwp.UtilHwp.MoveParaEnd()
                                    CheckHwp.UtilHwp.HwpRun("Select")
                                    CheckHwp.UtilHwp.MoveParaBegin()
                                    Text = ""
                                    CheckHwp.UtilHwp.GetTextBlock(Text)
                                    ' Takes the digits of the first 제N조 in the paragraph.
                                    ' Match.Result throws when there is no match, which ends in
                                    ' the outer Catch returning CheckHwp's data.
                                    Text = Regex.Match(Text, "제(\d{1,})조").Result("$1")
                                    ' With "제1조(시행일) …" Text is "1" and the title becomes "제2조(다른
                                    ' {BinBlockReDesc}의 개정)"; it is put before hwpContent with one
                                    ' space, and TrimEnd drops that space when hwpContent was
                                    ' empty.
                                    modSubContent = String.Format("제{0}조(다른 {1}의 개정)", CDbl(Text) + 1, BinBlockReDesc)
                                    hwpContent = String.Format("{0} {1}", modSubContent, hwpContent).TrimEnd()

                                    '=========================================================
                                    '엔터 및 입력된 스타일 내용을 ADWrite_hwptext를 첨가한다.
                                    '=========================================================
                                    CheckHwp.UtilHwp.MoveParaEnd()
                                    ' The break at the paragraph end puts the new article in a
                                    ' paragraph of its own after the enforcement article.
                                    CheckHwp.UtilHwp.InsertEnter(True)

                                    CheckHwp.UtilHwp.InsertText(hwpContent) '스타일 조정된 사항을 첨가
                                    Exit Do

                                ElseIf (subContent_Title.Contains("개정)") Or subContent_Title.Contains("改正)")) And Not CheckHwp.UtilHwp.GetText(False).Contains("관계)") Then

                                    '2014.08.06 조문번호가 변경되었을 경우 중간에 개정부가 있는 경우 위치를 잘못 찾는 오류 수정
                                    modSubContent_2 = StyleContent.Substring(StyleContent.IndexOf("("), UtilString.indexOf(StyleContent, ")", "(") - 2)
                                    ' The amendment article keeps its own number Text and title
                                    ' and gets hwpContent as its body; this rebuilt text replaces
                                    ' the article's current span below.
                                    hwpContent = String.Format("{0}{1} {2}", "제" & Text & "조", modSubContent_2, hwpContent)

                                    ' The text after the first occurrence of the rebuilt article
                                    ' in CheckHwp is kept, so the heading search below starts past
                                    ' the article being replaced.
                                    modSubContent = CheckHwp.UtilHwp.GetText(False)
                                    '2014.09.02 개정 이후에 조문번호가 변경되어 수정하는 경우 자신을 포함해서 뒷부분을 삭제하는 오류 수정
                                    modSubContent = modSubContent.Substring(modSubContent.IndexOf(hwpContent) + hwpContent.Length, modSubContent.Length - modSubContent.IndexOf(hwpContent) - hwpContent.Length)
                                    ' The lazy .+? stops at the first ')', so the match is the
                                    ' next "제N조(…)" heading; it is empty when no heading follows.
                                    modSubTitle = Regex.Match(modSubContent, "제\d{1,}조\(.+?\)").Value

                                    ' The start paragraph of the article is recorded before the
                                    ' search moves the cursor.
                                    CheckHwp.UtilHwp.MoveParaBegin()
                                    CheckHwp.UtilHwp.GetPos(startADSubTitlePosX, startADSubTitlePosXm, startADSubTitlePosYm)
                                    CheckHwp.UtilHwp.findText(modSubTitle, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                                    ' With a following heading, the span ends at the end of the
                                    ' paragraph before it; with none, it runs to the end of the
                                    ' document.
                                    If modSubTitle <> "" Then
                                        CheckHwp.UtilHwp.MovePrevPara()
                                        CheckHwp.UtilHwp.MoveParaEnd()
                                        CheckHwp.UtilHwp.GetPos(getADStyleNewPosXmCheck, getADStyleNewPosYmCheck, getADStyleNewPosCheck)
                                    Else '제목이 없는 것이면 이부분은 if문이 실행되면 안되는 것임
                                        CheckHwp.UtilHwp.MoveToEnd()
                                        CheckHwp.UtilHwp.GetPos(getADStyleNewPosXmCheck, getADStyleNewPosYmCheck, getADStyleNewPosCheck)
                                    End If

'################################################################################
'해당 조문이 끝나는 부분의 제목이 있다면 그 앞까지만 선택해야한다..
'################################################################################
                                    CheckHwp.UtilHwp.SelectBlock(startADSubTitlePosXm, getADStyleNewPosYmCheck)

                                    ' SelectBlock got the two middle GetPos values, the article's
                                    ' start paragraph and the end paragraph; deleting that block
                                    ' and inserting hwpContent replaces the whole article, and the
                                    ' loop is left.
                                    CheckHwp.UtilHwp.Delete()
                                    '위에서 포문 돌면서 조문내용 전체 다 선택해서 지우고
                                    '여기서 hwpcontent를 찍어준다..

                                    CheckHwp.UtilHwp.InsertText(hwpContent)
                                    Exit Do
                                ElseIf subContent_Title.Contains("관계)") And Not CheckHwp.UtilHwp.GetText(False).Contains("개정)") Then
                                    BinBlockReDesc = UtilContents.LawSubTypeDesc(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    ' modSubContent becomes "제{Text}조(다른 {BinBlockReDesc}의 개정)"
                                    ' followed by a space and hwpContent.
                                    modSubContent = String.Format("제{0}조(다른 {1}의 개정)",
                                    Text, BinBlockReDesc)
                                    modSubContent = String.Format("{0} {1}", modSubContent, hwpContent)

                                    ' The span between the MovePos(6) and MovePos(7) points is
                                    ' replaced. GetADDataPos is reused as the end paragraph here;
                                    ' the loop is left right after, so its loop value is not read
                                    ' again.
                                    CheckHwp.UtilHwp.MovePos(6)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosX, startADSelectCheckPosY, startADSelectCheckPos)

                                    CheckHwp.UtilHwp.MovePos(7)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                                    CheckHwp.UtilHwp.SelectText(startADSelectCheckPosY, startADSelectCheckPos, GetADDataPos, startADSelectCheckPosYm)

                                    CheckHwp.UtilHwp.Delete()
                                    ' StyleContent with its number raised: for "제3조(… 관계) …" with
                                    ' Text "3", Remove(1, 1) gives "제조(… 관계) …" and Insert(1, "4")
                                    ' gives "제4조(… 관계) …". Index 1 is right after "제", so the
                                    ' number has to start there.
                                    CheckHwp.UtilHwp.InsertText(StyleContent.Remove(1, Text.Length).Insert(1, CStr(CDbl(Text) + 1)))

                                    ' Back at the start paragraph, MovePos(11) and a line break
                                    ' give the place for the amendment article, which is inserted
                                    ' there and handed back through hwpContent.
                                    CheckHwp.UtilHwp.SetPos(0, startADSelectCheckPosY, 0)
                                    CheckHwp.UtilHwp.MovePos(11)
                                    CheckHwp.UtilHwp.InsertText(vbNewLine)
                                    hwpContent = modSubContent.TrimEnd()
                                    CheckHwp.UtilHwp.InsertText(hwpContent)
                                    Exit Do
                                ElseIf (subContent_Title.Contains("개정)") Or subContent_Title.Contains("改正)")) And CheckHwp.UtilHwp.GetText(False).Contains("폐지)") Then
                                    CheckHwp.UtilHwp.MoveParaBegin()
                                    ' The current paragraph index is the start of the span to
                                    ' remove.
                                    CheckHwp.UtilHwp.GetPos(setStyleADSelectCheckPosX, setStyleADSelectCheckPosY, setStyleADSelectCheckPos)

                                    CheckHwp.UtilHwp.MoveToBegin()
                                    CheckHwp.UtilHwp.findText("폐지)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                                    CheckHwp.UtilHwp.GetPos(getADStyleNewPosXDelSubsc, getADStyleNewPosYDelSubsc, getADStyleNewPosXmDelSubsc)
                                    ' When the first "폐지)" from the top lies in a later paragraph,
                                    ' the span runs from the current paragraph to the one before
                                    ' the paragraph where that "폐지)" paragraph ends; otherwise the
                                    ' paragraph holding the "개정)" or "改正)" that the search finds
                                    ' is selected instead.
                                    If getADStyleNewPosYDelSubsc > setStyleADSelectCheckPosY Then
                                        CheckHwp.UtilHwp.MoveToBegin()
                                        CheckHwp.UtilHwp.findText("폐지)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                                        CheckHwp.UtilHwp.MoveParaEnd()

                                        CheckHwp.UtilHwp.GetPos(getADStyleNewPosXmEnter, getADStyleNewPosYmEnter, getADStyleNewPosYEnter)
                                        CheckHwp.UtilHwp.SelectBlock(setStyleADSelectCheckPosY, getADStyleNewPosYmEnter - 1)
                                    Else
                                        If subContent_Title.Contains("개정)") Then
                                            '2014.09.05
                                            '제목 앞에 부분이 추가되어서 이어지는 현황이 있으면...
                                            CheckHwp.UtilHwp.findText("개정)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                                            CheckHwp.UtilHwp.MoveParaEnd()
                                            CheckHwp.UtilHwp.HwpRun("Select")
                                            CheckHwp.UtilHwp.MoveParaBegin()
                                        ElseIf subContent_Title.Contains("改正)") Then
                                            '2014.09.05
                                            '제목 앞에 부분이 추가되어서 이어지는 현황이 있으면...
                                            CheckHwp.UtilHwp.findText("改正)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                                            CheckHwp.UtilHwp.MoveParaEnd()
                                            CheckHwp.UtilHwp.HwpRun("Select")
                                            CheckHwp.UtilHwp.MoveParaBegin()
                                        End If
                                    End If

                                    CheckHwp.UtilHwp.Delete()
                                    ' Unlike the earlier amendment branch, the title here is cut
                                    ' at the plain first ')'; the rebuilt article then replaces
                                    ' the selection and the loop is left.
                                    modSubContent_2 = StyleContent.Substring(StyleContent.IndexOf("("), StyleContent.IndexOf(")") - 2)
                                    hwpContent = String.Format("{0}{1} {2}", "제" & Text & "조", modSubContent_2, hwpContent)
                                    CheckHwp.UtilHwp.InsertText(hwpContent)

                                    Exit Do

                                Else
                                    ' Fallback while CheckHwp has neither "개정)" nor "관계)": it
                                    ' builds the next-numbered amendment article as the
                                    ' enforcement branch does and inserts it after the current
                                    ' paragraph; when the test fails, the loop goes on to the next
                                    ' paragraph.
                                    If CheckHwp.UtilHwp.GetText(False).Trim.Contains("개정)") = False And CheckHwp.UtilHwp.GetText(False).Trim.Contains("관계)") = False Then

                                        CheckHwp.UtilHwp.MovePos(3)
                                        CheckHwp.UtilHwp.GetPos(startADPosXmEnter, startADPosYmEnter, startADPosYEnter)

                                        '=========================================================
                                        '엔터까지 없엔다..
                                        '=========================================================
                                        CheckHwp.UtilHwp.DeleteCrLf(0, True)
                                        CheckHwp.UtilHwp.GetPos(startADPosXmEnter, startADPosYmEnter, startADPosYEnter)
                                        CheckHwp.UtilHwp.SetPos(0, startADPosYmEnter, 0)

                                        BinBlockReDesc = UtilContents.LawSubTypeDesc(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                        CheckHwp.UtilHwp.MoveParaEnd()
                                        CheckHwp.UtilHwp.HwpRun("Select")
                                        CheckHwp.UtilHwp.MoveParaBegin()
                                        Text = ""
                                        CheckHwp.UtilHwp.GetTextBlock(Text)
                                        Text = Regex.Match(Text, "제(\d{1,})조").Result("$1")
                                        ' For a block starting with "제2조" the new title is "제3조(다른
                                        ' {BinBlockReDesc}의 개정)", followed by a space and
                                        ' hwpContent, with trailing spaces trimmed.
                                        modSubContent = String.Format("제{0}조(다른 {1}의 개정)", CDbl(Text) + 1, BinBlockReDesc)
                                        modSubContent = String.Format("{0} {1}", modSubContent, hwpContent)
                                        hwpContent = modSubContent.TrimEnd()

                                        '=========================================================
                                        '엔터 및 입력된 스타일 내용을 ADWrite_hwptext를 첨가한다.
                                        '=========================================================
                                        CheckHwp.UtilHwp.MoveParaEnd()
                                        CheckHwp.UtilHwp.InsertEnter(True)

                                        CheckHwp.UtilHwp.InsertText(hwpContent) '부분개정 console용 조정된 사항을 첨가
                                        Exit Do
                                    End If
                                End If
                            Else
                                'HwpContent 공백 아님
                                If hwpContent <> "" Then
                                    '   변경사항 있을때
                                    '    2014.06.02
                                    '   RevCoreData, DocumentParser, AdDocumentData 활용하여 부칙이 1개인지 2개인지 확인
                                    objLawCoreD = New RevCoreData(CType(Nothing, LawViewMainList))
                                    ' The addendum document parser is run over CheckHwp's data,
                                    ' and the part count of its first addendum document,
                                    ' objLawCoreD.m_ad_docs(0), decides whether hwpContent keeps
                                    ' its article heading.
                                    Dim adDocumentParser As DocumentParser =
                                        objLawCoreD.getDocumentParser(LawWorkDetType.AD, LawViewType.REV_VIEW, True)
                                    adDocumentParser.toObject(CheckHwp.UtilHwp.GetData(False), False, False)
                                    '    1개면
                                    '    hwpContent에 제1조는 있을 수 없으므로
                                    '    ')'까지 제거해주고 다시 붙여줌
                                    '    2014.06.02
                                    If objLawCoreD.m_ad_docs(0).NowLawPartList.Count = 1 Then
                                        ' With only one addendum article, everything up to the
                                        ' first ')' is cut: "제2조(다른 …의 개정) 본문" becomes "본문".
                                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.IndexOf(")") + 1).Trim)
                                    End If

                                    '위치 셋팅 하면서 제거해줘야함

                                    CheckHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                                    ' After the "(시행일)" search, the span between the MovePos(6)
                                    ' and MovePos(7) points is replaced by the trimmed hwpContent,
                                    ' and the loop is left.
                                    CheckHwp.UtilHwp.MovePos(6)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosX, startADSelectCheckPosY, startADSelectCheckPos)
                                    CheckHwp.UtilHwp.MovePos(7)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                                    CheckHwp.UtilHwp.SelectText(startADSelectCheckPosY, startADSelectCheckPos, GetADDataPos, startADSelectCheckPosYm)

                                    CheckHwp.UtilHwp.Delete()

                                    CheckHwp.UtilHwp.InsertText(hwpContent.Trim)
                                    Exit Do
                                    '<- HwpContent 공백 아님
                                Else
                                    '   변경사항 없을때
                                    '   2014.06.02
                                    LeHwp.UtilHwp.MoveParaEnd()
                                    ' LeHwp's cursor is moved on one paragraph before any styling
                                    ' call of this pass writes to it.
                                    LeHwp.UtilHwp.MoveNextPara()

                                    ' The arrow and the two literal character-reference strings
                                    ' are removed from StyleContent before it is compared with the
                                    ' list entries and passed to styling.
                                    StyleContent = StyleContent.Replace("⟶", "").Replace("&#10230;",
                                    "").Replace("&#8066;", "")
                                    ' Text is the article number from above. Article 1 is never
                                    ' compared here. Articles 2 to 8 are compared with
                                    ' ListDoment(n - 2), e.g. article 3 with entry 1; any other
                                    ' number is always restyled.
                                    ' AdStyleContent_Nodif_text = True records that at least one
                                    ' paragraph differs, which later decides between renumbering
                                    ' and rebuilding the enforcement article.
                                    Select Case Text
                                        Case "1"
                                        Case "2", "3", "4", "5", "6", "7"
                                            If StyleContent.Trim <> ListDoment.Item(CDbl(Text) - 2).Trim Then
                                                styling(LeHwp, StyleContent, SetADWrite, True)
                                                AdStyleContent_Nodif_text = True
                                            Else
                                                If Text = "7" Then
                                                    ' When article 7 equals ListDoment(5), the "폐지)"
                                                    ' comparison later starts at ListDoment(6), and the
                                                    ' first differing paragraph there is preceded by
                                                    ' ListDoment(5) in LeHwp.
                                                    setAdStyleContentDbCnt = 6
                                                End If
                                            End If
                                        ' Article 8 is compared with ListDoment(6) but, unlike
                                        ' article 7, does not move setAdStyleContentDbCnt when
                                        ' equal.
                                        Case "8"
                                            If ListDoment.Item(CDbl(Text) - 2).Trim <> StyleContent.Trim Then
                                                styling(LeHwp, StyleContent, SetADWrite, True)
                                                AdStyleContent_Nodif_text = True
                                            End If
                                        Case Else
                                            styling(LeHwp, StyleContent, SetADWrite, True)
                                            AdStyleContent_Nodif_text = True
                                    End Select

                                End If
                            End If
                        ElseIf subContent_Title = "(시" Then

                            ' A paragraph that starts with "(시행일)" and no article number: the
                            ' paragraph found by searching "(시행일)" from the top is selected,
                            ' "(시행일)" is removed, so "(시행일) 이 법은 …" becomes "이 법은 …", and the
                            ' result is inserted while the paragraph is selected; the loop
                            ' continues.
                            CheckHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                            CheckHwp.UtilHwp.MoveParaEnd()
                            CheckHwp.UtilHwp.HwpRun("Select")
                            CheckHwp.UtilHwp.MoveParaBegin()

                            Text = ""
                            CheckHwp.UtilHwp.GetTextBlock(Text)
                            Text = Text.Replace("(시행일)", "").Trim
                            CheckHwp.UtilHwp.InsertText(Text)
                            CheckHwp.UtilHwp.Cancel()
                        End If

                    ElseIf StyleContent <> vbLf + "  " And StyleContent <> vbLf And StyleContent <> vbNewLine And StyleContent <> "  " + vbNewLine Then
                        ' Is Nothing is true only for a null reference, unlike the = Nothing test
                        ' after the loop, which also matches an empty string. Here, on the compare
                        ' path with hwpContent set, the enforcement text is replaced by hwpContent
                        ' without its heading.
                        If SetADWrite = False And ModHwp.UtilHwp.GetText(False) Is Nothing And hwpContent <> "" Then
                            If hwpContent <> "" Then

                                '2014.06.02
                                '부칙 내용의 첫번재 부칙(제1조)에서 시행일만 쓴 뒤 나머지 부분을 제거(내부개정 부칙1건 완료된 것 제거)하면
                                '다른 부칙1건에 대한 내부개정을 하지 않는 문제점 수정
                                Dim hwpContent_temp As String =
                                hwpContent.Substring(hwpContent.IndexOf(")") + 2, hwpContent.Trim.Length - hwpContent.IndexOf(")") - 2)

                                '2014.06.02
                                '제1조(시행일) 이 법은 2012년 2월 1일부터 시행한다.가 아니라
                                '제2조 부터 다른 개정 or 제1조 부터 다른 개정이 시작되면
                                '재부여해야 한다.
                                hwpContent = String.Format("{0}", hwpContent_temp)

                                ' IndexOf(")") + 2 skips the ')' and the space after it: "제2조(다른
                                ' …의 개정) 본문" leaves "본문". That text then replaces the span between
                                ' the MovePos(6) and MovePos(7) points, and the loop is left.
                                CheckHwp.UtilHwp.MovePos(6)
                                CheckHwp.UtilHwp.GetPos(startADSelectCheckPosX, startADSelectCheckPosY, startADSelectCheckPos)
                                CheckHwp.UtilHwp.MovePos(7)
                                CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                                CheckHwp.UtilHwp.SelectText(startADSelectCheckPosY, startADSelectCheckPos, GetADDataPos, startADSelectCheckPosYm)
                                CheckHwp.UtilHwp.Delete()

                                CheckHwp.UtilHwp.InsertText(hwpContent)
                                Exit Do
                            Else
                                LeHwp.UtilHwp.InsertEnter(True)
                                LeHwp.UtilHwp.InsertText(StyleContent)
                                Exit Do
                            End If
                        Else
                            ' Same situation with ModHwp holding text. With no "(시행일)" anywhere,
                            ' the heading is cut from hwpContent and the span is measured from the
                            ' "시행한다" search; with "(시행일)" present, the full hwpContent replaces
                            ' the span after it. Both cases leave the loop.
                            If SetADWrite = False And ModHwp.UtilHwp.GetText(False) Is Nothing = False And hwpContent <> "" Then
                                If CheckHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = False Then
                                    ' The cut is the same as in the branch above: everything
                                    ' through ") " goes, so only the body of the amendment article
                                    ' is inserted.
                                    hwpContent = hwpContent.Substring(hwpContent.IndexOf(")") + 2, hwpContent.Trim.Length - hwpContent.IndexOf(")") - 2)

                                    '2014.02.19
                                    '새로운 부칙이 추가된 경우 제2조(시행일)부터 새로 부여되어 중간에 부칙이 첨가되면
                                    '부칙을 모두 수정해야 하는 문제점 수정
                                    CheckHwp.UtilHwp.findText("시행한다", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                                    CheckHwp.UtilHwp.MovePos(6)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosX, startADSelectCheckPosY, startADSelectCheckPos)
                                    CheckHwp.UtilHwp.MovePos(7)
                                    CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                                    CheckHwp.UtilHwp.SelectText(startADSelectCheckPosY, startADSelectCheckPos, GetADDataPos, startADSelectCheckPosYm)
                                    CheckHwp.UtilHwp.Delete()

                                    CheckHwp.UtilHwp.InsertText(hwpContent)
                                Else
                                    If CheckHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = True Then
                                        CheckHwp.UtilHwp.MovePos(6)
                                        CheckHwp.UtilHwp.GetPos(startADSelectCheckPosX, startADSelectCheckPosY, startADSelectCheckPos)
                                        CheckHwp.UtilHwp.MovePos(7)
                                        CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                                        CheckHwp.UtilHwp.SelectText(startADSelectCheckPosY, startADSelectCheckPos, GetADDataPos, startADSelectCheckPosYm)
                                        CheckHwp.UtilHwp.Delete()

                                        CheckHwp.UtilHwp.InsertText(hwpContent)
                                    End If
                                End If
                                Exit Do
                            End If

                            ' Reached only when SetADWrite is True or hwpContent is empty. A
                            ' "시행한다." sentence on the write path is taken as a bare enforcement
                            ' article: the paragraph becomes "제1조(시행일) " plus the sentence and,
                            ' with no break between them, "제2조(다른 {AdJoTransPostPosition}의 개정) ";
                            ' hwpContent becomes that second heading, trimmed.
                            If StyleContent.Contains("시행한다.") And SetADWrite = True Then '부칙이 전부 등록되어 있으나 부칙 개정에 의해 부칙이 추가되어야 하는 경우 부칙중 첫번째 스타일 내용이고 시행한다로 되어 있으면 부칙이 빠진 것으로 간주한다.
                                '   변경사항 없을때
                                '   2014.06.02
                                AdJoTransPostPosition = UtilContents.getLawTypeAbbrDesc_2(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                AdstrPos = String.Format("제1조(시행일) {0}", StyleContent)
                                AdendPos = String.Format("제2조(다른 {0}의 개정) ", AdJoTransPostPosition)

                                CheckHwp.UtilHwp.MoveParaBegin()
                                CheckHwp.UtilHwp.HwpRun("Select")
                                CheckHwp.UtilHwp.MoveParaEnd()
                                CheckHwp.UtilHwp.Delete()

                                CheckHwp.UtilHwp.InsertText(AdstrPos)
                                CheckHwp.UtilHwp.InsertText(AdendPos)

                                hwpContent = AdendPos.Trim

                                Exit Do

                            ElseIf LeHwp.UtilHwp.GetText(False).Contains("개정)") = True And subContent_Title.Contains("개정)") = True Then

                                ' subContent_Title is the title of the latest titled paragraph, so
                                ' an untitled paragraph following an amendment article is restyled
                                ' into LeHwp once LeHwp already holds an amendment title.
                                styling(LeHwp, StyleContent, SetADWrite, False)
                            Else
                                ' Each pattern escapes ')' for a regular expression;
                                ' UtilString.isMatches tests subContent_Title, the latest title
                                ' seen, against them.
                                Dim AdStyleTitles As String() = {"시행일\)", "적용례\)", "특례\)", "경과조치\)", "유효기간\)", "개정\)", "관계\)"}
                                If UtilString.isMatches(subContent_Title, AdStyleTitles) Then

                                    styling(LeHwp, StyleContent, SetADWrite, False) '<-시행일, 적용례, 특례, 경과조치, 유효기간, 개정, 관계의 폐지
                                End If
                            End If

                            ' From here only the write path goes on, adding enforcement and
                            ' amendment articles when the addendum paragraph has no index type.
                            If SetADWrite = True Then '※제목이 없어야 타법률 개정에 의한 부칙내용이 추가된 것이다.

                                If modSubContent_2.Trim <> "" Then

                                    '2014.08.06 조문번호가 변경되었을 경우 중간에 개정부가 있는 경우 위치를 잘못 찾는 오류 수정
                                    Exit Do
                                Else
                                    ' The rebuild below runs only when getIndexFirstType returns
                                    ' LawPartType.NULL for the paragraph and the loop is still at
                                    ' paragraph index 2.
                                    Dim indexAdFirstType As LawPartType =
                                            IndexParser.getIndexFirstType(StyleContent)
                                    Dim AdjoTrans_Ad As String = ""
                                    Dim JoTransPostAdJoTrans As String
                                    ' The abbreviation, with what getPostPosition returns for it
                                    ' appended, fills the enforcement sentence, while
                                    ' getLawTypeAbbrDesc_2 fills the amendment title.
                                    JoTransPostAdJoTrans = getLawTypeAbbrDesc(LawViewMainLawDataList.LawTopType,
                                    LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    JoTransPostAdJoTrans = JoTransPostAdJoTrans &
                                    getPostPosition(JoTransPostAdJoTrans, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR,
                                    2, False)

                                    AdJoTransPostPosition = getLawTypeAbbrDesc_2(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    AdstrPos = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", JoTransPostAdJoTrans)
                                    AdendPos = String.Format("제2조(다른 {0}의 개정)", AdJoTransPostPosition)

                                    '2014.08.06 조문번호가 변경되어도 시행일조에서 확인하므로 기존에 있는 것으로 바르게 반환
                                    If indexAdFirstType = LawPartType.NULL And startADPosY = 2 Then
                                        '2014.06.02
                                        '부칙 조문이 첫번째 조문에 없을 경우,
                                        '대상법령의 부칙에 타법개정에 대한 계속내용이 없다면
                                        '엔터 두번 후 제1조(시행일) 이~부터 시행한다.추가
                                        '제2조(다른 법률의 개정) 첨가
                                        If AnotherJoChk(CheckHwp.UtilHwp.GetText(False), AdjoTrans_Ad) Then
                                            ' AdjoTrans_Ad starts empty and is passed to
                                            ' AnotherJoChk; when the check is True, everything
                                            ' from this paragraph to the end of the document is
                                            ' replaced by the two articles, each in its own
                                            ' paragraph.
                                            CheckHwp.UtilHwp.MoveParaBegin()
                                            CheckHwp.UtilHwp.HwpRun("Select")
                                            CheckHwp.UtilHwp.MoveToEnd()
                                            CheckHwp.UtilHwp.Delete()

                                            CheckHwp.UtilHwp.Cancel()
                                            CheckHwp.UtilHwp.InsertText(AdstrPos)
                                            CheckHwp.UtilHwp.InsertEnter(True)

                                            CheckHwp.UtilHwp.InsertText(AdendPos)
                                            hwpContent = AdendPos.Trim
                                            Exit Do
                                        Else
                                            ' Otherwise both articles are inserted at the cursor,
                                            ' and then the block from the paragraph holding them
                                            ' to the paragraph where AdjoTrans_Ad is found is
                                            ' deleted.
                                            CheckHwp.UtilHwp.InsertText(AdstrPos)
                                            CheckHwp.UtilHwp.InsertEnter(True)
                                            CheckHwp.UtilHwp.InsertText(AdendPos)

                                            '조문 전체 선택해서 지우고
                                            CheckHwp.UtilHwp.MoveParaEnd()
                                            CheckHwp.UtilHwp.GetPos(getADSubTitleNewPosXCheck, getADSubTitleNewPosYCheck, getADNewContentPosYCheck)

                                            CheckHwp.UtilHwp.findText(AdjoTrans_Ad, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                                            CheckHwp.UtilHwp.GetPos(getADSubTitleNewPosXmCheck, getADSubTitleNewPosYmCheck, getADNewContentPosYmCheck)

                                            CheckHwp.UtilHwp.SelectBlock(getADSubTitleNewPosYCheck, getADSubTitleNewPosYmCheck)

                                            CheckHwp.UtilHwp.Delete()
                                            ' In both cases hwpContent hands back the amendment
                                            ' heading without a body, and the loop is left.
                                            hwpContent = AdendPos.Trim
                                            Exit Do
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    Else


                        ' A blank paragraph at index 2. On the write path it receives the
                        ' enforcement sentence, then a new paragraph with "제2조(다른 {desc}의 개정) "
                        ' plus hwpContent; on the compare path, while the cursor is still at
                        ' paragraph 2, a bare enforcement sentence is added after the first
                        ' paragraph.
                        If startADPosY = 2 And StyleContent.Trim = "" Then

                            If SetADWrite = True Then
                                Dim AdstrPos2 As String = ""
                                Dim JoTransPostAdJoTrans As String

                                JoTransPostAdJoTrans = getLawTypeAbbrDesc(LawViewMainLawDataList.LawTopType,
                                LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                JoTransPostAdJoTrans = JoTransPostAdJoTrans &
                                getPostPosition(JoTransPostAdJoTrans, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR,
                                2, False)

                                AdstrPos2 = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", JoTransPostAdJoTrans)

                                AdJoTransPostPosition = UtilContents.LawSubTypeDesc(LawViewMainLawDataList.LawTopType, LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                ' The amendment number is fixed at 2 because the enforcement
                                ' article inserted with it is 제1조.
                                AdJoTransPostPosition = String.Format("제{0}조(다른 {1}의 개정)", 2, AdJoTransPostPosition)

                                AdJoTransPostPosition = String.Format("{0} {1}", AdJoTransPostPosition, hwpContent)
                                hwpContent = AdJoTransPostPosition.TrimEnd()

                                CheckHwp.UtilHwp.InsertText(AdstrPos2)


                                CheckHwp.UtilHwp.MoveParaEnd()
                                CheckHwp.UtilHwp.InsertEnter(True)
                                CheckHwp.UtilHwp.InsertText(hwpContent)
                                Exit Do
                            Else
                                ' GetPos is read again before the test, so the inserts happen only
                                ' while the cursor's paragraph index is 2: two breaks after the
                                ' first paragraph, then the sentence with the law abbreviation.
                                CheckHwp.UtilHwp.GetPos(ADAdJoTransPostPosPrePos, ADAdJoTransPostPosPreAfterPos, ADAdJoTransPostPosPreAfterPosX)

                                If ADAdJoTransPostPosPreAfterPos = 2 Then
                                    Dim AdJoTrans_s As String

                                    AdJoTrans_s = getLawTypeAbbrDesc(LawViewMainLawDataList.LawTopType,
                                    LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    AdJoTrans_s = AdJoTrans_s &
                                    getPostPosition(AdJoTrans_s, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR,
                                    2, False)

                                    AdstrPos =
                                        String.Format("이 {0} 공포한 날부터 시행한다.", AdJoTrans_s)

                                    CheckHwp.UtilHwp.MoveToBegin()
                                    CheckHwp.UtilHwp.MoveParaEnd()

                                    CheckHwp.UtilHwp.InsertEnter(True)
                                    CheckHwp.UtilHwp.InsertEnter(True)

                                    CheckHwp.UtilHwp.InsertText(AdstrPos)
                                    Exit Do
                                End If
                            End If
                        ElseIf subContent_Title IsNot Nothing AndAlso
                        subContent_Title.Contains("폐지)") Then

                            ' Paragraphs after a "폐지)" title are compared with
                            ' ListDoment(setAdStyleContentDbCnt); an index past the end of the
                            ' list throws and ends in the outer Catch.
                            If (StyleContent.Trim <> ListDoment.Item(setAdStyleContentDbCnt).Trim) Then

                                ' With the counter at 6 (article 7 matched), ListDoment(5) is
                                ' written to LeHwp first, then a break and the differing
                                ' paragraph.
                                If setAdStyleContentDbCnt = 6 Then
                                    LeHwp.UtilHwp.InsertText(ListDoment.Item(setAdStyleContentDbCnt - 1))
                                    LeHwp.UtilHwp.InsertEnter(True)
                                    LeHwp.UtilHwp.InsertText(StyleContent)
                                Else
                                    LeHwp.UtilHwp.InsertText(StyleContent)
                                End If


                                AdStyleContent_Nodif_text = True
                                ' The counter moves only on a difference, so after an equal
                                ' paragraph the next one is compared with the same entry.
                                setAdStyleContentDbCnt += 1
                            End If
                        End If
                    End If
                End If
                '══════════════════════════════════════════
                '처리 뒷부분
                '══════════════════════════════════════════
                CheckHwp.UtilHwp.MovePos(10)
                ' The value written into GetADDataPos here is replaced on the next line; the loop
                ' keeps the paragraph index before the move in GetADDataPos and the one after it
                ' in startADPosY. Moving from paragraph 5 to 6 leaves 5 and 6, so the loop goes
                ' on; at the last paragraph, 9 and 9 end it.
                CheckHwp.UtilHwp.GetPos(startADSelectCheckPosXm, GetADDataPos, startADSelectCheckPosYm)

                GetADDataPos = startADPosY
                CheckHwp.UtilHwp.GetPos(startADPosX, startADPosY, startADPos)
            Loop

            ' In Visual Basic, String = Nothing is also true for an empty string, so this branch
            ' runs when ModHwp has no text left; the result then comes from CheckHwp or LeHwp
            ' alone, without setReturnHwpData.
            If ModHwp.UtilHwp.GetText(False) = Nothing Then
                objLawCoreD = New RevCoreData(CType(Nothing, LawViewMainList))
                Dim adDocumentParser As DocumentParser =
                    objLawCoreD.getDocumentParser(LawWorkDetType.AD, LawViewType.REV_VIEW, True)
                adDocumentParser.toObject(CheckHwp.UtilHwp.GetData(False), False, False)

                If hwpContent <> "" Then
                    ' With one or two addendum parts, everything through the last ')' of
                    ' hwpContent is dropped, so "제2조(다른 …의 개정) 본문" becomes "본문", and the result is
                    ' passed to setSoloExtdt with CheckHwp; other counts skip setSoloExtdt.
                    If objLawCoreD.m_ad_docs(0).NowLawPartList.Count = 2 Then
                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.LastIndexOf(")") + 1).Trim)
                        setSoloExtdt(CheckHwp, hwpContent)
                    ElseIf objLawCoreD.m_ad_docs(0).NowLawPartList.Count = 1 Then
                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.LastIndexOf(")") + 1).Trim)
                        setSoloExtdt(CheckHwp, hwpContent)
                    End If

                    ' GetData runs before the Finally block disposes the editors, so the returned
                    ' data is taken first.
                    Return CheckHwp.UtilHwp.GetData(False)
                Else
                    ' When LeHwp holds an amendment title, Ad_Numberling is run on LeHwp and its
                    ' data is returned.
                    If LeHwp.UtilHwp.GetText(False).Contains("개정)") = True Or
                    LeHwp.UtilHwp.GetText(False).Contains("改正)") = True Then
                        '   변경사항 있을때
                        Ad_Numberling(LeHwp, LawViewMainLawDataList)

                        Return LeHwp.UtilHwp.GetData(False)

                    Else
                        Dim AdSubV As String = ""

                        ' With no paragraph restyled, LeHwp's enforcement paragraph is rebuilt:
                        ' the first paragraph containing "시행일" is read and deleted, and only the
                        ' text after its first ')' is kept, so "제1조(시행일) …시행한다." gives "…시행한다.".
                        If AdStyleContent_Nodif_text = False Then
                            LeHwp.UtilHwp.findText("시행일",
                            UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                            LeHwp.UtilHwp.MoveParaBegin()
                            LeHwp.UtilHwp.HwpRun("Select")
                            LeHwp.UtilHwp.MoveParaEnd()
                            LeHwp.UtilHwp.GetTextBlock(AdSubV)
                            LeHwp.UtilHwp.Delete()
                            AdSubV = AdSubV.Substring(AdSubV.IndexOf(")") + 1, AdSubV.Length - AdSubV.IndexOf(")") - 1).Trim

                            If AdSubV <> "" Then
                                ' A body that lacks "시행한다." is replaced by the generated sentence
                                ' with the law abbreviation, and the result goes to styling.
                                If AdSubV.Contains("시행한다.") = False Then

                                    Dim AdJoTrans_m As String
                                    AdJoTrans_m = getLawTypeAbbrDesc(LawViewMainLawDataList.LawTopType,
                                    LawViewMainLawDataList.LawType, LawViewMainLawDataList.LawLawTypeEtcName)

                                    AdJoTrans_m = AdJoTrans_m &
                                    getPostPosition(AdJoTrans_m, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR,
                                    2, False)

                                    AdSubV =
                                        String.Format("이 {0} 공포한 날부터 시행한다.", AdJoTrans_m)
                                End If

                                styling(LeHwp, AdSubV, SetADWrite, False)

                                Return LeHwp.UtilHwp.GetData(False)
                            Else
                                If AdSubV = "" Then

                                    ' An empty enforcement body makes LeHwp a fresh copy of
                                    ' CheckHwp's current data, which is then returned.
                                    LeHwp.UtilHwp.SetData(CheckHwp.UtilHwp.GetData(False), False)

                                    Return LeHwp.UtilHwp.GetData(False)
                                End If
                                Return LeHwp.UtilHwp.GetData(False)
                            End If
                        Else
                            '   변경사항 있을때
                            Ad_Numberling(LeHwp, LawViewMainLawDataList)

                            ' With at least one restyled paragraph, LeHwp is renumbered by
                            ' Ad_Numberling and returned.
                            Return LeHwp.UtilHwp.GetData(False)
                        End If
                    End If
                End If
            Else
                '제[\d]{1,}조[\s]*\(시행일\)의 내용을 복사한다..

                '(시행일)의 경우

                Dim L3ADContent As String = ""
                ' Identical text means no paragraph was changed; "제1조(시행일)" is stripped so the
                ' enforcement paragraph keeps only its body. The result is merged with ModHwp as
                ' in the other paths.
                If LeHwp.UtilHwp.GetText(False) = CheckHwp.UtilHwp.GetText(False) Then
                    '2014.06.02
                    '셋팅하면서 개정 추가 부칙 1회 삽입문제로
                    '저장 전 체크 때문에 추가
                    If LeHwp.UtilHwp.GetText(False).Contains("제1조(시행일)") Then

                        ' The first "제1조(시행일)" paragraph is selected, read and deleted, and the
                        ' part after its first ')' is inserted in its place.
                        LeHwp.UtilHwp.findText("제1조(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                        LeHwp.UtilHwp.MoveParaEnd()
                        LeHwp.UtilHwp.HwpRun("Select")

                        LeHwp.UtilHwp.MoveParaBegin()

                        LeHwp.UtilHwp.GetTextBlock(L3ADContent)

                        LeHwp.UtilHwp.Delete()

                        ' "제1조(시행일) 이 법은 …" leaves "이 법은 …"; the ')' at the end of the heading is
                        ' the first one in the paragraph.
                        L3ADContent = L3ADContent.Substring(L3ADContent.IndexOf(")") + 1, L3ADContent.Length - L3ADContent.IndexOf(")") - 1).Trim

                        LeHwp.UtilHwp.InsertText(L3ADContent)

                    End If
                    ' setReturnHwpData combines ModHwp with LeHwp for the result.
                    Return setReturnHwpData(ModHwp, LeHwp)
                Else
                    'AdTrans는 복사되어서는 안됨
                    '2014.06.02
                    '부칙번호가 개정되는 것... 직접개정, Ad_Numberling(Ad_Numberling(ModHwpm hwpContent)Total)
                    '첨가, 첨가 및 시행, 폐지의 경우 직접개정된 부칙content는 hwpContent에서 반환되어야 한다.
                    If AdStyleContent_Nodif_text = False And SetADWrite = False And hwpContent <> "" Then
                        ' On the compare path, CheckHwp is renumbered and merged only when no
                        ' paragraph was restyled and hwpContent is set; the other two compare-path
                        ' cases both renumber and merge LeHwp.
                        Ad_Numberling(CheckHwp, LawViewMainLawDataList)
                        Return setReturnHwpData(ModHwp, CheckHwp)
                    ElseIf AdStyleContent_Nodif_text = False And SetADWrite = False Then
                        Ad_Numberling(LeHwp, LawViewMainLawDataList)
                        Return setReturnHwpData(ModHwp, LeHwp)
                    ElseIf AdStyleContent_Nodif_text = True And SetADWrite = False Then
                        Ad_Numberling(LeHwp, LawViewMainLawDataList)
                        Return setReturnHwpData(ModHwp, LeHwp)
                    Else
                        ' The write path returns ModHwp itself: DeleteCrLf(0, False) removes its
                        ' line break at the cursor, and CheckHwp's data is inserted through
                        ' InsertData, with no renumbering.
                        ModHwp.UtilHwp.DeleteCrLf(0, False)
                        ModHwp.UtilHwp.InsertData(CheckHwp.UtilHwp.GetData(False))

                        Return ModHwp.UtilHwp.GetData(False)
                    End If
                End If
            End If

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Any other exception, such as Match.Result on a failed match or a ListDoment index
            ' past its end, returns CheckHwp's data as edited so far; a ThreadInterruptedException
            ' has no Return, so the function gives Nothing.
            Return CheckHwp.UtilHwp.GetData(False)
        Finally
            ' The three editors are disposed on every exit from the Try, after the return value
            ' has been read.
            CheckHwp.Dispose()
            ModHwp.Dispose()
            LeHwp.Dispose()
        End Try
    End Function


End Class
