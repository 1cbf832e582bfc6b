' Turns the analyzer's HWP documents into the parsed law structures and per-view HWP slots that
' the editor works on. StructCreate fills the ORG and REV_ORI slots of the main law view and the
' original and modified part law lists. It either parses the documents with KlawDocParser or
' reuses server-saved styled data, and it can upload the styled original. StructDataPrint fills
' the REV_CMD, OPINION and PLAN slots. For maintenance work it also runs CommandAnalyzer over the
' part law lists and calls updateRevisionCommand once per article row to build a separate revision
' command document for each row. DataEtcProcess sets notice dates and loads two template documents
' for registration work. All methods share their state through AzData, AzWSDL and AzLVML rather
' than through parameters.
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com
Imports System.Threading

''' <summary>
''' 새로운 문서 처리(문서 구조를 개체화하고 새문서, 문서 분석)미고
''' 기타 데이터 처리
''' </summary>
''' <remarks></remarks>
Public Class FileNew
    Inherits ProcessManager
#Region " 생성자 정의 (ProcessManager)"
    ''' <summary>
    ''' Passes the analyzer data on to the ProcessManager constructor; nothing else is set up here.
    ''' </summary>
    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub
#End Region 

#Region " 데이터 구조 처리 - 생성"
    ''' <summary>
    ''' 데이터 구조를 생성합니다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructCreate()

        ' Chooses one of three paths: test data parses both the current and the revision HWP;
        ' server-saved data is copied without parsing; otherwise the revision HWP is parsed once.
        ' Each path stores styled HWP into the ORG and REV_ORI slots of the main law view.
        Try
            ' Both part containers are created before branching because the parse paths assign
            ' PartLawList on them directly; an existing container is kept as it is.
            If (AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing) Then
                AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts()
            End If
            If (AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing) Then
                AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts()
            End If

            'Error List 삭제
            AzWSDL.LawViewMainLawDataList.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.NONE, ErrorType.NONE)

            '법령정보 구함
            Dim lsid As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSID
            ' The LSID, sequence and effective date identify the law for the
            ' uploadStyledHwpToServer calls further down.
            Dim lsiseq As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSISeq
            Dim efdate As String = AzData.workspaceDataList.LawViewMainLawDataList.LawEFDate_ori
            Dim HwpOriHwpData As String = ""
            ' work_det is reassigned before every slot access, so its value only selects which
            ' HwpData slot the next line touches.
            Dim work_det As LawWorkDetType = LawWorkDetType.ORG

            If AzWSDL.IsTestData Then
                Dim doc_parser As KlawDocParser = Nothing

                'ORG..
                '해원 변환한후 값 할당
                work_det = LawWorkDetType.ORG
                doc_parser = New KlawDocParser(AzData.revCoreData, work_det, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
                ' When styled data is already on the server, the revision HWP data goes into the
                ' ORG slot as it is, and OriginalPart.PartLawList is not assigned on this path.
                If AzWSDL.LawViewMainLawDataList.IsHwpServerSaved Then
                    'ORG 
                    work_det = LawWorkDetType.ORG
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = AzData.HwpRevHwpData
                Else

                    'ORG 
                    work_det = LawWorkDetType.ORG
                    ' The current HWP (not the revision HWP) is parsed here; the parser's styled
                    ' original and law list become the ORG slot and the original part.
                    doc_parser = New KlawDocParser(AzData.revCoreData, work_det, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
                    Call doc_parser.parseDocument(AzData.HwpCurHwpData, True)
                    'ORG
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = doc_parser.m_style_hwpd_ori '원시
                    'BodyPartContext 에 저장
                    AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = doc_parser.m_law_list

                    If Not AzWSDL.LawViewMainLawDataList.IsHwpServerSaved Then
                        ' On the test path the upload always uses the Registration work type,
                        ' whatever LawMainDataType holds.
                        FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lsid, lsiseq, efdate, doc_parser.m_style_hwpd_ori, LawMainDataWorkType.Registration)
                    End If
                End If

                '개정..
                work_det = LawWorkDetType.ORG
                ' The revision HWP is parsed with the ORG work type. Its styled original output is
                ' stored in the REV_ORI slot, and its law list becomes the modified part.
                doc_parser = New KlawDocParser(AzData.revCoreData, work_det, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
                Call doc_parser.parseDocument(AzData.HwpRevHwpData, True)
                work_det = LawWorkDetType.REV_ORI
                AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = doc_parser.m_style_hwpd_ori  '개정...

                '정비..
                AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = doc_parser.m_law_list

            Else
                '성능 점검용..
                If AzData.HwpRevHwpData.Length < 500000 AndAlso UtilHwpCtrl.getHwpText(AzData.HwpRevHwpData).IndexOf("&#") >= 0 Then
                    '&# => 해원 변환 적용.. 최초 1번
                    AzWSDL.LawViewMainLawDataList.IsHwpServerSaved = False
                End If

                ' Before this check, a revision text shorter than 500000 characters that contains
                ' "&#" clears IsHwpServerSaved. That forces the parse branch and also allows the
                ' upload check below to pass.
                If AzWSDL.LawViewMainLawDataList.IsHwpServerSaved Then
                    'ORG
                    work_det = LawWorkDetType.ORG
                    ' Server-saved data goes unchanged into both ORG and REV_ORI. No parse runs,
                    ' so neither part law list is assigned on this path.
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = AzData.HwpRevHwpData
                    '개정 원본은 전처리만..
                    work_det = LawWorkDetType.REV_ORI
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = AzData.HwpRevHwpData
                Else
                    ' A single parse of the revision HWP yields both outputs: m_style_hwpd_ori
                    ' goes to ORG and m_style_hwpd_mod goes to REV_ORI.
                    Dim doc_parser As KlawDocParser = Nothing

                    'ORG..
                    '해원 변환한후 값 할당
                    work_det = LawWorkDetType.ORG
                    doc_parser = New KlawDocParser(AzData.revCoreData, work_det, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
                    Call doc_parser.parseDocument(AzData.HwpRevHwpData, True)
                    'ORG
                    work_det = LawWorkDetType.ORG
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = doc_parser.m_style_hwpd_ori
                    work_det = LawWorkDetType.REV_ORI
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = doc_parser.m_style_hwpd_mod
                    'BodyPartContext 에 저장
                    AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = doc_parser.m_law_list
                    ' OriginalPart receives the parser's list itself, while ModifiedPart receives
                    ' whatever LawPart.copyPartList returns for that same list.
                    AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = LawPart.copyPartList(doc_parser.m_law_list)

                    '서버에 변환된 것 업로드..
                    Dim doc_text As String = UtilHwpCtrl.getHwpText(doc_parser.m_style_hwpd_ori).Trim()
                    ' n counts the non-blank lines of the styled original's text, and the loop
                    ' stops once n reaches 4. For lines "A", "B", " ", "C", "D", "E", n runs 1, 2,
                    ' 2, 3, 4 and then exits.
                    Dim n As Integer = 0
                    ' RemoveEmptyEntries drops only zero-length pieces; lines holding nothing but
                    ' spaces are filtered by the Trim check inside the loop.
                    For Each s As String In doc_text.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                        If s.Trim.Length > 0 Then n = n + 1
                        If n > 3 Then Exit For
                    Next

                    ' The styled original is uploaded only if its trimmed text is longer than 20
                    ' characters and has at least three non-blank lines. A two-line document is
                    ' never uploaded.
                    If Not AzWSDL.LawViewMainLawDataList.IsHwpServerSaved AndAlso doc_text.Length > 20 AndAlso n > 2 Then

                        ' Registration is tested on AzWSDL.LawMainDataType and Maintenance on
                        ' AzData.workspaceDataList.LawMainDataType. Any other work type uploads
                        ' nothing.
                        If AzWSDL.LawMainDataType = LawMainDataWorkType.Registration Then
                            FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lsid, lsiseq, efdate, doc_parser.m_style_hwpd_ori, LawMainDataWorkType.Registration)
                        ElseIf AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.Maintenance Then
                            FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lsid, lsiseq, efdate, doc_parser.m_style_hwpd_ori, LawMainDataWorkType.Maintenance)
                        End If
                    End If

                End If

            End If

            ' For maintenance work, both HwpData and HwpDataORG of REV_ORI are blanked, overriding
            ' whatever the branches above stored.
            If AzWSDL.LawMainDataType = LawMainDataWorkType.Maintenance Then  'Workspace 이면 개정문 사용안함..
                '개정문 비움
                work_det = LawWorkDetType.REV_ORI
                AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpData = ""
                AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpDataORG = ""
            End If

            ' HwpDataORG of the ORG slot receives the same styled original that HwpData holds at
            ' this point, whichever path produced it.
            work_det = LawWorkDetType.ORG
            HwpOriHwpData = AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORG).HwpData
            AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(work_det).HwpDataORG = HwpOriHwpData '원시

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException

        Catch ex As Exception
            ' Any other exception goes back to the caller. The two thread exceptions above end the
            ' method without a rethrow, although the runtime re-raises ThreadAbortException at the
            ' end of its Catch block.
            Throw ex

        End Try

    End Sub
