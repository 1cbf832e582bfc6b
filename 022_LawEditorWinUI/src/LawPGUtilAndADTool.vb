' Builds law-link paths from a law name and an article or 별표/서식 reference, runs a fixed analyze,
' revision-history and hyperlink sequence over one law view, and drives the 부칙 tools of the main
' window. LawPGUtil keeps what its constructor gets, and ProcessAllSteps overwrites its
' RevCoreData with the analyzer's result, so getLawRoot returns analyzed data only after that
' call. LawUtilADTool works through the frmMain it is given and reads and writes the JUMUN_CMP_HWP
' data of the workspace law. It wraps server requests and document rebuilds in loading and
' progress UI. SetBodyWrite and SetADWrite set the body style to STYLE_B while OtherLawUtil builds
' content, and they set it back to STYLE_I on the early exit, the normal end and the Catch path.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Com
Imports LawEditor.Util.Analyzer
Imports System.ComponentModel


Partial Public Class LawPGUtilComWork



    ''' <summary>
    ''' 추가로
    ''' </summary>
    ''' <param name="LawName"></param>
    ''' <param name="LinkLaw"></param>
    ''' <param name="LinkJomun"></param>
    ''' <param name="LinkType"></param>
    ''' <param name="LinkStr"></param>
    ''' <returns></returns>
    ''' <remarks>2014-10-20</remarks>
    Public Function makeLawLink(ByVal LawName As String, ByVal LinkLaw As String, ByVal LinkJomun As String, ByVal LinkType As String, Optional ByVal LinkStr As String = "")
        ' Once this flag is set, the link uses the parenthesised "(law,article)" form with "별표서식"
        ' appended to the link type, instead of slash-separated parts.
        Dim bIsByulpyo As Boolean = False

        Dim strLink As String = ""

        ' An empty LinkLaw skips all building, and the function returns an empty string.
        If Not String.IsNullOrEmpty(LinkLaw) Then

            If LinkLaw = "본문내" Or LinkLaw = "별표내" Or LinkLaw = "서식내" Then
                LinkLaw = LawName
            End If
            ' A non-empty LawName replaces any LinkLaw, not only the in-document placeholders
            ' handled just above.
            If Not String.IsNullOrEmpty(LawName) Then
                LinkLaw = LawName
            End If

            ' With no article given, the link text decides the target. Text containing 별표 gets the
            ' "별표" prefix, and text containing 별지 or 서식 gets the "서식" prefix. The number comes
            ' from LinkStr through a digits plus optional "의"-digits pattern.
            If String.IsNullOrEmpty(Trim(LinkJomun)) Then
                If LinkStr.Contains("별표") Then
                    LinkJomun = "별표" & LawEditor.FrameWork.Com.UtilString.RegExpReturnSubMatch("\d{1,}(의\d{1,})?", LinkStr, 0, True) '본문 또는 별표
                    bIsByulpyo = True
                ElseIf LinkStr.Contains("별지") Or LinkStr.Contains("서식") Then
                    LinkJomun = "서식" & LawEditor.FrameWork.Com.UtilString.RegExpReturnSubMatch("\d{1,}(의\d{1,})?", LinkStr, 0, True) '본문 또는 별지
                    bIsByulpyo = True
                End If
            End If

            ' A LinkJomun that arrives already starting with 별표 or 별지 also takes the 별표서식 form.
            ' One starting with 서식 does so only when it was built above.
            If LinkJomun.Trim.StartsWith("별표") Or LinkJomun.Trim.StartsWith("별지") Then
                bIsByulpyo = True
            End If

            ' With LinkType "T", law "A" and article "별표3", the result is base & "/T별표서식/(A,별표3)".
            ' A non-별표 article "제5조" gives base & "/T/A/제5조" instead.
            If bIsByulpyo Then
                '별표 서식인 경우
                LinkType = LinkType & "별표서식"

                strLink = ProductData.LINK_LAW_GO_KR & "/" & LinkType & "/(" & LinkLaw & "," & LinkJomun & ")"
            Else
                strLink = ProductData.LINK_LAW_GO_KR & "/" & LinkType & "/" & LinkLaw & "/" & LinkJomun
            End If

        End If

        ' The function has no As clause, so its declared return type is Object, but the value
        ' returned is always this String.
        Return strLink
    End Function
