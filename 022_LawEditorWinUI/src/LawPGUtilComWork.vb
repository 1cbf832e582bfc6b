' Helpers for a law-drafting workspace that read HWP documents through a throwaway LEHwpEdit
' instance and write what they find into the workspace's view lists and data tables. One path
' checks whether a plan holds only promulgation text and, if the user agrees, splits it with
' PlanDocumentParser and runs LawFileAnalyzer over the result. Another turns attachment rows from
' the file server into OldLaw or FM view entries, optionally downloading the before and after
' files. Addendum parsing walks paragraphs once to register effective dates and validity periods,
' rebuilds the sorted effective-date table, then resumes from where it stopped to feed other-law
' revision paragraphs to parseAdOtherLaw.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.TextParser
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure.SearchReplace
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com


Partial Public Class LawPGUtilComWork

#Region "MemberVariable"

    Dim textCorrUtil As New TextCorrectUtil

    Dim joRevParaIndex As List(Of Integer)
    Dim joRevCommandDesc As List(Of String)

    Dim joRevPartList As List(Of LawPart)

#End Region

    ''' <summary>
    ''' 공포문 확인 후 신규작성 체크
    ''' </summary>
    ''' <returns>true : 정상, false : 공포문 이관 실행</returns>
    ''' <remarks></remarks>
    Public Function readPlanText(ByRef frmMainNew As frmMain)

        ' The result starts True and becomes False only when the promulgation-only condition below
        ' holds, whatever the user answers to the prompt.
        Dim resultFlag As Boolean = True

        '330, 334 단/연결장 HWP파일 확인
        Dim OrgPlan330HwpData = (frmMainNew.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Plan).GetLawData _
                                                ("").LawViewHwpData.Item(LawWorkDetType.단연결장案)).HwpData

        ' All three documents come from the same Plan entry fetched with an empty key, each from a
        ' different LawWorkDetType slot.
        Dim OrgPlan334HwpData = (frmMainNew.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Plan).GetLawData _
                                                ("").LawViewHwpData.Item(LawWorkDetType.본칙연혁案)).HwpData

        ' The reason slot is the one whose emptiness, together with the 334 slot, decides whether
        ' the plan counts as promulgation text only.
        Dim OrgPlanApHwpData = (frmMainNew.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Plan).GetLawData _
                                            ("").LawViewHwpData.Item(LawWorkDetType.제개정이유案)).HwpData


        '330,334,부칙 텍스트 추출 및 trim
        Dim TrimPlan330HwpText As String = ""
        Dim TrimPlan334HwpText As String = ""
        Dim TrimPlanApHwpText As String = ""

        ' One editor is reused for all three documents: each SetData replaces the previous
        ' content, so each GetText must run before the next load, and the Finally block disposes
        ' the editor on every path.
        Dim hwpEdit1 As New LEHwpEdit()
        ' If the thread is interrupted or aborted partway, those exceptions are swallowed and the
        ' texts not yet read stay empty, so the check below sees them as missing.
        Try
            Dim text330 As String
            hwpEdit1.UtilHwp.SetData(OrgPlan330HwpData, False)
            text330 = hwpEdit1.UtilHwp.GetText(False)
            ' Only the length of the trimmed text is used afterwards, to tell documents with
            ' content from empty ones.
            TrimPlan330HwpText = UtilString.TrimAll(text330)

            Dim text334 As String
            hwpEdit1.UtilHwp.SetData(OrgPlan334HwpData, False)
            text334 = hwpEdit1.UtilHwp.GetText(False)
            TrimPlan334HwpText = UtilString.TrimAll(text334)

            Dim textAp As String
            hwpEdit1.UtilHwp.SetData(OrgPlanApHwpData, False)
            textAp = hwpEdit1.UtilHwp.GetText(False)
            TrimPlanApHwpText = UtilString.TrimAll(textAp)
        Catch thex As System.Threading.ThreadInterruptedException

        Catch thex As System.Threading.ThreadAbortException

        Catch ex As Exception
            ' Any other failure is rethrown to the caller after the Finally block has disposed the
            ' editor.
            Throw ex
        Finally
            hwpEdit1.Dispose()
        End Try

        ' Triggers when the 330 document has text but the reason or 334 document is empty. For
        ' example, 330 holds article text, 334 is blank and the reason holds text, which gives
        ' True And (False Or True), so the function returns False.
        If TrimPlan330HwpText.Length > 0 And (TrimPlanApHwpText.Length = 0 Or TrimPlan334HwpText.Length = 0) Then

            resultFlag = False

            ' Declining still leaves resultFlag False, so the caller is told a transfer was
            ' indicated even when none ran.
            If LawEditor.FrameWork.Com.MessageHelper.openMessageYesNo _
             ("공포문을 이용해 공포법령작성을 진행하시겠습니까?") = DialogResult.Yes Then
                Dim planDocParser As New PlanDocumentParser(frmMainNew.workspaceDataList)

                ' The parser builds its own resultWorkspaceDataList instead of changing
                ' frmMainNew's workspace list in place.
                planDocParser.analyzePlanDocToDevide(frmMainNew, True)

                ' The analyzer runs only when parsing succeeded, and it works on the parser's new
                ' workspace in the Plan view.
                If planDocParser.isSuccess Then
                    Dim LawFileInfoAnalyzer As New LawFileAnalyzer(frmMainNew, LawEditor.FrameWork.Com.LawAnalyzerType.All, _
                                                                   planDocParser.resultWorkspaceDataList, _
                    planDocParser.resultWorkspaceDataList.LawViewMainLawDataList, LawViewType.Plan)

                    '분석기 실행
                    LawFileInfoAnalyzer.AnalyzerWorkStart()
                End If

            End If


        End If


        ' The function has no declared return type, so the Boolean is returned as Object.
        Return resultFlag

    End Function


    ''' <summary>
    ''' 법령종류 선정
    ''' </summary>
    ''' <param name="LawType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLawType(ByVal LawType As String) As LawEditor.FrameWork.Com.LawType
        ' The enum starts at its default value and is always overwritten by one of the branches
        ' below.
        Dim retLawType As New LawEditor.FrameWork.Com.LawType

        '제일 먼저 체크하는 부분을 법률로 설정. 이후 체크할 가능성이 높은 법령종류 순서대로 설정.
        If LawType = "법률" _
        Or LawType = "대통령령" _
        Or LawType = "총리령" _
        Or LawType = "부령" _
        Or LawType = "대법원규칙" _
        Or LawType = "훈령" _
        Or LawType = "예규" _
        Or LawType = "고시" _
        Or LawType = "공고" _
        Or LawType = "대통령훈령" _
        Or LawType = "국무총리훈령" _
        Or LawType = "조례" _
        Or LawType = "규칙" _
        Or LawType = "기타" _
        Or LawType = "지침" Then

            ' The If above lists exactly the labels handled here, so one Case always matches and
            ' the values map one to one.
            Select Case LawType
                Case "법률"
                    retLawType = LawEditor.FrameWork.Com.LawType.법률
                Case "대통령령"
                    retLawType = LawEditor.FrameWork.Com.LawType.대통령령
                Case "총리령"
                    retLawType = LawEditor.FrameWork.Com.LawType.총리령
                Case "부령"
                    retLawType = LawEditor.FrameWork.Com.LawType.부령
                Case "대법원규칙"
                    retLawType = LawEditor.FrameWork.Com.LawType.대법원규칙
                Case "훈령"
                    retLawType = LawEditor.FrameWork.Com.LawType.훈령
                Case "예규"
                    retLawType = LawEditor.FrameWork.Com.LawType.예규
                Case "고시"
                    retLawType = LawEditor.FrameWork.Com.LawType.고시
                Case "공고"
                    retLawType = LawEditor.FrameWork.Com.LawType.공고
                Case "대통령훈령"
                    retLawType = LawEditor.FrameWork.Com.LawType.대통령훈령
                Case "국무총리훈령"
                    retLawType = LawEditor.FrameWork.Com.LawType.국무총리훈령
                Case "조례"
                    retLawType = LawEditor.FrameWork.Com.LawType.조례
                Case "규칙"
                    retLawType = LawEditor.FrameWork.Com.LawType.규칙
                Case "지침"
                    retLawType = LawEditor.FrameWork.Com.LawType.지침
                Case "기타"
                    retLawType = LawEditor.FrameWork.Com.LawType.기타
            End Select
        Else
            ' Labels not in the list fall back by substring. For example, "국토교통부령" contains "부령"
            ' and maps to 부령, while "내규" maps to 기타. LawType must not be Nothing, because Contains
            ' is called on it.
            If LawType.Contains("부령") = True Then
                retLawType = LawEditor.FrameWork.Com.LawType.부령
            Else
                retLawType = LawEditor.FrameWork.Com.LawType.기타
            End If
        End If

        ' Exact matches win over the substring rule, because the list check runs first.
        Return retLawType

    End Function


    ''' <summary>
    ''' Registers every attachment row for the given law ID, sequence and effective date as a view
    ''' entry. 별표 rows go to the OldLaw view and the others to the FM view. Each entry carries both
    ''' file paths and ProEFYD, and its state records whether its content was downloaded now, can be
    ''' loaded later, or does not exist.
    ''' </summary>
    Public Sub AtAndFmAdd(ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String _
                          , ByVal workspaceDataList As LawViewMainList, ByVal ProEFYD As String, Optional ByVal bDownFiles As Boolean = False)

        Dim mDicATCHFL As Dictionary(Of String, String) = New Dictionary(Of String, String)

        '첨부파일
        Try
            '첨부파일 Open
            Dim Dao As LawEditor.Util.Com.FileServerLoadUtil = New LawEditor.Util.Com.FileServerLoadUtil(workspaceDataList)

            ' Each returned row describes one attachment, with its table flag, number, class name,
            ' display name and the paths of the file before and after revision. A Nothing table
            ' adds nothing.
            Dim rtnDtb As DataTable = Dao.GetAtFmInfoList(LS_ID, LSI_SEQ, EF_YD)

            If Not rtnDtb Is Nothing Then

                For Each rowCtl As DataRow In rtnDtb.Rows
                    ' The description label is built from the table flag, number and class name,
                    ' and becomes the entry's description in either view.
                    Dim BYL_NODESC As String = UtilString.getBylNodesc(rowCtl("BYL_TABLE_YN"), rowCtl("BYL_NO"), rowCtl("BYL_CLS_NM"))

                    ' 별표 rows (Y) are stored under the OldLaw view and all other rows under the
                    ' FM view.
                    If rowCtl("BYL_TABLE_YN") = "Y" Then


                        '별표일때
                        Dim file_path_before As String = rowCtl("FILE_PATH_BEFORE")
                        ' The before and after paths are read as strings, so each row must carry
                        ' both columns.
                        Dim file_path As String = rowCtl("FILE_PATH")
                        Dim BYL_FL_NM As String = rowCtl("BYL_NM")

                        ' ORI_DOC_YN decides the entry state. "Y" means the files exist and are
                        ' downloaded only when bDownFiles is set, "N" registers the entry as
                        ' nodata, and any other value registers nothing for the row.
                        Select Case rowCtl("ORI_DOC_YN")
                            Case "Y"
                                If bDownFiles Then


                                    Dim strData As String = ""
                                    Using hwpEditAdd As New LEHwpEdit

                                        Dim bAuth As Boolean = True
                                        ' The before file is downloaded and opened first; its data
                                        ' becomes the entry's initial content, and LawDataAdd
                                        ' returns the key used to find the entry again.
                                        Dim strHttpWebPath As String = UtilHttpWeb.HttpKlawFileDownLoad(file_path_before, , bAuth)

                                        hwpEditAdd.UtilHwp.Open(strHttpWebPath, , False)
                                        strData = hwpEditAdd.UtilHwp.GetData

                                        Dim SAVE_AT_GUBUNCD As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil _
                                                                             (LawViewType.OldLaw).LawDataAdd _
                                                                             (BYL_FL_NM, BYL_NODESC, True, strData, _
                                                                              file_path_before, file_path, LawViewDataFileStateType.none, , , ProEFYD)

                                        ' The flag is set to True again before the second
                                        ' download, so both downloads are requested the same way.
                                        bAuth = True
                                        strHttpWebPath = UtilHttpWeb.HttpKlawFileDownLoad(file_path, , bAuth)

                                        ' The editor is cleared before the after file is opened,
                                        ' so the GetData below returns only that file's content.
                                        hwpEditAdd.UtilHwp.Clear()
                                        hwpEditAdd.UtilHwp.Open(strHttpWebPath, , False)
                                        strData = hwpEditAdd.UtilHwp.GetData

                                        ' The after-revision data goes into the 연혁案 slot of the
                                        ' same entry, found through the key returned by
                                        ' LawDataAdd, so one entry holds both versions.
                                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.OldLaw).GetLawData(SAVE_AT_GUBUNCD).LawViewHwpData(LawWorkDetType.연혁案).HwpData() = strData

                                    End Using
                                Else
                                    ' Without download the entry gets empty data and the
                                    ' noLoadDrive state but keeps both paths.
                                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil _
                                    (LawViewType.OldLaw).LawDataAdd(BYL_FL_NM, BYL_NODESC, _
                                                                    True, "", file_path_before, file_path, _
                                                                    LawViewDataFileStateType.noLoadDrive, , , ProEFYD)

                                End If

                            ' The row is still registered so the attachment appears in the view,
                            ' marked as having no file.
                            Case "N"
                                '구법에 파일이 없음
                                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.OldLaw).LawDataAdd _
                                (BYL_FL_NM, BYL_NODESC, True, "", file_path_before, file_path, _
                                 LawViewDataFileStateType.nodata, , , ProEFYD)

                        End Select

                    Else

                        Dim file_path_before As String = rowCtl("FILE_PATH_BEFORE")
                        Dim file_path As String = rowCtl("FILE_PATH")
                        Dim BYL_FL_NM As String = rowCtl("BYL_NM")

                        ' Non-별표 rows follow the same three cases as above but are stored in the
                        ' FM view.
                        With workspaceDataList.LawViewMainLawDataList

                            ''03-07. 원문, 시행일법령 첨부파일
                            Select Case rowCtl("ORI_DOC_YN")
                                ' For "Y" rows, the FM entry gets the before file as its content
                                ' and the after file in its 연혁案 slot.
                                Case "Y"

                                    '파일 로드지정시
                                    '개정문 첨부파일 생성 및 로드
                                    If bDownFiles Then

                                        Using hwpEditAdd As New LEHwpEdit
                                            Dim strData As String

                                            Dim bAuth As Boolean = True
                                            Dim strHttpWebPath As String = UtilHttpWeb.HttpKlawFileDownLoad(file_path_before, , bAuth)

                                            hwpEditAdd.UtilHwp.Open(strHttpWebPath, , False)
                                            strData = hwpEditAdd.UtilHwp.GetData

                                            ' No state argument is passed here, so LawDataAdd's
                                            ' default applies to downloaded FM entries.
                                            Dim SAVE_FL_GUBUNCD As String = .LawViewLawSubUtil(LawViewType.FM).LawDataAdd _
                                                                                (BYL_FL_NM, BYL_NODESC, True, strData, _
                                                                                 file_path_before, file_path, , , , ProEFYD)

                                            ' As in the OldLaw branch, the flag is reset and the
                                            ' editor is cleared before the after file is loaded
                                            ' into the same editor.
                                            bAuth = True
                                            strHttpWebPath = UtilHttpWeb.HttpKlawFileDownLoad(file_path, , bAuth)

                                            hwpEditAdd.UtilHwp.Clear()
                                            hwpEditAdd.UtilHwp.Open(strHttpWebPath, , False)
                                            strData = hwpEditAdd.UtilHwp.GetData

                                            '개정법령 추가로드
                                            .LawViewLawSubUtil(LawViewType.FM).GetLawData(SAVE_FL_GUBUNCD) _
                                                        .LawViewHwpData(LawWorkDetType.연혁案).HwpData() = strData

                                        End Using

                                    Else
                                        '개정문 첨부파일 미로드시
                                        .LawViewLawSubUtil(LawViewType.FM).LawDataAdd(BYL_FL_NM, BYL_NODESC, _
                                                                                       True, "", file_path_before, _
                                                                                       file_path, LawViewDataFileStateType.noLoadDrive, , , ProEFYD)
                                    End If

                                ' Same nodata handling as the OldLaw branch, under the FM view.
                                Case "N"
                                    '개정문 첨부파일 미로드시
                                    .LawViewLawSubUtil(LawViewType.FM).LawDataAdd(BYL_FL_NM, BYL_NODESC, _
                                                                                    True, "", file_path_before, _
                                                                                    file_path, LawViewDataFileStateType.nodata, , , ProEFYD)
                            End Select
                        End With
                    End If

                Next

            End If

        Catch ex As NullReferenceException
        Catch thex As System.Threading.ThreadAbortException

        Catch thex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' A NullReferenceException or thread abort/interrupt ends the loop silently, leaving
            ' only the rows already added. Any other exception shows the server-not-working alert
            ' and is not rethrown.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Returns "서식" for "N" and "별표" for "Y", and True for any other value, including Nothing; the
    ''' return type is untyped Object.
    ''' </summary>
    Public Function BYL_TABLE_CHK(ByVal BYL_TABLE_YN As String)
        Try
            If BYL_TABLE_YN = "N" Then
                Return "서식"
            ElseIf BYL_TABLE_YN = "Y" Then
                Return "별표"
            End If
        Catch thex As System.Threading.ThreadAbortException

        Catch thex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' The False return after the alert can only be reached if the string comparisons
            ' throw.
            MessageHelper.openMessageBox("별표서식체크 에러", ex)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' 분석부칙체크
    ''' </summary>
    ''' <param name="sData">부칙텍스트</param>
    ''' <remarks></remarks>
    Public Sub ADParse(ByVal sData As String, ByVal LawANCDate As String, ByVal workspaceDataList As LawViewMainList, ByRef inPartErrList As List(Of String))
        '2011-11-23
        '부칙체크
        Using hwpEdit1 As New LEHwpEdit
            ' pPara becomes the last paragraph index scanned and nowPara the first, taken from the
            ' two GetPos calls after the cursor moves below.
            Dim pSP As Long
            Dim pEP As Long
            Dim pPara As Long
            Dim pPos As Long
            Dim ParaTxt As String
            Dim nowPara As Long
            Try
                '데이터 설정
                hwpEdit1.UtilHwp.SetData(sData, False)
                '데이터 설정후 첫번째 문단을 확인
                ParaTxt = ""
                ' The first move and GetPos supply the loop's upper bound pPara. The second move
                ' sets the cursor where reading starts, and nowPara records that start.
                hwpEdit1.UtilHwp.MovePos(3)
                hwpEdit1.UtilHwp.GetPos(pSP, pPara, pPos)
                hwpEdit1.UtilHwp.MovePos(2)
                hwpEdit1.UtilHwp.GetPos(pSP, nowPara, pPos)

                '시행일문단 등록
                Dim dtbEfDate As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.EffectDay)
                ' The row count before parsing lets the loop tell whether parseAdEfDateContents
                ' actually added an effective-date row.
                Dim iEfDateCount = dtbEfDate.Rows.Count


                ' The part type locks to the first paragraph type other than None and LawPart, so
                ' later title checks only match paragraphs at that same level.
                Dim iPartType As LawPartType = LawPartType.None
                Dim iSPPara As Long = nowPara
                ' The two flags make effective-date and validity-period parsing happen at most
                ' once each.
                Dim bIsEffectDateChk As Boolean = False
                Dim bIsValidDateChk As Boolean = False

                Dim strEfDateFullText As String = ""

                '////문단종료
                For nowPara = iSPPara To pPara
                    iSPPara = nowPara
                    hwpEdit1.UtilHwp.GetTextPara(ParaTxt)

                    Dim paraPartType As LawPartType = IndexParser.ITEM_LIST_TYPE(ParaTxt)

                    If iPartType = LawPartType.None OrElse iPartType = LawPartType.LawPart Then
                        iPartType = paraPartType
                    End If

                    '01. 시행일 체크
                    If bIsEffectDateChk = False And ParaTxt.Length > 0 AndAlso ParaTxt.Contains("시행") Then

                        ' The full paragraph is kept so its effective-date sentence can be stored
                        ' with the default row added below.
                        strEfDateFullText = ParaTxt
                        'AD_EFFECTIVE
                        parseAdEfDateContents(ParaTxt, LawANCDate, workspaceDataList, inPartErrList)

                        '시행일관련 strEfDateFullText 값 가져오기
                        If strEfDateFullText.IndexOf("시행일)") >= 0 Then
                            ' Example: "제1조(시행일) 이 법은 공포한 날부터 시행한다. 다만…" keeps what follows "시행일)"
                            ' and is then cut after the first period, giving " 이 법은 공포한 날부터
                            ' 시행한다.".
                            strEfDateFullText = strEfDateFullText.Substring(strEfDateFullText.IndexOf("시행일)") + "시행일)".Length)
                        End If

                        ' The test is > 0, so a period at position 0 leaves the text uncut.
                        If strEfDateFullText.IndexOf(".") > 0 Then
                            strEfDateFullText = strEfDateFullText.Substring(0, strEfDateFullText.IndexOf(".") + 1)
                        End If

                        ' The flag is set only when rows were added. Otherwise a later paragraph
                        ' containing "시행" is parsed again.
                        If dtbEfDate.Rows.Count > 0 Then
                            If dtbEfDate.Rows.Count > iEfDateCount Then
                                bIsEffectDateChk = True
                            End If
                        End If

                        '02. 유효기간 체크
                    ElseIf bIsValidDateChk = False And ParaTxt.Length > 0 _
                        AndAlso (ParaTxt.IndexOf("유효기간)") > 0 Or ParaTxt.IndexOf("유효기간 등)") > 0) _
                        AndAlso iPartType = paraPartType Then
                        ' Validity titles count only at the locked part level and are parsed once.
                        parseAdValidDateContents(ParaTxt, workspaceDataList)
                        bIsValidDateChk = True
                    ElseIf bIsValidDateChk = False And ParaTxt.Length > 0 _
                        AndAlso (ParaTxt.IndexOf("의 개정)") > 0 Or ParaTxt.IndexOf("의 개정 등)") > 0 Or ParaTxt.IndexOf("의 改正)") > 0) _
                        AndAlso iPartType = paraPartType Then
                        ' A revision title at the locked level ends the scan, but only while no
                        ' validity period has been found; after one is found, this branch never
                        ' matches.
                        Exit For
                    End If
                    ' On Exit For, the cursor stays on the paragraph that ended the scan, which is
                    ' where the next loop starts.
                    hwpEdit1.UtilHwp.MoveNextPara()
                Next

                'AD_EFFECTIVE
                ' EFFECT등록 2011-11-29
                If dtbEfDate.Rows.Count = 0 Then
                    ' With no effective date found, a default "기본" row uses the promulgation date
                    ' and the captured sentence, which stays empty if no paragraph contained "시행".
                    workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate _
                     ("기본", LawANCDate, "Y", "ANC", "", strEfDateFullText)
                    ' The table is fetched again so the sort below sees the added row.
                    dtbEfDate = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.EffectDay)
                End If

                'Sort 조정
                Dim dvDtb As DataView = New DataView(dtbEfDate)
                ' ToTable builds a new table sorted by DATE ascending that keeps the original
                ' table name.
                dvDtb.Sort = "DATE ASC"
                dtbEfDate = dvDtb.ToTable
                '기존 DataTable 삭제 후 적용
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataSet.Tables.Remove(dtbEfDate.TableName)
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataSet.Tables.Add(dtbEfDate)

                '=============================================================================================================================
                '부칙기타문단 있는지 체크. 있으면 parseAdOtherLaw 로직 실행
                If workspaceDataList.LawViewMainLawDataList.LawLSID <> "" Then
                    '부칙 : 기타법령 2014.01.08
                    For nowPara = iSPPara To pPara
                        ' Other-law parsing runs only when the workspace has a law ID. This scan
                        ' resumes from the first loop's stopping point and finds the first
                        ' other-law revision title.
                        iSPPara = nowPara
                        hwpEdit1.UtilHwp.GetTextPara(ParaTxt)
                        If UtilString.hasMatches(ParaTxt, PatternDefined.AD_TITLE_OTHERLAW_REVISION) = True Then
                            Exit For
                        End If
                        hwpEdit1.UtilHwp.MoveNextPara()
                    Next

                    ' From that title to pPara, each paragraph goes to parseAdOtherLaw; the loop
                    ' stops early when ParaTxt equals "STEP:SKIP" after the call.
                    For nowPara = iSPPara To pPara
                        hwpEdit1.UtilHwp.GetTextPara(ParaTxt)
                        parseAdOtherLaw(ParaTxt, workspaceDataList)
                        hwpEdit1.UtilHwp.MoveNextPara()

                        If ParaTxt = "STEP:SKIP" Then
                            Exit For
                        End If
                    Next
                End If
            Catch thex As System.Threading.ThreadInterruptedException

            Catch thex As System.Threading.ThreadAbortException

            Catch ex As Exception
                ' Thread interrupt and abort are swallowed; other exceptions propagate after the
                ' Using block disposes the editor.
                Throw ex
            End Try
        End Using
    End Sub

End Class
