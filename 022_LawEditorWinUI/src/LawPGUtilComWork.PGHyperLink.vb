' Adds, refreshes and removes hyperlinks in the promulgation text of a law document, and refreshes
' its amendment history. RevCommandStep parses the main, promulgation and history HWP data into a
' RevCoreData when none is supplied, appends the history, then calls setPGHyperLink.
' setPGHyperLink reparses the promulgation text, fills the linkage table if it is empty, and walks
' every article's linkage rows to place links through addPGHyperLink; newly created supplementary
' provisions get the same treatment. removePGHyperLinkPara deletes links and linkage rows for the
' article under the cursor, addPGHyperLinkPopup opens the manual link dialog, and getLawLinkType
' resolves a link target's type and name from the table or a web lookup.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Imports System.Web



#Region " LawPGUtilComWork Partial : RevCommandStep, SetPgHypperLink "

Partial Public Class LawPGUtilComWork

    ''' <summary>
    ''' <para>작성일자 : 2011-05-24</para>
    ''' <para>입법관련 유틸 메쏘드 모음 </para>
    ''' <para>개정이력을 추가한다. ADD Method </para>
    ''' <para>Pg Step 작업 
    ''' <para>LawEditorMainTab 탭에서 작업을 진행한다. - Step1 정보 생성, 데이터로드, </para></para>
    ''' </summary>
    ''' <remarks></remarks>
    ''' <param name="LawEditorMainTab"></param>
    ''' <param name="revCoreData"></param>
    ''' <history>
    ''' </history>
    Public Sub RevCommandStep(ByVal LawEditorMainTab As uWorkspaceMainTab, ByVal revCoreData As RevCoreData)

        '만약에 정보가 없다면 추출하도록 한다.
        If revCoreData Is Nothing Then
            ' A missing RevCoreData is rebuilt from the tab's workspace data so that the later
            ' steps always have parsed main, promulgation and history content to work from.
            revCoreData = New RevCoreData(LawEditorMainTab.workspaceDataList)
            ' Registers the lawName main list in the new RevCoreData before any parser is
            ' requested from it.
            LawEditor.Util.Analyzer.AnalyzerData.SetLawRootMainList(revCoreData, _
                                                                    LawEditorMainTab.workspaceDataList.LawViewMainLawDataList, _
                                                                    LawViewType.lawName, LawWorkDetType.Promlgation)

            ''본문데이터를 추출하기 위해 적용 모드를 설정한다.
            revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.lawTitle
            ' The parser is bound to the Main part while the data type is lawTitle, so the order
            ' of setting the mode and then requesting the parser matters.
            Dim documentParse As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.Main, _
                                                                                LawViewType.lawName, True)

            ' Each part's HWP data is read from the same lawName entry under the empty key,
            ' changing only the LawWorkDetType.
            Dim lawv As LawViewHwpData = LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.lawName).GetLawData("") _
                                                                .LawViewHwpData(LawWorkDetType.Main)
            ' Fills revCoreData with the main text; the promulgation and history parses below add
            ' to the same object.
            documentParse.toObject(lawv.HwpData)


            '부칙데이터를 추출하기 위해 적용 모드를 설정한다.
            Dim documentParse1 As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.Promlgation, _
                                                                   LawViewType.lawName, True)

            ' Reuses lawv for the promulgation part, which is parsed with the same lawTitle mode
            ' as the main text.
            lawv = LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.lawName).GetLawData("") _
                                                                  .LawViewHwpData(LawWorkDetType.Promlgation)
            ' Loads the promulgation text into revCoreData.
            documentParse1.toObject(lawv.HwpData)


            ''개정이력 : 공포본문이 없는 경우 개정이력과 본문을 확인한다.
            revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.modifyContent
            ' The history parser is requested only after the mode is switched to modifyContent.
            Dim documentParse2 As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.History, _
                                       LawViewType.lawName, True)
            ' Reads the history HWP data, which is parsed with the extra True flag, unlike the two
            ' parses above.
            lawv = LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.lawName).GetLawData("") _
                                                                .LawViewHwpData(LawWorkDetType.History)
            ' The history parse is the last step of the rebuild, so every later step sees all
            ' three parsed parts.
            documentParse2.toObject(lawv.HwpData, , True)
        End If


        ''==============================================================================<BR/>
        ''== 3. 개정이력을 추가한다. ADD Method
        ''==============================================================================<BR/>

        LoadingHelper.NowLoading("개정이력 갱신", "개정이력 정보를 처리중입니다.")

        '개정이력 정보를 추가한다. ADD Method
        appendRevHistoryToIndex(revCoreData.workspaceDataList, LawEditorMainTab.LawEditorMain.LawViewMainLawData, revCoreData)

        ''하이퍼링크 처리한다.
        LoadingHelper.LoadingMessage("", "하이퍼링크 처리중입니다.")

        ' Links are rebuilt only after the history has been appended, and before the editor is
        ' refreshed, so that the refreshed editor shows both changes.
        setPGHyperLink(LawEditorMainTab.LawEditorMain.LawViewMainLawData)

        ''화면 에디터 각 Step 다시 로드
        'Step1로 정보를 보낸다. - TREE --> 에디터 데이터 생성
        LawEditorMainTab.SetEditorDataAllReflesh()

        ' Fills the progress bar before the loading dialog that NowLoading opened is closed.
        LoadingHelper.ProgressBarPerformStep(100)
        LoadingHelper.LoadingClose()

    End Sub