End Class

''' <summary>
''' Runs the editor analysis pipeline for one law view and keeps the RevCoreData it produces for
''' later revision-history work.
''' </summary>
Public Class LawPGUtil

    Private LawViewList As LawViewMainList
    Private LawViewData As LawViewMainLawData
    Private LawViewType As LawViewType
    Private LawWorkDetType As LawWorkDetType
    ''' <summary>
    ''' Set by the constructor and replaced in ProcessAllSteps by the analyzer's RevCoreData.
    ''' getLawRoot returns whichever was stored last.
    ''' </summary>
    Private revCoreData As RevCoreData

    Public Sub New(ByVal LawViewList As LawViewMainList, ByVal LawViewData As LawViewMainLawData, ByVal LawViewType As LawViewType, ByVal LawWorkDetType As LawWorkDetType, ByVal revCoreData As RevCoreData)

        Me.LawViewList = LawViewList
        Me.LawViewData = LawViewData
        Me.LawViewType = LawViewType
        Me.LawWorkDetType = LawWorkDetType
        Me.revCoreData = revCoreData
    End Sub

    ''' <summary>
    ''' The steps must run in this order. The analyzer supplies the RevCoreData that the index
    ''' revision history needs, and hyperlinks are set last on the same LawViewData.
    ''' </summary>
    Public Sub ProcessAllSteps()
        Dim Util As LawPGUtilComWork = New LawPGUtilComWork

        LoadingHelper.ProgressBarInitFirst(0, 44, 1)

        'STEP1 문서분석 
        Dim processAnalyzer = ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.EDITOR, LawViewList, LawViewData, _
                                                                  LawViewType.PGALLVIEW_PG, LawWorkDetType)
        processAnalyzer.AnalyzerExec()
        ' This overwrites the RevCoreData passed to the constructor, so appendRevHistoryToIndex
        ' below works on freshly analyzed data.
        revCoreData = processAnalyzer.AzData.revCoreData

        LoadingHelper.ProgressBarPerformStepAddFirst(2, "")

        LoadingHelper.ProgressBarPerformStepAddFirst(2, "")

        'STEP3 Index 개정이력 추가
        LoadingHelper.LoadingMessageFirst("개정이력 정보를 처리중입니다.")
        ' Uses the RevCoreData replaced above, so this call must stay after AnalyzerExec.
        Util.appendRevHistoryToIndex(LawViewList, LawViewData, revCoreData)

        LoadingHelper.ProgressBarPerformStepAddFirst(2, "")

        LoadingHelper.LoadingMessageFirst("하이퍼링크 처리중입니다.")
        Util.setPGHyperLink(LawViewData, True)

        LoadingHelper.ProgressBarPerformStepAddFirst(100, "")

    End Sub

#Region "Common"

    ''' <summary>
    ''' 개정이력 작성시 상위코드 가져오기 function
    ''' </summary>
    ''' <returns></returns>
    Public Function getLawRoot() As RevCoreData
        Return revCoreData
    End Function
#End Region

End Class