#End Region

#Region " 데이터 구조 처리 - 추가 2(원문비교 처리)"
    ''' <summary>
    ''' 데이터 구조 추가를 처리합니다.-미사용중(파일 열기 / 관심령) - 원문 비교로 처리
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataDiff()

    End Sub
#End Region

#Region " 데이터 구조 처리 - 추가(관심령 결과물 출력)"
    ''' <summary>
    ''' 데이터 구조 추가를 처리합니다.-미사용(관심령 결과물 출력)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataPrint()

        ' Fills the REV_CMD, OPINION and PLAN slots of the main law data, keeping slots that
        ' already hold data. For maintenance work it then rebuilds a revision command for each
        ' article row.
        Try
            ' The secondary progress bar runs from 0 to 100 in steps of 10; the steps below jump
            ' it to 30, 80, 90 and 95.
            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            Dim ViewMainLawData As View.LawViewMainLawDataSub = Nothing
            Dim hwp_rev_cmd As HwpRevisedCommand = Nothing
            Dim work_det As LawWorkDetType

            ' Every slot read and write in the first part goes through this object, taken from
            ' AzData.ViewMainLawData. The maintenance loop further down writes through AzLVML
            ' instead.
            ViewMainLawData = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("")
            hwp_rev_cmd = New HwpRevisedCommand()

            Const overview_text As String = "문서 양식을 가져오고 있습니다."
            ' Each loading message and progress step is guarded by bFirstShow = -1, so nothing is
            ' shown for any other value.
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.LoadingMessage("", overview_text)
            End If

            If LoadingHelper.bFirstShow = -1 Then : LoadingHelper.ProgressBarPerformStep(30, "") : End If

            '개정문 데이터 구조
            If Not AzData.workspaceDataList.IsTestData Then

                '1. 수정인 경우, 문서를 정비문으로 변환
                If String.IsNullOrEmpty(ViewMainLawData.LawViewHwpData(LawWorkDetType.REV_CMD).HwpData) Then
                    ' An empty REV_CMD slot stays an empty string for the modification revision
                    ' type. Every other type receives a new document from getNewRevContHwp.
                    If (AzData.revCoreData.m_rev_type = LawRevType.REV_TYPE_MOD) Then
                        ViewMainLawData.LawViewHwpData(LawWorkDetType.REV_CMD).HwpData = ""
                    Else
                        ViewMainLawData.LawViewHwpData(LawWorkDetType.REV_CMD).HwpData = CType(hwp_rev_cmd.getNewRevContHwp(AzData.revCoreData, "", LawViewType.MAIN), String)
                    End If
                End If

                '개정문 변환(통지서 / 의견으로 옮김 - 2013. 3. 18)
                Dim lEHwpEdit_Main As New LEHwpEdit()
                ' The REV_CMD document is loaded into an editor, setFontEseldavo is applied with
                ' the computed title, and the result is read back. The Using block disposes the
                ' editor afterwards.
                Using lEHwpEdit_Main
                    lEHwpEdit_Main.SetData(ViewMainLawData.LawViewHwpData(LawWorkDetType.REV_CMD).HwpData, False)

                    Dim rev_doc_title As String = ""
                    rev_doc_title = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_etcn, AzData.revCoreData.m_rev_type, True)
                    hwp_rev_cmd.setFontEseldavo(lEHwpEdit_Main, rev_doc_title, AzData.revCoreData.m_doc_name, AzData.revCoreData.m_rev_type)

                    ViewMainLawData.LawViewHwpData(LawWorkDetType.REV_CMD).HwpData = lEHwpEdit_Main.UtilHwp.GetData(False)
                End Using
            End If

            '2. 의견서 (빈문서)
            If LoadingHelper.bFirstShow = -1 Then : LoadingHelper.ProgressBarPerformStep(80, "") : End If
            ' The opinion document is generated by m_revc_help.getHwp only when the OPINION slot
            ' is empty, so an existing opinion is never replaced.
            If String.IsNullOrEmpty(ViewMainLawData.LawViewHwpData(LawWorkDetType.OPINION).HwpData) Then
                work_det = LawWorkDetType.ORG
                Dim rev_opinion As String = ""
                work_det = LawWorkDetType.OPINION
                rev_opinion = AzData.revCoreData.m_revc_help.getHwp(work_det, LawViewType.MAIN, False, Nothing)
                ViewMainLawData.LawViewHwpData(work_det).HwpData = rev_opinion
            End If

            '3. 통지서 (빈문서)
            If LoadingHelper.bFirstShow = -1 Then : LoadingHelper.ProgressBarPerformStep(90, "") : End If
            ' The plan builder is constructed in every case, but newDocument is called only when
            ' the PLAN slot is empty.
            Dim rev_law_plan As New HwpRevisedLawPlan(AzData.ViewMainLawData.LawContentPlanType, AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)
            If String.IsNullOrEmpty(ViewMainLawData.LawViewHwpData(LawWorkDetType.PLAN).HwpData) Then
                work_det = LawWorkDetType.ORG
                Dim rev_plan As String = ""
                work_det = LawWorkDetType.PLAN
                rev_plan = rev_law_plan.newDocument(AzData.revCoreData)
                ViewMainLawData.LawViewHwpData(work_det).HwpData = rev_plan
            End If

            '개정본 검토시에만 사용.(정비시에는 사용하지 않음.)
            If LoadingHelper.bFirstShow = -1 Then : LoadingHelper.ProgressBarPerformStep(95, "") : End If
            ' In maintenance work, one revision command document is built for each row of the
            ' ARTICLE table.
            If AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.Maintenance Then
                Dim dt_article As DataTable = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.ARTICLE)
                Dim Hwp_ORG_Law As String = ViewMainLawData.LawViewHwpData(LawWorkDetType.ORG).HwpData
                Dim save_ef_date As String = AzData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate
                ' The plan document copied into every row comes from the workspace list's main law
                ' data, not from ViewMainLawData.
                Dim ViewTempMainLawData As View.LawViewMainLawDataSub = AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("")

                Dim Hwp_Plan_New As String = ViewTempMainLawData.LawViewHwpData(LawWorkDetType.PLAN).HwpData

                ' The revision command content is parsed into objects before analysis. The part
                ' containers are recreated if null because CommandAnalyzer is handed their
                ' PartLawList values.
                AzData.revCoreData.getDocumentParser(LawWorkDetType.REV_CMD, LawViewType.MAIN, True).toObject(AzData.HwpRevContHwpData, False, True)
                If (AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing) Then
                    AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts()
                End If
                If (AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing) Then
                    AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts()
                End If
                Dim revisedCommandAnalyzer As New CommandAnalyzer(AzData.revCoreData, AzData.revCoreData.m_revl_grp_list, AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList, AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList)
                ' The analyzer runs over m_revl_grp_list and the original and modified part law
                ' lists; updateRevisionCommand later filters m_revl_grp_list.
                revisedCommandAnalyzer.analyze()
                ' 중복된 조문 존재시 예외처리
                ' ㄱ) 조번호 검출
                Dim revisedEachJomunCountList As List(Of String) = New List(Of String)
                Dim revisedEachJomunDesclist As List(Of Integer) = New List(Of Integer)
                ' Collects the article names of every row except "기본", walking the rows from last
                ' to first. The resulting string list is what updateRevisionCommand receives as
                ' allIndexDescList.
                For i = dt_article.Rows.Count - 1 To 0 Step -1
                    If dt_article.Rows(i).Item("JOMUN") <> "기본" Then
                        IndexParser.getIncludedIndiesList(dt_article.Rows(i).Item("JOMUN"), revisedEachJomunCountList, revisedEachJomunDesclist, True, True)
                    End If
                Next

                For i = 0 To dt_article.Rows.Count - 1
                    ' Each row's DATE becomes AzLVML.LawSelectEFDate and is also passed to
                    ' LawDataAdd, so the slot writes that follow are made after that row's entry
                    ' is added.
                    AzLVML.LawSelectEFDate = dt_article.Rows(i).Item("DATE")

                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).LawDataAdd(AzData.ViewMainLawData.LawName, "본문1", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.HWP_View, LawRevPartType.CONTENTS, dt_article.Rows(i).Item("DATE"))
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN).HwpData = Hwp_Plan_New '정비문
                    ' Only the first row carries the original law text; every later row gets an
                    ' empty ORG document and an empty REV_ORI document.
                    If (i = 0) Then
                        AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORG).HwpData = Hwp_ORG_Law '원문
                    Else
                        AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORG).HwpData = "" '원문 : 빈문서
                    End If
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.REV_ORI).HwpData = ""
                    Dim strcom_tmp_s As String = ""
                    ' The row count is passed as totalCount; with exactly one row,
                    ' updateRevisionCommand appends every attachment.
                    strcom_tmp_s = updateRevisionCommand(AzData.HwpRevContHwpData, dt_article.Rows(i).Item("JOMUN"), revisedEachJomunCountList, dt_article.Rows.Count)
                    AzLVML.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.REV_CMD).HwpData = strcom_tmp_s
                    '조문별 내용을 개별 구조에 할당

                    Dim rc As New RevisionCommandUtil(AzData.workspaceDataList, AzLVML)
                    ' A new RevisionCommandUtil divides the revision command once the row's PLAN,
                    ' ORG, REV_ORI and REV_CMD slots have all been set.
                    rc.DivisionAllRevisionCommand()
                Next

                ' Restores the date read into save_ef_date before the loop changed the selected
                ' date for each row.
                AzData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = save_ef_date
            End If

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException

        Catch ex As Exception
            Throw ex

        End Try

    End Sub