#Region "hyperlink"
    ''' <summary>
    ''' <para>서비스용 공포본문의 hyperlink 생성(연결법령, 연결조문)</para>
    ''' </summary>
    ''' <param name="LawViewData"></param>
    ''' <remarks></remarks>
    Public Sub setPGHyperLink(ByVal LawViewData As LawViewMainLawData _
                                        , Optional ByVal cleanHyperlink As Boolean = True)
        ' The promulgation text of the lawName entry is the document that gets links; it is
        ' written back to the same place near the end of this method.
        Dim sPromulgation As String = LawViewData.LawViewLawSubUtil(LawViewType.lawName).GetLawData("") _
                        .LawViewHwpData(LawWorkDetType.Promlgation).HwpData
        ' A separate, off-screen HWP control does the editing, so the visible editor is untouched
        ' until the data is written back; Finally disposes it.
        Dim HwpCtrl As New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        ' The linkage table rows drive every link placed below, and this method may add rows to
        ' the table in place.
        Dim dt As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawLinkageTable)

        Try
            ' Loads the promulgation text into the working control before any links are removed or
            ' added.
            HwpCtrl.UtilHwp.SetData(sPromulgation)
            ' By default every existing hyperlink is removed first, so links are rebuilt from
            ' scratch rather than stacked on old ones.
            If cleanHyperlink Then
                HwpCtrl.UtilHwp.removeAllHyperlink()
            End If

            ' A fresh, empty view list and RevCoreData keep this parse apart from the workspace's
            ' own parsed data.
            Dim oLawViewData As New LawViewMainList
            Dim oRevCoreData As New RevCoreData(oLawViewData)

            ' The dialog object is not shown; it is created only so that its LinkageTableAdd can
            ' append rows to dt.
            Dim promulgationInfo As New frmPromulgationInfo(oLawViewData, LawViewData, oRevCoreData, Nothing, -1)

            'HWP->COREDATA->VIEWDATA
            Dim documentParse As DocumentParser = oRevCoreData.getDocumentParser(LawWorkDetType.Promlgation, _
                                                LawViewType.lawName, True)
            ' Parses the cleaned text, so the positions stored in each LawPart refer to the text
            ' the links are added to.
            documentParse.toObject(HwpCtrl.UtilHwp.GetData(), , True)

            ' The table is filled only when it is empty, so rows that already exist are used as
            ' they are and never doubled.
            If dt.Rows.Count = 0 Then
                '공포본문에서 참조내욛을 일단 수집해 둔다.
                Dim binder As New ReferenceContentsChecker(oLawViewData.LawViewMainLawDataList, LawViewType.lawName)
                ' Receives every reference found in the parsed promulgation text.
                Dim rqOriList As New List(Of IndexReferData)

                '연계테이블에 상수처리 해 둔다. - 영속연계테이블을 확인하는 루틴을 추가해두었다.
                'CR-449로 인하여 영속연결테이블 참조 취소 처리 - 2012.01.15
                '새롭게 만든다.


                binder.getReferContentsList(rqOriList, oRevCoreData, LawViewData)

                ' Adds one linkage row per collected reference and advances the progress bar once
                ' per reference.
                For Each idata As IndexReferData In rqOriList
                    Dim requestIndex As String = idata.request_index
                    Dim contents As String = idata.contents
                    Dim curLawName As String = idata.law_name_ori
                    ' An empty original law name means the reference points inside this law, so
                    ' the law's own name is used.
                    If curLawName.Length = 0 Then
                        curLawName = LawViewData.LawName
                    End If
                    Dim referIndex As String = idata.refer_index

                    promulgationInfo.LinkageTableAdd(dt, contents, requestIndex, curLawName, referIndex)
                    LoadingHelper.ProgressBarPerformStep()
                Next
            End If


            '연계테이블에 조문이 중복된 경우 문제점을 정리해 둔다.
            Dim hyperLink_page As Integer
            ' These three values keep the list, paragraph and offset used by the previous linkage
            ' row, so the next row in the same paragraph can start searching after it. All start
            ' at zero.
            Dim hyperLink_line As Integer
            Dim hyperLink_cpos As Integer
            Dim hyper_list As Integer
            ' Receives the cursor position that addPGHyperLink leaves behind after each link.
            Dim hyper_para As Integer
            Dim hyper_cpos As Integer

            '대신 증분을 위해서는 또 다른 변수를 하나 더 만들어 줘야한다.
            Dim l_chk_idx As Dictionary(Of String, Integer)


            '조문 순차체크 - 본문조문이 특정순서로 적용되고 있다. - Listing순으로 작업함
            Dim ox_pos_list As Integer
            Dim ox_pos_para As Integer
            Dim ox_Link_X_PARID As Integer
            Dim ox_Link_X_PARSTR As String

            Dim ox_org_Title As String
            Dim ox_org_sTitle As String
            Dim ox_Link_law_name As String
            Dim ox_Link_jo As String
            Dim ox_Link_jo_sub As String
            Dim ox_Link_type As String

            ' Visits the parsed parts in listing order, and the remembered position carries over
            ' from one part to the next.
            For Each partlist As LawPart In oRevCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

                ''조문번호
                Dim sJoNumber As String = LawUtil.GetFullLawPartIdx(partlist)
                ' Only rows whose article index matches this part and whose Val9 matches the
                ' selected effective date are used for this part.
                Dim drRow() As DataRow = dt.Select("Val3 = '" & sJoNumber & "' and Val9 = '" & LawViewData.LawSelectEFDate & "'")

                ' The dictionary starts empty for each part; it maps a link text to the cursor
                ' offset left after its last link whenever that offset differs from the start
                ' offset.
                l_chk_idx = New Dictionary(Of String, Integer)
                For Each dr As DataRow In drRow
                    ' Column 1 is the text to find and link, 3 and 4 are the target law and
                    ' article, 9 is the link type, and 10 is passed to makeLawLink as the law
                    ' name.
                    ox_Link_law_name = dr(1)
                    ox_Link_jo = dr(3)
                    ox_Link_jo_sub = dr(4)
                    ox_Link_type = dr(9)
                    ox_Link_X_PARSTR = dr(10)

                    ox_pos_list = partlist.m_pos_list
                    ox_pos_para = partlist.m_pos_para
                    ' The search starts at the beginning of the part's paragraph unless the
                    ' previous row used the same paragraph.
                    ox_Link_X_PARID = 0
                    ' The earlier offset is reused only when the previous row sat in the same list
                    ' and paragraph, its offset was positive and the part's content is longer than
                    ' that offset.
                    If hyperLink_page = ox_pos_list AndAlso hyperLink_line = ox_pos_para AndAlso hyperLink_cpos > 0 AndAlso Not partlist.m_ctxt_cont Is Nothing AndAlso partlist.m_ctxt_cont.Length > hyperLink_cpos Then

                        ' Example: with a previous offset of 12 and the link text found at index 5
                        ' of the remaining content, the start becomes 12 + 5 = 17.
                        ox_org_Title = partlist.m_ctxt_cont.Substring(hyperLink_cpos)
                        If ox_org_Title.Contains(ox_Link_law_name) Then
                            '문장의 중복인경우에는 마지막 문장에 대하여 문제가 발생된다.(;중복조문처리) - 2011.09.26 중복자문 설정시 문제로 인하여 보완했다.
                            ox_Link_X_PARID = hyperLink_cpos + ox_org_Title.IndexOf(ox_Link_law_name)
                        Else
                            '연속된 동일한 조문일 경우에는 마지막 다음을 지정해 주면된다.
                            ox_Link_X_PARID = hyperLink_cpos
                        End If

                    End If

                    ' The leading law abbreviation is stripped only for the test below; the
                    ' unstripped sub-article value is still what gets passed to addPGHyperLink.
                    ox_org_sTitle = ox_Link_jo_sub

                    '해결코드: 2011-08-29
                    ox_org_sTitle = UtilString.removeMatches(ox_org_sTitle, "^(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & ")")
                    '2종: "별표내", "본문내", --->로 대체 되는경우
                    If Not (ox_Link_jo.Trim.Equals("본문내") Or ox_Link_jo.Trim.Equals("별표내") Or ox_Link_jo.Trim.Equals("서식내")) Or (ox_org_sTitle.Trim.StartsWith("별표")) Or ox_org_sTitle.Trim.StartsWith("별지") Then
                        ' Links whose target article is one of the three in-document markers are
                        ' skipped, unless the stripped sub-article starts with 별표 or 별지. Argument
                        ' order matches addPGHyperLink, so column 10 becomes LawName and column 1
                        ' becomes the text to find.
                        addPGHyperLink( _
                                        HwpCtrl _
                                        , ox_Link_X_PARSTR _
                                        , ox_Link_law_name _
                                        , ox_Link_jo _
                                        , ox_Link_jo_sub _
                                        , ox_Link_type _
                                        , ox_pos_list, ox_pos_para, ox_Link_X_PARID, False)

                        ' Reads where the cursor ended up after the link was placed.
                        HwpCtrl.UtilHwp.GetPos(hyper_list, hyper_para, hyper_cpos)
                        ' A mismatch means the link landed somewhere other than the start offset,
                        ' and that end position is recorded against the link text.
                        If ox_Link_X_PARID <> hyper_cpos Then
                            '공포본문에서는 증분을 적용하여 제대로 적용되지 않기 때문에 예외 처리하도록 한다.
                            If l_chk_idx.ContainsKey(ox_Link_law_name) Then
                                l_chk_idx(ox_Link_law_name) = hyper_cpos
                            Else
                                l_chk_idx.Add(ox_Link_law_name, hyper_cpos)
                            End If
                        End If

                    End If

                    '변수를 상수처리 해 준다.
                    hyperLink_line = ox_pos_para
                    ' Remembers this row's paragraph and offset for the same-paragraph test on the
                    ' next row.
                    hyperLink_page = ox_pos_list
                    hyperLink_cpos = ox_Link_X_PARID
                Next
            Next

            ' Stores the linked promulgation text back into the view data, replacing the text that
            ' was read at the start.
            LawViewData.LawViewLawSubUtil(LawViewType.lawName).GetLawData("") _
                                                            .LawViewHwpData(LawWorkDetType.Promlgation).HwpData = HwpCtrl.UtilHwp.GetData()

            '부칙하이퍼링크 처리 - LawSubType.부칙만 처리해 준다. 아직은 별지서식만 처리해주도록 한다.
            'CR-449로 인하여 영속연결테이블 참조 취소 처리 - 2012.01.15
            For Each lawdtl As LawViewMainLawDataSub In LawViewData.LawViewLawSubUtil(LawViewType.OT_promulgation).GetLawDataList
                ' Only supplementary provisions in the New state are processed, so the links of
                ' existing ones stay as they are.
                If lawdtl.LawViewDataFileStateType = LawViewDataFileStateType.New_생성 Then
                    '기존에 만들어진 부칙이라면 미처리한다.

                    HwpCtrl.UtilHwp.Clear()

                    '부칙서식정보의 원래의 서양식정보를 따라서 처리해 준다. - 이렇게 해야 증분과 동일한 정보를 피드백 처리해 줄 수가 있다.
                    Dim sGumun As String = lawdtl.LawItemName
                    ' An item name that starts with "<" is not used as the key; the Current value
                    ' is used to select the rows instead.
                    If sGumun.StartsWith("<") Then
                        sGumun = lawdtl.Current
                    End If

                    ' Rows are sorted by Val2 ascending so that links are added in the order the
                    ' table lists them.
                    Dim drRows() As DataRow = dt.Select("Val3 = '" & sGumun & "'", "Val2 ASC")

                    HwpCtrl.UtilHwp.SetData(lawdtl.LawViewHwpData(LawWorkDetType.Promlgation).HwpData)
                    ' Every supplementary provision is searched from its very start.
                    HwpCtrl.UtilHwp.SetPos(0, 0, 0)

                    ' Holds the link text of the previous row, which decides whether the next
                    ' search continues or restarts.
                    Dim tmpStr As String = ""
                    Dim lawLinkList As Integer, lawLinkPara As Integer, lawLinkPos As Integer

                    ''각각연결정보에 대하여 하이퍼링크를 추가해 준다. - 부칙정보에서는 모두 체크해 주어야한다. - 뒤
                    For Each dr As DataRow In drRows

                        ox_Link_law_name = dr(1)
                        ox_Link_jo = dr(3)
                        ox_Link_jo_sub = dr(4)
                        ox_Link_type = dr(9)
                        ox_Link_X_PARSTR = dr(10)


                        '조문정보를 찾을때마다 Pos정보를 설정해 준다. - 뒤에서 100% findtext라는 보장이 없다.
                        If tmpStr = ox_Link_law_name Then
                            ' A repeated link text continues from where the previous link left the
                            ' cursor, so a second occurrence of the same text gets the next link
                            ' instead of the first one again.
                            HwpCtrl.UtilHwp.GetPos(lawLinkList, lawLinkPara, lawLinkPos)
                        Else
                            ' A different link text restarts the search at the beginning of the
                            ' provision.
                            lawLinkList = 0
                            lawLinkPara = 0
                            lawLinkPos = 0
                        End If


                        ' These calls pass False for bFindOtherLine, so a link is added only when
                        ' the paragraph text at the start position contains the link text.
                        addPGHyperLink( _
                                        HwpCtrl _
                                        , ox_Link_X_PARSTR _
                                        , ox_Link_law_name _
                                        , ox_Link_jo _
                                        , ox_Link_jo_sub _
                                        , ox_Link_type _
                                        , lawLinkList, lawLinkPara, lawLinkPos, False)
                        ' Must be set after the call so that the next row can compare against this
                        ' one.
                        tmpStr = ox_Link_law_name

                    Next
                    'END :부칙서식정보의 원래의 서양식정보를 따라서 처리해 준다. - 이렇게 해야 증분과 동일한 정보를 피드백 처리해 줄 수가 있다.

                    lawdtl.LawViewHwpData(LawWorkDetType.Promlgation).HwpData = HwpCtrl.UtilHwp.GetData()
                End If

            Next


        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Exception

            ' Thread interrupt and abort are swallowed by the clauses above; all other exceptions
            ' reach the caller.
            Throw ex
        Finally
            ' Disposes the working control whether or not the link pass finished.
            HwpCtrl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' <para>서비스용 공포본문의 hyperlink 생성(연결법령, 연결조문)을 문자열로 변환후 해줘야 하는 이유는 단번데 날리면 리스팅의 역순으로 태그가 들어갈 확률이 높기 때문에
    ''' 문자열로 변환하여 한번에 해줄수 있으면 좋치만 계속 된다면 순환로직을 탈 수 밖에 없을 것 같다.</para>
    ''' </summary>
    ''' <param name="hwpCtrl"></param>
    ''' <param name="LawName"></param>
    ''' <param name="sGumun"></param>
    ''' <param name="linkLaw"></param>
    ''' <param name="linkJomun"></param>
    ''' <param name="linkType"></param>
    ''' <param name="nList"></param>
    ''' <param name="nPara"></param>
    ''' <param name="nPos"></param>
    ''' <param name="bFindOtherLine">찾으려는 단어가 다른줄에 해당 내용이 있을경우 다른 줄에 있는 단어까지 찾아서 지정해 준다.</param>
    ''' <remarks></remarks>
    Public Sub addPGHyperLink(ByVal hwpCtrl As LEHwpEdit _
                                                , ByVal LawName As String _
                                                , ByVal sGumun As String _
                                                , ByVal linkLaw As String _
                                                , ByVal linkJomun As String _
                                                , ByVal linkType As String _
                                                , Optional ByVal nList As Long = 0 _
                                                , Optional ByVal nPara As Long = 0 _
                                                , Optional ByRef nPos As Long = 0 _
                                                , Optional ByVal bFindOtherLine As Boolean = False _
                                                )

        ' The link address is built once from the target law, article, type and the text itself,
        ' before the cursor is moved.
        Dim linkAdd As String = CStr(makeLawLink(LawName, linkLaw, linkJomun, linkType, sGumun))
        Dim textPara As String = ""
        Dim hyperIdx As Long = 0

        ' Places the cursor at the start position given by the caller before the paragraph text is
        ' read.
        hwpCtrl.UtilHwp.SetPos(nList, nPara, nPos)
        '1.되었으면 설정처리 해준다.-> 이 부분을 설정한다.
        hwpCtrl.UtilHwp.GetTextPara(textPara)
        Dim paraText As String


        ' When the text read at the cursor lacks the link text, the whole paragraph is checked and
        ' cut to start at its first occurrence.
        If textPara.IndexOf(sGumun) < 0 Then
            paraText = hwpCtrl.UtilHwp.GetParaText()
            If paraText.IndexOf(sGumun) >= 0 Then
                textPara = paraText.Substring(paraText.IndexOf(sGumun))
            End If
        End If

        '전용조문하이퍼링크이다. - "제n조(내용)"
        If textPara.StartsWith("제") Then
            '제n조(내용)에서 하이퍼링크를 지정해줄때 시점을 설정해 주어야한다.
            hwpCtrl.UtilHwp.MoveParaBegin()
            Dim lpage As Long, lline As Long, lcpos As Long
            hwpCtrl.UtilHwp.GetPos(lpage, lline, lcpos)
            ' Example: a heading starting at offset 0 whose ")" is at index 5 gives a minimum
            ' offset of 6; with no ")" the minimum is the paragraph start.
            hyperIdx = lcpos _
                                + textPara.IndexOf(")") _
                                + 1
        End If
        ' The later of the caller's offset and the heading limit is used, so a link is never
        ' placed inside the heading.
        If nPos < hyperIdx Then
            hwpCtrl.UtilHwp.SetPos(nList, nPara, hyperIdx)
        Else
            hwpCtrl.UtilHwp.SetPos(nList, nPara, nPos)
        End If


        ' Links only the first match found from the cursor. With bFindOtherLine set, the link is
        ' attempted even when the link text is not in this paragraph's text.
        If textPara.Contains(sGumun) Then
            hwpCtrl.UtilHwp.setHyperLink(sGumun, linkAdd, 1, False, True)
        ElseIf Not textPara.Contains(sGumun) And bFindOtherLine Then
            '첫번째 문장 이후 두번째 문장 사이에 있는 경우에 그 위치에서 처리해 주어야한다.
            hwpCtrl.UtilHwp.setHyperLink(sGumun, linkAdd, 1, False, True)
        End If

        '3.hyperLink 다음줄로 넘어간다.
        hwpCtrl.UtilHwp.GetPos(nList, nPara, nPos)

    End Sub

    ''' <summary>
    ''' <para>본문에 적용된 연결정보를 삭제해 준다.</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removePGHyperLinkPara(ByVal LawEditorMainTab As uWorkspaceMainTab)

        ' Only the promulgation text carries these links, so any other tab selection ends with a
        ' message.
        If LawEditorMainTab.SelectlawWorkDetType <> LawWorkDetType.Promlgation Then
            MessageBox.Show("공포본문을 선택하세요.", "연결정보 삭제")
            Exit Sub
        End If

        ' The linkage table is shared with setPGHyperLink, and rows matched below are removed from
        ' it.
        Dim dt As DataTable = LawEditorMainTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.LawLinkageTable)
        If LawEditorMainTab.SelectlawWorkDetType <> LawWorkDetType.Promlgation Or dt.Rows.Count = 0 Then
            Exit Sub
        End If


        LawEditor.FrameWork.Com.LoadingHelper.NowLoading("연결정보 삭제", "본문에 적용된 연결정보를 삭제합니다.")

        ' The progress range allows one step per table row plus a fixed four steps.
        LoadingHelper.ProgressBarInitSecond(0, 4 + dt.Rows.Count, 1)

        ' Saves the editors first so that the copy taken below matches what is on screen.
        LawEditorMainTab.SetEditorDataAllSave()

        Try

            Dim nList As Long, nPara As Long, nPos As Long

            ' The cursor position is saved here and restored after editing.
            LawEditorMainTab.GetSelectedHwpControl.UtilHwp.GetPos(nList, nPara, nPos)

            ' The selected text acts as a filter, and when nothing is selected every matched row
            ' is a target.
            Dim sDocText As String = LawEditorMainTab.GetSelectedHwpControl.UtilHwp.GetText(True)
            Dim lastPara As String = ""

            LoadingHelper.ProgressBarPerformStep()
            Dim drArr() As DataRow
            Dim pst As String
            Dim hlp As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            Dim tmpIdx As Integer
            Try

                ' All edits happen on a copy of the document, which is written back to the
                ' selected editor only if the edits finish.
                hlp.UtilHwp.SetData(LawEditorMainTab.GetSelectedHwpControl.UtilHwp.GetData())
                hlp.UtilHwp.MovePos(nList, nPara, nPos)
                tmpIdx = 0
                ' Walks backwards from the cursor, one paragraph at a time, until it reaches the
                ' paragraph that starts the current article.
                While True
                    pst = hlp.UtilHwp.GetParaText()
                    Select Case IndexParser.ITEM_LIST_TYPE(pst.Trim)
                        Case LawPartType.JomunDae_cont, LawPartType.BuChikJomun_cont, LawPartType.SubJomun_cont, LawPartType.BuChikSubJomun_cont, LawPartType.BuChikSubJomun_cont_HANG
                            Dim gumunStr As String = pst.Trim
                            ' The article's index symbol is the key used to match rows through
                            ' Val3.
                            lastPara = IndexParser.getIndexSymbol(gumunStr).Trim
                            ' The article's own rows and those of its 항 (본문 분석 names them 제3조제2항).
                            drArr = dt.Select("Val3 = '" & lastPara & "' OR Val3 LIKE '" & lastPara & "제*'", "Val3 ASC")
                            If drArr.Length > 0 Then
                                Dim nowPara As Integer
                                ' The forward scan below never goes past the document's last
                                ' paragraph.
                                Dim loopPara As Integer = hlp.UtilHwp.getLastPara()
                                ' Starting at -1 lets the first paragraph pass the no-progress
                                ' test.
                                Dim backupPara As Integer = -1

                                tmpIdx = 0

                                While True
                                    ' Within each paragraph the rows are checked from last to
                                    ' first, and a row is skipped when its text does not occur in
                                    ' the paragraph.
                                    For loopCnt As Integer = drArr.Length - 1 To 0 Step -1
                                        Dim dr As DataRow = drArr(loopCnt)

                                        Dim findText As String = CStr(dr.ItemArray(1))


                                        If pst.IndexOf(findText) < 0 Then
                                            Continue For
                                        End If

                                        Dim deletedIsTarget As Boolean = False

                                        '대비표 적용하면서 하이퍼링크가 제대로 지이어 지지않는다 해서 추가.
                                        If sDocText.Length > 0 Then
                                            ' With a selection, only rows whose text occurs inside
                                            ' the selection are removed.
                                            If sDocText.IndexOf(findText) >= 0 Then
                                                deletedIsTarget = True
                                            End If
                                        Else
                                            deletedIsTarget = True
                                        End If

                                        '삭제대상이라면 삭제처리.
                                        If deletedIsTarget Then
                                            ' Going back to the paragraph start lets
                                            ' removeHyperlink find the text anywhere in the
                                            ' paragraph.
                                            hlp.UtilHwp.MoveParaBegin()
                                            hlp.UtilHwp.removeHyperlink(findText, True)
                                        End If
                                    Next

                                    nowPara = hlp.UtilHwp.GetPara()

                                    '마지막 단락이거나 100번 이상이거나 진행되지 않았다면 종료
                                    If nowPara >= loopPara Or tmpIdx > 100 Or nowPara <= backupPara Then
                                        Exit While
                                    End If

                                    tmpIdx += 1

                                    backupPara = nowPara

                                    '한단락 이동
                                    hlp.UtilHwp.MoveNextPara()

                                    pst = hlp.UtilHwp.GetParaText()

                                    '다음 조문이 시작되면 종료
                                    Select Case IndexParser.ITEM_LIST_TYPE(pst.Trim)
                                        ' A paragraph that is another article heading ends the
                                        ' scan, so only the current article and its sub-parts are
                                        ' cleaned.
                                        Case LawPartType.JomunDae_cont, LawPartType.BuChikJomun_cont, LawPartType.SubJomun_cont, LawPartType.BuChikSubJomun_cont, LawPartType.BuChikSubJomun_cont_HANG
                                            Exit While
                                    End Select
                                End While

                                Dim index As Integer
                                'remove rows

                                For index = drArr.Length - 1 To 0 Step -1
                                    Dim drr1 As DataRow = drArr(index)
                                    If sDocText.Length > 0 Then
                                        If sDocText.IndexOf(drr1.ItemArray(1)) >= 0 Then
                                            dt.Rows.Remove(drr1)
                                        End If
                                    Else

                                        dt.Rows.Remove(drr1)
                                    End If
                                Next
                            End If

                            ' Only the first article heading found is processed, after which the
                            ' backward walk ends.
                            Exit While

                        Case Else
                    End Select


                    '마지막 문장이거나 100번 이상이라면 무한루프로 SKIP
                    If hlp.UtilHwp.GetPara() = 0 Or tmpIdx > 100 Then
                        Exit While
                    End If
                    tmpIdx += 1
                    hlp.UtilHwp.MovePrevPara()
                End While

                ' Copies the edited document back into the visible editor and puts the cursor back
                ' where it was.
                LawEditorMainTab.GetSelectedHwpControl.UtilHwp.SetData(hlp.UtilHwp.GetData())
                LawEditorMainTab.GetSelectedHwpControl.UtilHwp.MovePos(nList _
                                                                       , nPara _
                                                                       , nPos _
                                                                       )

            Catch ex As Exception
                ' Errors during editing are only logged, and the visible editor then keeps its
                ' text unchanged.
                UtilLog.DateLog(ex)
            Finally
                hlp.Dispose()
            End Try

            LoadingHelper.ProgressBarPerformStep()

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Exception

            Throw ex
        Finally
            ' Completes and closes the loading dialog on every path, including after a rethrown
            ' exception.
            LoadingHelper.ProgressBarPerformStepAdd(100)
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' revCoreData is ByRef, so a RevCoreData created here is returned to the caller. The dialog
    ''' opens only for a non-empty selection within one line of the promulgation text.
    ''' </summary>
    Public Sub addPGHyperLinkPopup(ByVal LawEditorMainTab As uWorkspaceMainTab, ByRef revCoreData As RevCoreData)

        Dim linkFrm As frmAddLinkagePop
        If revCoreData Is Nothing Then revCoreData = New RevCoreData(LawEditorMainTab.workspaceDataList)

        ' Editors are saved before the selection is checked, so the dialog works on current data.
        LawEditorMainTab.SetEditorDataAllSave()

        If LawEditorMainTab.SelectlawWorkDetType <> LawWorkDetType.Promlgation Then
            MessageBox.Show("공포본문을 선택하세요.", "연결정보 추가")
        Else
            ' The trimmed block selection is what the user wants to link, and empty means nothing
            ' was selected.
            Dim sSearch As String = UtilString.NTrim(LawEditorMainTab.GetSelectedHwpControl.UtilHwp.GetText(True))
            If String.IsNullOrEmpty(sSearch) Then
                MessageBox.Show("연결할 정보에 블럭설정을 하세요.", "연결정보 추가")
            ElseIf sSearch.Contains(vbCr) Or sSearch.Contains(vbLf) Or sSearch.Contains(vbCrLf) Then
                MessageBox.Show("한 개의 문장 범위내에서 블럭을 설정하세요.", "연결정보 추가")
            Else
                linkFrm = New frmAddLinkagePop(LawEditorMainTab)
                linkFrm.ShowDialog()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Resolves a link's type and display name through lawType and lawNameStr, trying the linkage
    ''' table first and then a name rule or web lookup.
    ''' </summary>
    Public Sub getLawLinkType(ByVal lawName As String, ByRef lawType As String, ByRef lawNameStr As String, Optional ByVal linkageTable As DataTable = Nothing, Optional ByVal OwnLawName As String = "")
        ' With an own law name given, the three in-document markers are replaced by it before any
        ' lookup.
        If OwnLawName.Length > 0 Then
            If lawName = "별표내" _
                Or lawName = "서식내" _
                Or lawName = "본문내" Then
                lawName = OwnLawName
            End If
        End If

        If Not linkageTable Is Nothing Then
            Dim dtRows() As DataRow
            ' Val11 is matched first, with Val4 used only when no row matches Val11.
            dtRows = linkageTable.Select("Val11 = '" & lawName & "'")
            If dtRows.Length = 0 Then
                dtRows = linkageTable.Select("Val4 = '" & lawName & "'")
            End If

            ' The first matching row supplies the type from Val10 and the name from Val11.
            If dtRows.Length > 0 Then
                If Not (dtRows(0).Item("Val10") Is Nothing) Then
                    lawType = dtRows(0).Item("Val10").ToString
                Else
                    lawType = ""
                End If

                If Not (dtRows(0).Item("Val11") Is Nothing) Then
                    lawNameStr = dtRows(0).Item("Val11").ToString
                Else
                    lawNameStr = ""
                End If
            End If
        End If

        ' The defaults are used when either value is still empty, whether no row was found or a
        ' column was blank.
        If lawType.Length = 0 OrElse lawNameStr.Length = 0 Then
            lawType = "법령"
            lawNameStr = lawName
            ' Names ending in 시행령, 시행규칙, 법 or 법률 keep the defaults without a web request.
            If lawName.EndsWith("시행령") Or lawName.EndsWith("시행규칙") Or lawName.EndsWith("법") Or lawName.EndsWith("법률") Then
                lawType = "법령"
                lawNameStr = lawName
            Else
                ' Other names are looked up by LS_NM through the LawContentsDetailLinkType web
                ' request.
                Dim http As New LawEditor.FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawContentsDetailLinkType, HttpWebHelper.HttpWebServerType.LawGo)
                http.WebParameter.Add("LS_NM", lawName)
                Dim dtResult As DataTable = http.HttpWebRequest()
                ' A null result keeps the defaults, and an empty result also keeps them because
                ' they were assigned above.
                If dtResult Is Nothing Then
                    lawType = "법령"
                    lawNameStr = lawName
                ElseIf dtResult.Rows.Count > 0 Then
                    ' The first result row supplies both the link type and the official name.
                    lawType = dtResult.Rows(0).Item("LAW_LINK_TYPE")
                    lawNameStr = dtResult.Rows(0).Item("LS_NM")
                End If
            End If
        End If
    End Sub
End Class
#End Region