#Region "기타 기능"
''' <summary>
''' Main-window helper for 부칙 tasks: 시행일 creation, the 타법개정 list, fetching earlier 부칙 from the
''' server, and writing 타법 content into the body or the 부칙.
''' </summary>
Public Class LawUtilADTool
    Private frmMain As frmMain

    Public Property workspaceDataList As LawViewMainList

    Public Sub New(ByVal frmMain As frmMain)
        Me.frmMain = frmMain
        ' This captures the workspace list reference at construction. Most methods below read
        ' Me.frmMain.workspaceDataList directly. ADContentAdd and the analyzer in SetBodyWrite use
        ' this captured property instead.
        Me.workspaceDataList = frmMain.workspaceDataList
    End Sub

    ''' <summary>
    ''' Finds the 시행 sentence in the 부칙 HWP, lets the user build the effective-date data in a
    ''' dialog, and on OK runs the RevEfDate revision.
    ''' </summary>
    Public Sub EnDate()

        ' Editor contents are saved and the ADVIEW tab is selected before the stored HWP data is
        ' read below.
        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()
        Me.frmMain.mainBackWorker.LawSelectWorkTab(LawViewType.ADVIEW)

        Dim adDataList As ADCreateUtil = New ADCreateUtil(Me.frmMain.workspaceDataList.LawViewMainLawDataList)

        Dim HwpdData As String = adDataList.getNewADHwpData(workspaceDataList.LawViewMainLawDataList _
                                                            .LawViewLawSubUtil(LawViewType.ADVIEW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.JUMUN_CMP_HWP).HwpData)

        Dim strADContents As String = UtilHwpCtrl.getHwpText(HwpdData)

        '제1조  이 영은 농어업재해보험법 부칙 제3조에 따라 이를 시행한다 .	.	.	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	ㆍ	2010 . 6 . 2 .	대통령령 
        '제1조(시행일) 이 영은 공포한 날부터 시행한다.
        Dim parseEFstr As String = ""
        ' Only the first line whose blank-stripped text contains "시행한다" is used. If no line
        ' matches, parseEFstr stays empty and the dialog receives an empty string.
        For Each strADContent As String In strADContents.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            If UtilString.removeBlank(strADContent).Trim.IndexOf("시행한다") >= 0 Then
                parseEFstr = strADContent

                ' The heading is stripped in priority order: after ")" for "제1조(시행일)" forms, else
                ' after the first "조", else after the first hang symbol. The ")" test needs the mark
                ' after position 0; "제1조" or the hang symbol may start the line. "제1조(시행일) 이 영은 공포한 날부터 시행한다." gives "이 영은 공포한 날부터 시행한다.".
                If parseEFstr.IndexOf(")") > 0 Then
                    parseEFstr = parseEFstr.Substring(parseEFstr.IndexOf(")") + 1).Trim
                ElseIf parseEFstr.IndexOf("제1조") >= 0 Then
                    parseEFstr = parseEFstr.Substring(parseEFstr.IndexOf("조") + 1).Trim
                ElseIf parseEFstr.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0 Then
                    parseEFstr = parseEFstr.Substring(parseEFstr.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1).Trim
                End If

                Exit For
            End If
        Next
        ' The dialog gets the same workspace list and the heading-free sentence.
        Dim frmADDataCreate As frmMakeEfDatePop = New frmMakeEfDatePop(Me.frmMain.workspaceDataList, parseEFstr.Trim)
        frmADDataCreate.Owner = Me.frmMain

        Dim rs As DialogResult = frmADDataCreate.ShowDialog(Me.frmMain)

        ' On OK, a plain or HTML 조문 tab is switched to JUMUN_CMP_HWP before RevExec, so the 시행일
        ' revision runs on the comparison HWP. Any other selected type is left as it is.
        If rs = Windows.Forms.DialogResult.OK Then
            If Me.frmMain.workspaceEditorTab.SelectlawWorkDetType = LawWorkDetType.JUMUN_HTML Or Me.frmMain.workspaceEditorTab.SelectlawWorkDetType = LawWorkDetType.JUMUN_HWP Then
                Me.frmMain.workspaceEditorTab.SelectlawWorkDetType = LawWorkDetType.JUMUN_CMP_HWP
            End If
            Me.frmMain.RevExec(LawMenuEventType.RevEfDate)
        End If

    End Sub

    Public Sub Tabeob_Revision()
        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()

        Me.frmMain.mainBackWorker.LawADTabeobSet(True)
        ' The list of the other laws the 부칙 amends (타법개정 법령목록), kept by the main window while it is
        ' hidden: 추가 adds a law, a double click opens it in the 타법개정 tab, 부칙에반영 reads the list.
        Dim relRevList As frmRelRevisionList = Me.frmMain.OwnedForms.OfType(Of frmRelRevisionList)().FirstOrDefault(Function(f) f.workspaceDataList Is Me.frmMain.workspaceDataList)
        ' A list window already owned by frmMain for this same workspace list instance is reused,
        ' so repeated calls do not open a second list for one workspace.
        If relRevList Is Nothing Then relRevList = New frmRelRevisionList(Me.frmMain.workspaceDataList) With {.Owner = Me.frmMain}
        relRevList.Show()
    End Sub

    ''' <summary>
    ''' Fetches the earlier 부칙 text for LS_ID from the LawViewer server and joins every returned row
    ''' into one string. With doLoading False, no loading or progress UI is touched.
    ''' </summary>
    Public Function ADContentAdd(ByVal LS_ID As String, ByVal fetchAllYN As String, Optional ByVal doLoading As Boolean = True) As String

        If doLoading Then LoadingHelper.NowLoading("종전부칙 개정", "서버에서 종전부칙을 불러오고 있습니다.", False, False)
        If doLoading Then LoadingHelper.ProgressBarPerformStep("")

        Dim lawTopStr As String = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType

        Dim resultADTable As DataTable = New DataTable

        If doLoading Then LoadingHelper.ProgressBarPerformStep(20, "")
        If doLoading Then LoadingHelper.ProgressBarPerformStep("")

        ' Stays Nothing when the request returns no table or no rows. VB string concatenation
        ' treats Nothing as empty, so the first += simply stores the row text.
        Dim beforeADContentStr As String = Nothing

        '여기서 부가조항 선택후 데이터를 가져온다.
        Dim httlawHelper As HttpWebHelper = Nothing

        ' Only LawTopType "0", "1" or "2" chooses a request type. The parameter additions below
        ' need httlawHelper to have been set here.
        Select Case lawTopStr
            Case "0"
                httlawHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_JONGJEON_ADDITION_LIST1, HttpWebHelper.HttpWebServerType.LawViewer)
            Case "1"
                httlawHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_JONGJEON_ADDITION_LIST2, HttpWebHelper.HttpWebServerType.LawViewer)
            Case "2"
                httlawHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_JONGJEON_ADDITION_LIST3, HttpWebHelper.HttpWebServerType.LawViewer)
        End Select
        httlawHelper.WebParameter.Add("FETCH_ALL_YN", fetchAllYN)
        httlawHelper.WebParameter.Add("LS_ID", LS_ID)
        resultADTable = httlawHelper.HttpWebRequest()

        If resultADTable IsNot Nothing Then
            For Each resultADRow As DataRow In resultADTable.Rows
                Dim LS_CLS_NM As String = resultADRow.Item("LS_CLS_NM")

                If LS_CLS_NM.Trim.Length = 0 Then
                    ' A row with an empty class name falls back to the full subtype description of
                    ' the current workspace law.
                    LS_CLS_NM = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
                End If

                ' LF becomes CRLF and two CRLFs are appended, so concatenated rows are separated
                ' by a blank line.
                Dim contents As String = UtilString.NTrim(Replace(resultADRow.Item("AR_CTS").ToString, vbLf, vbCrLf), False) & vbCrLf & vbCrLf

                ' Only for LawTopType "0" with a class name is the first heading line rewritten.
                ' That line must contain "<제" after position 0 and end with ">".
                If lawTopStr = "0" AndAlso LS_CLS_NM IsNot Nothing AndAlso LS_CLS_NM.Trim.Length > 0 Then
                    Dim KindAdContents As String = ""
                    Dim KindAdEfDate As String = ""
                    For Each AdContentCol As String In contents.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                        AdContentCol = AdContentCol.Trim

                        If AdContentCol.Trim.Length > 0 Then
                            If (AdContentCol.IndexOf("<제") > 0 AndAlso AdContentCol.Trim().EndsWith(">")) Then

                                ' Example: a heading "부칙 <제100호,D>" gives tmpDatesub "제100호,D>".
                                ' The ">" is dropped and D is formatted with "yyyy. M. d.", giving
                                ' "제100호, D'>". Without a comma, tmpDatesub keeps its ">"
                                ' unchanged.
                                Dim tmpDatesub As String = AdContentCol.Substring(AdContentCol.IndexOf("<제") + 1)
                                If tmpDatesub.IndexOf(",") > 0 Then
                                    tmpDatesub = tmpDatesub.Substring(0, tmpDatesub.Length - 1)

                                    Dim tmpYmd As String = tmpDatesub.Substring(0, tmpDatesub.IndexOf(","))
                                    Dim tmpEfDate As String = tmpDatesub.Substring(tmpDatesub.IndexOf(",") + 1)
                                    tmpEfDate = UtilString.fixDateFormat(tmpEfDate, "yyyy. M. d.")
                                    tmpDatesub = tmpYmd & ", " & tmpEfDate & ">"
                                End If

                                KindAdContents = AdContentCol
                                ' The text before "<제" is kept, and LS_CLS_NM is inserted after
                                ' "<". The example becomes "부칙 <CLS 제100호, D'>".
                                KindAdEfDate = AdContentCol.Substring(0, AdContentCol.IndexOf("<제")) + "<" + LS_CLS_NM + " " + tmpDatesub

                                ' Only the first matching heading in each row is rewritten.
                                Exit For
                            End If
                        End If
                    Next

                    '상세 추가    
                    If KindAdContents.Trim.Length > 0 And KindAdEfDate.Trim.Length > 0 Then
                        ' String.Replace changes every occurrence of that heading text in the row,
                        ' not only the first.
                        contents = contents.Replace(KindAdContents, KindAdEfDate)
                    End If
                End If

                beforeADContentStr += contents

            Next
        End If

        If doLoading Then LoadingHelper.ProgressBarPerformStep("")

        Return beforeADContentStr
    End Function

    ''' <summary>
    ''' 부칙(전체)을 개정단위 본문에 반영해주는 function 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetBodyWrite()

        Try

            LoadingHelper.NowLoading("개정본문에 반영", "", False, False)
            ' The second progress bar runs over the number of 타법 entries in the workspace.
            LoadingHelper.ProgressBarInitSecond(0, Me.frmMain.workspaceDataList.LawViewMainDataListTabeob.Count, 1)

            ' This starts empty and goes to TabeobRevContentCreate. Afterwards it is stored as the
            ' JUMUN_HTML data.
            Dim taebkContent As String = ""
            Dim workspaceDataList As LawViewMainList = Me.frmMain.workspaceDataList

            ' 유틸 임시용
            Dim tmpRevCoreData As RevCoreData = New RevCoreData(workspaceDataList)

            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_B
            End If

            '태아법의 경우 제목 항을 무시할문자리스트 처리를 임시로함
            Dim hwpTitleLine As String
            ' Loads the comparison HWP into a temporary editor and reads the first non-blank
            ' paragraph. If IndexParser classifies it as LawPartType.NULL, it becomes the law
            ' name. Errors are only logged, leaving the name as it was.
            Using leHwp As LEHwpEdit = New LEHwpEdit
                Try
                    leHwp.UtilHwp.SetData(workspaceDataList.LawViewMainLawDataList _
                                            .LawViewLawSubUtil(LawViewType.PGALLVIEW_PG, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.JUMUN_CMP_HWP).HwpData, False)

                    leHwp.UtilHwp.MoveFileTop()

                    Dim titleLinNo = -1
                    Do While True
                        ' titleLinNo holds the paragraph number before MoveNextPara. If the move
                        ' did not advance, the numbers match and the loop ends, which covers a
                        ' document with no non-blank paragraph.
                        If titleLinNo = leHwp.UtilHwp.GetPara Then Exit Do

                        hwpTitleLine = leHwp.UtilHwp.GetParaText(-1)

                        If hwpTitleLine.Trim.Length > 0 Then
                            If IndexParser.ITEM_LIST_TYPE(hwpTitleLine) = LawPartType.NULL Then workspaceDataList.LawViewMainLawDataList.LawName = hwpTitleLine
                            '제목항을 건너뛰는 지점 
                            Exit Do
                        End If

                        titleLinNo = leHwp.UtilHwp.GetPara
                        leHwp.UtilHwp.MoveNextPara()
                    Loop
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
            End Using

            Dim tmpOtherLawUtil As OtherLawUtil = New OtherLawUtil(workspaceDataList)
            Dim taebkContentNew As String = tmpOtherLawUtil.TabeobRevContentCreate(taebkContent)

            ' A Nothing result stops before anything is parsed or stored. Only the style is reset,
            ' and any LawName read above remains set.
            If taebkContentNew Is Nothing Then
                If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                    workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
                End If
                LoadingHelper.LoadingClose()
                Exit Sub
            End If

            ' A blank or missing law name leaves the parser's document name as RevCoreData set it.
            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing _
                AndAlso workspaceDataList.LawViewMainLawDataList.LawName IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 Then

                tmpRevCoreData.m_doc_name = workspaceDataList.LawViewMainLawDataList.LawName
            End If

            '법령 데이터 전체 파싱 처리
            Dim tmpKlaw As KlawDocParser = New KlawDocParser(tmpRevCoreData, LawWorkDetType.NULL, LawViewType.PGALLVIEW_PG _
                                                               , OutDocumentType.HWP, 0, 100)
            ' The parser's styled HWP output replaces the comparison HWP data. The plain HWP form
            ' is then emptied, leaving the comparison HWP as the rebuilt document.
            tmpKlaw.parseDocument(taebkContentNew, True)

            workspaceDataList.LawViewMainLawDataList _
                             .LawViewLawSubUtil(LawViewType.PGALLVIEW_PG, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.JUMUN_CMP_HWP).HwpData = tmpKlaw.m_style_hwpd_ori '저장

            '텍스트 이력 추가
            workspaceDataList.LawViewMainLawDataList _
                             .LawViewLawSubUtil(LawViewType.PGALLVIEW_PG, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.JUMUN_HTML).HwpData = taebkContent
            workspaceDataList.LawViewMainLawDataList _
                             .LawViewLawSubUtil(LawViewType.PGALLVIEW_PG, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.JUMUN_HWP).HwpData = ""

            '조 자동번호 이력 세팅
            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso _
                workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.JAE_GAEJEONG_PART_ALL Then

                Dim ListWorkDetType = LawEditorProgramInfo.LawConfigWorkTab
                Dim moveTabNo As Integer = -1

                For i As Integer = 0 To ListWorkDetType.Count - 1
                    Dim tmpLawWorkDetType As Dictionary(Of LawWorkDetType, String) = ListWorkDetType(i)

                    Dim lawdetTypeName As String = LawUtilCom.LawTabTextCreate(tmpLawWorkDetType)

                    If lawdetTypeName = "개정문 / 대비표" Then
                        moveTabNo = i + 1
                        Exit For
                    End If
                Next

                '조자동번호 세팅
                frmMain.moveTabTo(LawViewType.PGALLVIEW_PG, -1)
                ' Me.workspaceDataList is the property captured at construction, not the local
                ' variable of the same name.
                Dim filrAnlr As LawFileAnalyzer = New LawFileAnalyzer(frmMain, LawAnalyzerType.EDITOR, Me.workspaceDataList, frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData, LawViewType.PGALLVIEW_PG, LawWorkDetType.JUMUN_CMP_HWP)
                filrAnlr.AnalyzerWorkStart()

                '조 자동번호 이력 세팅으로 이동
                If moveTabNo >= 0 Then
                    frmMain.moveTabTo(LawViewType.PGALLVIEW_PG, moveTabNo)
                End If
            Else
                frmMain.moveTabTo(LawViewType.PGALLVIEW_PG, -1)
            End If

            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
            End If

            LoadingHelper.LoadingClose()

        Catch ex As Exception
            UtilLog.DateLog(ex)
            If Me.frmMain.workspaceDataList IsNot Nothing AndAlso Me.frmMain.workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                Me.frmMain.workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
            End If
            LoadingHelper.LoadingClose()
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Builds the 타법개정 text from the workspace's 타법 list and applies it to the 부칙 through the main
    ''' back worker. It uses the same STYLE_B/STYLE_I bracketing and early exit on Nothing as
    ''' SetBodyWrite.
    ''' </summary>
    Public Sub SetADWrite()

        Try
            LoadingHelper.NowLoading("부칙에 반영", "", False, False)

            Dim workspaceDataList As LawViewMainList = Me.frmMain.workspaceDataList

            LoadingHelper.ProgressBarInitSecond(0, workspaceDataList.LawViewMainDataListTabeob.Count, 1)

            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_B
            End If

            Dim tmpOtherLawUtil As OtherLawUtil = New OtherLawUtil(workspaceDataList)

            ' Unlike SetBodyWrite, this uses the overload without an argument, and the result goes
            ' straight to applyADContents rather than through a parser.
            Dim tabContentText2 As String = tmpOtherLawUtil.TabeobRevContentCreate()


            If tabContentText2 Is Nothing Then
                If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                    workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
                End If
                LoadingHelper.LoadingClose()
                Exit Sub
            End If

            Me.frmMain.mainBackWorker.applyADContents(tabContentText2, True)


            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
            End If

            LoadingHelper.LoadingClose()

        Catch ex As Exception
            UtilLog.DateLog(ex)
            If Me.frmMain.workspaceDataList IsNot Nothing AndAlso Me.frmMain.workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                Me.frmMain.workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.STYLE_I
            End If
            LoadingHelper.LoadingClose()
        Finally

        End Try


    End Sub

End Class

#End Region