#End Region

#Region " 기타 데이터 처리"
    ''' <summary>
    ''' 조번호별 정비문 자동생성
    ''' </summary>
    ''' <param name="cmdOriginalHwpData">정비문</param>
    ''' <param name="joIndexDescList">조번호</param>
    ''' <returns>조번호별로 분리된 정비문</returns>
    ''' <remarks></remarks>
    Public Function updateRevisionCommand(cmdOriginalHwpData As String, _
                                          joIndexDescList As String, _
                                          allIndexDescList As List(Of String), totalCount As Integer) As String
        ' If ThreadInterruptedException occurs, it is passed on to the caller.
        Dim editedHwpData As String = ""

        ' Loads the full revision command, keeps only the command groups and parts that belong to
        ' the requested articles, and clears the document. It then writes those groups back as
        ' formatted paragraphs, appends matching attachments, and returns the restyled HWP data.
        Dim cmdOriginalHwp As LawEditor.FrameWork.HwpControl.LEHwpEdit = New FrameWork.HwpControl.LEHwpEdit()

        Using cmdOriginalHwp
            Try

                Dim revision_doc_title As String
                revision_doc_title = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, _
                                                                       AzData.revCoreData.m_docm_grp, _
                                                                       AzData.revCoreData.m_docm_type, _
                                                                       AzData.revCoreData.m_docm_etcn, _
                                                                       AzData.revCoreData.m_rev_type, _
                                                                       True)

                Dim start_x As Integer, start_y As Integer
                Dim cur_list As Integer, cur_pos As Integer
                Dim row_index As Integer

                '문단이 아닌 컨트롤 찾기 위해 필요.
                cmdOriginalHwp.UtilHwp.SetData(cmdOriginalHwpData, False)

                Dim revisedCommand As New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)
                ' getContPosHwp locates the body context of the command document and writes its
                ' results into start_x and row_index.
                revisedCommand.getContPosHwp(cmdOriginalHwp, RevionCommandContextType.REV_COMMAND_TREATY_CONTENTS_BODY, start_x, row_index, Nothing, Nothing)

                '문서의 끝으로 이동
                cmdOriginalHwp.UtilHwp.MovePos(3)
                cmdOriginalHwp.UtilHwp.GetPos(cur_list, start_y, cur_pos)

                Dim lawDescStack As List(Of String) = New List(Of String)
                Dim lawDescTypeStack As List(Of LawPartType) = New List(Of LawPartType)
                Dim revCmdGroupList As New List(Of RevCommandGroup)
                Dim oldContentEnter As Boolean = False
                Dim deletedArticle As New List(Of String)
                ' The "기본" row switches to collecting mode. Names are checked against
                ' allIndexDescList, and only the parts that match none of the listed articles are
                ' kept.
                If joIndexDescList.Equals("기본") Then
                    oldContentEnter = True
                End If

                '대제목, 조, 호, 목, 문단 중 호 또는 목 단위로 제거..
                For Each srcCommandGroup As RevCommandGroup In AzData.revCoreData.m_revl_grp_list
                    Dim chkRevCommandGroup As New RevCommandGroup
                    chkRevCommandGroup = CType(srcCommandGroup.Clone(), RevCommandGroup)
                    chkRevCommandGroup.m_revl_indi_list = New List(Of RevCommandPart)

                    If srcCommandGroup.m_revl_indi_type <> RevCommandDescType.ARTICLE Then
                        revCmdGroupList.Add(chkRevCommandGroup)
                        Continue For
                    End If


                    Dim descText As String = ""
                    For Each srcCommandPart As RevCommandPart In srcCommandGroup.m_revl_indi_list
                        Dim chkRevCommandPart As New RevCommandPart
                        chkRevCommandPart = CType(srcCommandPart.Clone(), RevCommandPart)
                        chkRevCommandPart.m_indx_desc_list = New List(Of String)
                        Dim bool As Boolean = False

                        '조문명
                        If Not (srcCommandPart.m_indx_desc_list Is Nothing) AndAlso srcCommandPart.m_indx_desc_list.Count > 0 Then
                            ' Only the first index name of a part is used for matching against the
                            ' article names.
                            Dim originalJomunName As String = srcCommandPart.m_indx_desc_list(0)
                            Dim hasSameDesc As Boolean = False
                            descText = originalJomunName

                            '처리할 조문목록 리스트
                            Dim fixJomunNameList As New List(Of String)
                            Dim fixJomunCountList As New List(Of Integer)
                            If oldContentEnter Then
                                fixJomunNameList = allIndexDescList
                            Else
                                IndexParser.getIncludedIndiesList(joIndexDescList, fixJomunNameList, fixJomunCountList, True, True)
                            End If

                            For Each fixJomunName In fixJomunNameList

                                ' Both names are compared with spaces removed. The original must
                                ' start with the article name, and what follows must not start
                                ' with "의". For article "제3조", "제3조제1항" matches but "제3조의2" does
                                ' not.
                                If (originalJomunName.Replace(" ", "").StartsWith(fixJomunName.Replace(" ", "")) And (originalJomunName.Replace(" ", "").Trim.Replace(fixJomunName.Replace(" ", ""), "").StartsWith("의") = False)) Then
                                    hasSameDesc = True

                                    If oldContentEnter Then Exit For

                                    bool = True
                                    chkRevCommandPart.m_indx_desc_list.Add(originalJomunName)

                                End If
                            Next

                            ' In collecting mode a part is kept only when no listed article
                            ' matched it. In normal mode a part is added once for each article
                            ' name it matches.
                            If oldContentEnter And hasSameDesc = False Then 'oldContentEnter 조문조건 없음
                                bool = True
                                chkRevCommandPart.m_indx_desc_list.Add(originalJomunName)

                            End If
                            '기본
                        End If

                        ' For each kept part that is an inserted or renewed attachment, every name
                        ' starting with "별표" or "별지" goes into deletedArticle once. That list
                        ' later selects which attachments are appended.
                        If bool Then '조문이 존재할때
                            For Each originalJomunName In srcCommandPart.m_indx_desc_list
                                '본문 외의 별표, 별지 정비문일 경우 조문에 선택되어 있지 않아도 출력
                                If (srcCommandPart.m_rev_type = LawRevPartType.INSERTED Or srcCommandPart.m_rev_type = LawRevPartType.RENEWED) _
                                    AndAlso (srcCommandPart.m_rev_area = LawRevPartArea.ATTACHED) _
                                    AndAlso deletedArticle.Contains(originalJomunName) = False _
                                    AndAlso (originalJomunName.StartsWith("별표") Or originalJomunName.StartsWith("별지")) Then
                                    deletedArticle.Add(originalJomunName)
                                End If
                            Next
                        End If

                        If chkRevCommandPart.m_indx_desc_list.Count > 0 Then

                            '삭제시...
                            If chkRevCommandGroup.m_revl_indi_list.Count = 0 AndAlso _
                                descText.Trim.Length > 0 AndAlso _
                                chkRevCommandPart.m_rev_indi.Trim.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs) Then

                                '조명이 있고
                                Dim di As String

                                If chkRevCommandPart.m_rev_indi.Split(" "c).Length > 2 Then
                                    '항목이 있으면..
                                    di = chkRevCommandPart.m_rev_indi.Split(" "c)(1)
                                    chkRevCommandPart.m_rev_indi = chkRevCommandPart.m_rev_indi.Replace(String.Concat(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs, " ", chkRevCommandPart.m_rev_indi.Split(" "c)(1), " "), "").Trim
                                    '항목명 추출
                                    If di.Trim.Length > 0 Then

                                        ' The index stacks are renewed with the article name.
                                        ' Their entries are then joined up to and including the
                                        ' level whose type matches the second token, and that path
                                        ' is placed in front of the command text.
                                        IndexParser.renewIndexTypeList(lawDescStack, lawDescTypeStack, descText)
                                        Dim itemType As LawPartType = IndexParser.ITEM_ABBR_TYPE(di)
                                        Dim str As String = ""
                                        For i As Integer = 0 To lawDescTypeStack.Count - 1
                                            Dim tempType As LawPartType = lawDescTypeStack.Item(i)
                                            If lawDescStack.Count > i Then
                                                str = str & lawDescStack.Item(i)
                                            End If
                                            If tempType = itemType Then
                                                Exit For
                                            End If
                                        Next

                                        If str.Trim.Length > 0 Then
                                            chkRevCommandPart.m_rev_indi = str & chkRevCommandPart.m_rev_indi.Trim
                                        End If

                                    End If

                                End If
                            End If

                            ' Only parts left with at least one name enter the group, and article
                            ' groups that end up with no parts are dropped below.
                            chkRevCommandGroup.m_revl_indi_list.Add(chkRevCommandPart)
                        End If
                    Next

                    If chkRevCommandGroup.m_revl_indi_list.Count > 0 Then
                        revCmdGroupList.Add(chkRevCommandGroup)
                    End If

                Next

                cmdOriginalHwp.UtilHwp.SelectAll() '제목이나 문단 삭제 이거 빠지면... 목까지만 삭제 되는 현상 있음.. 변환 / 샘플 test 필요함 - 년도 문단 삭제시 이런 현상 없음

                cmdOriginalHwp.UtilHwp.Delete()

                cmdOriginalHwp.UtilHwp.MovePos(2)
                '열을 추적해서 문단단위로 처리하고, 부분적으로 문자열 처리함..
                Dim oldDescText As String = ""
                ' When the first group's text does not already contain the revision title, a title
                ' group is inserted at the front. It is printed centered, bold and at size 16.
                If revision_doc_title.Length > 0 AndAlso Not (revCmdGroupList Is Nothing) AndAlso revCmdGroupList.Count > 0 AndAlso Not revCmdGroupList(0).m_rev_indi_sbr.ToString.Trim().Contains(revision_doc_title.Trim()) Then
                    Dim tmp_r As New RevCommandGroup
                    tmp_r.m_rev_indi_sbr.Append(revision_doc_title)
                    tmp_r.m_revl_indi_type = RevCommandDescType.LAW_REV_NAME
                    revCmdGroupList.Insert(0, tmp_r)
                End If

                For Each tmp_r As RevCommandGroup In revCmdGroupList
                    Dim isNoList As Boolean = False
                    ' 정비문 생성 내역이 없는 경우 원본 그대로 출력

                    If tmp_r.m_revl_indi_list Is Nothing OrElse tmp_r.m_revl_indi_list.Count = 0 Then
                        If (tmp_r.m_rev_indi_sbr.ToString.Trim.Length > 0) Then
                            cmdOriginalHwp.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
                            cmdOriginalHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                            cmdOriginalHwp.UtilHwp.setFontSize(14, "")
                            cmdOriginalHwp.UtilHwp.setFontBold(False, "")
                            cmdOriginalHwp.UtilHwp.ApplyStyle(9, False)

                            Dim buchick_title As Boolean = False

                            If tmp_r.m_revl_indi_type = RevCommandDescType.LAW_REV_NAME Then '개정법률
                                cmdOriginalHwp.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                                cmdOriginalHwp.UtilHwp.setFontSize(16, "")
                                cmdOriginalHwp.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                                cmdOriginalHwp.UtilHwp.setFontBold(True, "")
                            ElseIf tmp_r.m_revl_indi_type <> RevCommandDescType.LAW_REV_NOT AndAlso (UtilString.removeBlank(tmp_r.m_rev_indi_sbr.ToString.Trim).Equals("부칙") Or UtilString.removeBlank(tmp_r.m_rev_indi_sbr.ToString.Trim).Equals("附則")) Then '부칙
                                buchick_title = True
                                cmdOriginalHwp.UtilHwp.InsertEnter(True) '전문1줄 밑에 부칙제목1줄?
                                cmdOriginalHwp.UtilHwp.InsertEnter(True) '전문1줄 밑에 부칙제목1줄?
                            End If

                            If Not tmp_r.m_rev_indi_sbr.ToString.Trim.Equals(oldDescText) Then
                                cmdOriginalHwp.UtilHwp.InsertText(UtilString.NTrim(tmp_r.m_rev_indi_sbr.ToString, False))
                                oldDescText = tmp_r.m_rev_indi_sbr.ToString
                            End If

                            If tmp_r.m_revl_indi_type = RevCommandDescType.LAW_REV_NAME Then
                                cmdOriginalHwp.UtilHwp.InsertEnter(True)
                            ElseIf buchick_title = True Then
                                cmdOriginalHwp.UtilHwp.InsertEnter(True)
                            Else
                                Dim contentExist As Boolean = False

                                For Each revPart As RevCommandPart In tmp_r.m_revl_indi_list
                                    If revPart.m_rev_type = LawRevPartType.INSERTED Or revPart.m_rev_type = LawRevPartType.RENEWED Then
                                        contentExist = True
                                    End If
                                Next
                                If contentExist = True And (tmp_r.Contents.ToString.Trim.Length > 0 Or tmp_r.m_cont_hwp_data Is Nothing = False) Then
                                    cmdOriginalHwp.UtilHwp.InsertEnter(True)
                                    cmdOriginalHwp.UtilHwp.InsertCommandHwpData(tmp_r.m_cont_hwp_data)
                                End If
                            End If
                        End If
                    Else
                        ' 정비문이 존재하는 경우
                        cmdOriginalHwp.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
                        cmdOriginalHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                        cmdOriginalHwp.UtilHwp.setFontSize(14, "")
                        cmdOriginalHwp.UtilHwp.setFontBold(False, "")
                        cmdOriginalHwp.UtilHwp.ApplyStyle(9, False)

                        Dim tmp_s As String = ""
                        ' 조문 하위항목 순회
                        For h = 0 To tmp_r.m_revl_indi_list.Count - 1
                            Dim cmdPart As RevCommandPart = tmp_r.m_revl_indi_list(h)

                            '앞과 내용이 같은 연속의 경우
                            If h > 0 AndAlso _
                                Not cmdPart.m_rev_indi Is Nothing AndAlso _
                                Not tmp_r.m_revl_indi_list(h - 1) Is Nothing AndAlso _
                                Not tmp_r.m_revl_indi_list(h - 1).m_rev_indi Is Nothing AndAlso _
                                tmp_r.m_revl_indi_list(h - 1).m_rev_indi.Trim.Length > 3 AndAlso _
                                cmdPart.m_rev_indi.Trim.Length > 3 Then

                                Dim stemp = tmp_r.m_revl_indi_list(h - 1).m_rev_indi

                                With stemp
                                    stemp = stemp.Substring(0, stemp.Length - 3)
                                End With

                                'Yes.. 앞과 같음..
                                With cmdPart.m_rev_indi
                                    If stemp.Equals(.Substring(0, .Length - 3)) Then
                                        Continue For
                                    End If
                                End With
                            End If

                            ' An existing ConnectWith_1, ConnectWith_2 or EndOf ending is cut by
                            ' removing the last three characters of the trimmed text.
                            If cmdPart.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2) _
                            Or cmdPart.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1) _
                            Or cmdPart.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf) Then
                                '연결어 제거
                                cmdPart.m_rev_indi = cmdPart.m_rev_indi.Trim.Substring(0, cmdPart.m_rev_indi.Trim.Length - 3)
                            End If
                            ' Text not ending in "," or "." gets EndOf if it is the last part,
                            ' ConnectWith_2 at an even index, and ConnectWith_1 at an odd index.
                            ' With three parts the endings are ConnectWith_2, ConnectWith_1 and
                            ' EndOf, and skipped parts still count toward the index.
                            If (Not cmdPart.m_rev_indi.Trim.EndsWith(",")) And Not (cmdPart.m_rev_indi.Trim.EndsWith(".")) Then

                                If h = tmp_r.m_revl_indi_list.Count - 1 Then
                                    '마지막인 경우
                                    cmdPart.m_rev_indi = cmdPart.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf
                                ElseIf h Mod 2 = 0 Then '마지막아님
                                    cmdPart.m_rev_indi = cmdPart.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2
                                Else
                                    cmdPart.m_rev_indi = cmdPart.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1
                                End If
                            End If

                            '첫번째 수정인경우 동일아닌경우 
                            If (h = 0 And cmdPart.m_rev_indi.Trim.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs)) Then
                                If (cmdPart.m_rev_indi.Split(" "c).Length > 2) Then
                                    cmdPart.m_rev_indi = cmdPart.m_rev_indi.Replace(String.Concat(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs, " ", cmdPart.m_rev_indi.Split(" "c)(1), " "), "").Trim
                                End If

                                '항목인경우
                                Dim descText As String = IndexParser.splitIndexDescInCommand(cmdPart.m_rev_indi.Trim())
                                IndexParser.renewIndexTypeList(lawDescStack, lawDescTypeStack, descText)
                                ' The stack now ends with the command's own index, which the command already starts with.
                                Dim parentDesc As String = IndexParser.ITEM_DESC_IN_REVL(lawDescStack, lawDescTypeStack)
                                If parentDesc.EndsWith(descText) Then parentDesc = parentDesc.Substring(0, parentDesc.Length - descText.Length)
                                cmdPart.m_rev_indi = parentDesc & cmdPart.m_rev_indi.Trim
                            End If

                            If tmp_s.Length > 0 Then
                                tmp_s = tmp_s & " "
                            End If

                            tmp_s = tmp_s & cmdPart.m_rev_indi
                        Next

                        '마지막
                        If tmp_s.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1) _
                        Or tmp_s.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2) Then
                            tmp_s = tmp_s.Substring(0, tmp_s.Length - 3) & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf
                        End If

                        ' The sentence is inserted only when it differs from the previous
                        ' paragraph's text, but oldDescText is updated in every case.
                        If Not tmp_s.Trim.Equals(oldDescText) Then
                            cmdOriginalHwp.UtilHwp.InsertText(UtilString.NTrim(tmp_s, False))
                        End If
                        oldDescText = tmp_s

                        '컨트롤 존재여부 처리
                        Dim contentExist As Boolean = False

                        ' Content HWP is inserted after a line break when any part is inserted or
                        ' renewed and the group has either content text or HWP data.
                        For Each revPart As RevCommandPart In tmp_r.m_revl_indi_list
                            If revPart.m_rev_type = LawRevPartType.INSERTED Or revPart.m_rev_type = LawRevPartType.RENEWED Then

                                contentExist = True
                                Exit For
                            End If
                        Next
                        If contentExist = True And (tmp_r.Contents.ToString.Trim.Length > 0 Or tmp_r.m_cont_hwp_data Is Nothing = False) Then
                            cmdOriginalHwp.UtilHwp.InsertEnter(True)
                            cmdOriginalHwp.UtilHwp.InsertCommandHwpData(tmp_r.m_cont_hwp_data)
                        End If
                    End If

                    ' Every group, including the inserted title group, ends with a paragraph
                    ' break.
                    cmdOriginalHwp.UtilHwp.InsertEnter(True)
                Next

                '문제 : 셀병합 문제
                revision_doc_title = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, _
                                                            AzData.revCoreData.m_docm_grp, _
                                                            AzData.revCoreData.m_docm_type, _
                                                            AzData.revCoreData.m_docm_etcn, _
                                                            AzData.revCoreData.m_rev_type, _
                                                            True)

                ' The title is recomputed with the same arguments and applied to the rebuilt
                ' document with setFontEseldavo.
                revisedCommand.setFontEseldavo(cmdOriginalHwp, revision_doc_title, AzData.revCoreData.m_doc_name, AzData.revCoreData.m_rev_type)

                '문서의 끝으로 이동
                cmdOriginalHwp.UtilHwp.MovePos(3)
                cmdOriginalHwp.UtilHwp.GetPos(cur_list, start_y, cur_pos)

                '첨부파일 구조화 대비
                Dim hwpCommand As New HwpRevisedCommand()
                Dim contentHwpDataList As New List(Of String)
                Dim contentTitleList As New List(Of String)
                Dim attachOriginalStack As New List(Of String)
                Dim originalPositionList As New List(Of Integer)

                ' The original command data, not the rebuilt document, is split into attachment
                ' names, attachment HWP data and position lists.
                hwpCommand.devidedAttachedContents(cmdOriginalHwpData, contentHwpDataList, contentTitleList, attachOriginalStack, originalPositionList)

                For i As Integer = 0 To contentHwpDataList.Count - 1
                    Dim indexDesc As String = contentHwpDataList.Item(i)

                    If contentTitleList.Count > i Then
                        ' With a single article row every attachment is appended. Otherwise an
                        ' attachment is appended only when a deletedArticle name starts with
                        ' its name, excluding names continuing with "의" or a digit. contentHwpDataList
                        ' supplies the name to match and contentTitleList supplies the HWP
                        ' data inserted.
                        If totalCount = 1 Then
                            cmdOriginalHwp.UtilHwp.InsertHWPFileData(contentTitleList.Item(i))
                        Else
                            For Each originalDesc In deletedArticle
                                Dim articleDesc As String = UtilString.TrimDblSpace(originalDesc)
                                Dim attachDesc As String = UtilString.TrimDblSpace(indexDesc)
                                ' For attachment "별표 1", the name "별표 1" matches. "별표 12" is
                                ' rejected because a digit follows, and "별표 1의2" is rejected by
                                ' the "의" check.
                                If articleDesc.StartsWith(attachDesc) AndAlso (articleDesc.Length = attachDesc.Length OrElse Not Char.IsDigit(articleDesc(attachDesc.Length))) AndAlso Not originalDesc.StartsWith(indexDesc & "의") Then
                                    cmdOriginalHwp.UtilHwp.InsertHWPFileData(contentTitleList.Item(i))
                                    Exit For
                                End If
                            Next
                        End If


                    End If
                Next

                ' After assembly, the treat-as-character setting is turned off for all control
                ' objects and blank pages are removed. The data is then read out and passed
                ' through StyleFactory for the REV_CMD main view.
                cmdOriginalHwp.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False) '줄간격 줄어듬
                cmdOriginalHwp.UtilHwp.removeBlankPage()
                editedHwpData = cmdOriginalHwp.UtilHwp.GetData(False)
                '간격 조정
                Dim styledFactory As New StyleFactory(LawViewType.MAIN, LawWorkDetType.REV_CMD, AzData.workspaceDataList, OutDocumentType.HWP, False)
                editedHwpData = styledFactory.onStyleHwp(editedHwpData, False)

            Catch ex As ThreadAbortException
            Catch ex As ThreadInterruptedException
                Throw

            Catch ex As Exception
                Throw ex

            End Try

        End Using

        ' Returns the restyled data, which was read out of the editor inside the Using block
        ' before the editor was disposed.
        Return editedHwpData
    End Function
#End Region

#Region " 데이터 구조 처리 - 기타 프로세스-미사용"
    ''' <summary>
    ''' 기타 데이터 처리
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub DataEtcProcess()
        '등록업무시 신문게재일, 공표일 오늘날자로 설정함
        If AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.Registration Then
            ' Only registration work sets the notice and publication dates. Both become today's
            ' date formatted as year, month and day without leading zeros.
            Dim lsdate As Date = Date.Now()
            LawEditorProgramInfo.LawUserInfo.LawNoticeDate = lsdate.ToString("yyyy. M. d")
            LawEditorProgramInfo.LawUserInfo.assPubDate = lsdate.ToString("yyyy. M. d")

            '개정문(양식)
            Dim hwpCont As String = ""
            ' One editor opens two templates in turn, and its data is read after each Open.
            ' COM_TMPT_01 fills the HISTORY view's REV_CMD slot, and COM_TMPT_ATFM fills the MAIN
            ' view's LawViewHwpDataRevisionCommand.
            Dim templateHwpEdit As New LEHwpEdit()
            Using templateHwpEdit
                Try
                    '개정문 서식
                    templateHwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)
                    hwpCont = templateHwpEdit.UtilHwp.GetData(False)
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.HISTORY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.REV_CMD).HwpData = hwpCont

                    '의결일시 틀
                    templateHwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_ATFM), UtilHwpCtrl.OpenModeType.modeEditMode, False)
                    hwpCont = templateHwpEdit.UtilHwp.GetData(False)
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.MAIN, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpData = hwpCont

                Catch ex As ThreadAbortException
                Catch ex As ThreadInterruptedException

                Catch ex As Exception
                    ' Other exceptions are rethrown. Thread abort and interrupt leave the template
                    ' slots as they were when the exception occurred.
                    Throw ex

                End Try
            End Using
        End If

    End Sub
#End Region

End Class
