' Runs one revision-command analysis in four steps that share state only through AzData.
' StructCreate styles the revision text, parses it, the Command-view comparison document and the
' current body into AzData.revCoreData, and registers table and form parts. StructDataDiff
' analyzes the commands and, for ReviseEdit work, splits multi-index table and form head parts
' into single-part groups, then attaches their content and headers. StructDataPrint writes
' regenerated text into the Law sub-document. DataEtcProcess rebuilds a separate RevCoreData from
' stored documents, diffs body, table and form parts, compares the resulting command groups with
' the analyzed ones, and writes mismatches as error rows before bundling.
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View


Partial Public Class PGRevision
    Inherits ProcessManager

    ''' <summary>
    ''' Every override below reads and writes its documents and structures through the AzData handed
    ''' to the base here.
    ''' </summary>
    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' 초기 구조체 셋팅
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructCreate()
        ' The command text built from the workspace list and main law data is kept in
        ' AzData.HwpRevContHwpData, which StructCreate, StructDataDiff and DataEtcProcess all read
        ' later.
        Dim revCommandUtil As New RevisionCommandUtil(AzData.workspaceDataList, AzData.ViewMainLawData)

        ''>> 본문에서 개정이력임의 편집할 수 있는 형태로 전처리한다.
        AzData.HwpRevContHwpData = revCommandUtil.CreateAllRevisionCommand()

        ' Styling is applied before the parse, so the parser below reads the styled text.
        AzData.HwpRevContHwpData = UtilLawStyle.StyleRevCont2(AzData.HwpRevContHwpData)


        ''>> 개정문 구조체를 입력하고 
        Dim parser As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.RevisionCommand, LawViewType.Law, True)
        ' Only this revision-command parse passes True as the last flag; DataEtcProcess parses the
        ' same text with the same flags into its own RevCoreData.
        parser.toObject(AzData.HwpRevContHwpData, False, True)

        ''>> 비교대상조문을 유지해주고  
        Dim law_sub As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Command, Nothing).GetLawData("")
        parser = AzData.revCoreData.getDocumentParser(LawWorkDetType.Official, LawViewType.Command, True)
        parser.toObject(law_sub.LawViewHwpData(LawWorkDetType.Official).HwpData, law_sub.LawViewHwpData(LawWorkDetType.Modify).HwpData, False, False)
        ''>> 별표,별지는 바로 구조체 편입
        Me.initAttachList(LawViewType.TablePart, AzData.revCoreData.m_revl_grp_list)
        Me.initAttachList(LawViewType.AttachPart, AzData.revCoreData.m_revl_grp_list)

        ' Each styling step overwrites HwpCurHwpData, so the parses below see text that has been
        ' restyled for Official work and stripped of work markers.
        AzData.HwpCurHwpData = StyleLawBodyImpl.LawBonSimpleStyle(AzData.HwpCurHwpData, AzData.ViewMainLawData.LawViewUserIntent, LawWorkDetType.Official)
        ''>> 조문번호 오류로 인한 현행조문 오류내용 다음에 붙여주기 전에 작업마커삭제
        AzData.HwpCurHwpData = UtilLawStyle.StyleRemoveWork(AzData.HwpCurHwpData)

        ''현행문서 , 수정안 비교문서 구조체 입력
        Dim docParserOfficial As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.Official, LawViewType.Law, True)

        ' The Official parser and the Modify parser below both read the same HwpCurHwpData, so the
        ' two structures start from identical text.
        docParserOfficial.toObject(AzData.HwpCurHwpData, False, False)

        Dim docParserModify As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.Modify, LawViewType.Law, True)

        docParserModify.toObject(AzData.HwpCurHwpData, False, False)

        ''>> 구조체 생성 끝.
        If LoadingHelper.bFirstShow Then LoadingHelper.ProgressBarPerformStep(100, "")

    End Sub

    ''' <summary>
    ''' 구조체에 입력된 내용을 비교한다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataDiff()
        ' Any exception in the analysis or the regrouping is logged and swallowed, so a failure
        ' leaves revCoreData in whatever partial state it had reached.
        Try
            Dim revAnalyzer As New LawEditor.Biz.Diff.RevisionAnalyzer
            ' Effective-date rows become EfYdIndexInfo entries; a null table leaves the list
            ' empty, and the analysis still runs.
            Dim li_data_view As System.Data.DataTable = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.EFFF_YD)
            Dim ef_yd_index_list As New System.Collections.Generic.List(Of EfYdIndexInfo)

            If li_data_view IsNot Nothing Then
                For Each li_data_row In li_data_view.Rows
                    Dim ef_yd_index As New EfYdIndexInfo()
                    ef_yd_index.EfYd = li_data_row.Item("DATE")

                    ' The list starts empty, so default-date entries still carry a non-null index
                    ' list.
                    ef_yd_index.indexList = New List(Of String)

                    ' A JOMUN value of "기본" marks a default date with no indexes; any other value
                    ' is passed to UtilString.split with a comma separator.
                    If li_data_row.Item("JOMUN").Equals("기본") Then
                        ef_yd_index.isDefault = True
                    Else
                        ef_yd_index.isDefault = False
                        ef_yd_index.indexList = UtilString.split(li_data_row.Item("JOMUN"), ",", False)
                    End If

                    ef_yd_index_list.Add(ef_yd_index)
                Next
            End If
            ''>> 개정문 내에 요소 구분 분석

            If AzData.viewType = LawViewType.Law Then
                ' The two calls differ only in the third argument: True for the Law view, False
                ' for any other view.
                revAnalyzer.analyzeCommand(AzData.revCoreData, AzData.m_subw_type, True, ef_yd_index_list)
            Else
                revAnalyzer.analyzeCommand(AzData.revCoreData, AzData.m_subw_type, False, ef_yd_index_list)
            End If


            '>>>>>>>> 지정메모 설정 - 임시로직처리
            If AzData.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.ReviseEdit Then '수정문 개정문인 경우

                ' Regrouping runs only for ReviseEdit work that has at least one command group.
                If AzData.revCoreData.m_revl_grp_list IsNot Nothing AndAlso AzData.revCoreData.m_revl_grp_list.Count > 0 Then '수정문개정문이 존재하는 경우 

                    '>>  ~목차개정문
                    ' a. 개정문 본문 내 묶음 특수문자 단위로 주석 분리 List
                    Dim hwpRevCmd As New HwpRevisedCommand
                    Dim list_content_ref_1 As New System.Collections.Generic.List(Of String)
                    Dim list_content_ref_2 As New System.Collections.Generic.List(Of String)
                    Dim list_content_ref_3 As New System.Collections.Generic.List(Of String)
                    ' The three lists are used as parallel lists matched by index further down:
                    ' list 1 is compared with a group's first index description, list 2 gives the
                    ' content, and list 3 gives the header.
                    hwpRevCmd.devidedAttachedText(AzData.HwpRevContHwpData, list_content_ref_1, list_content_ref_2, list_content_ref_3, New System.Collections.Generic.List(Of Integer), -1, -1)

                    Dim list_tmp_mm_data_cont As New System.Collections.Generic.List(Of RevCommandGroup)
                    ' Groups are walked backward so that RemoveAt(i) does not shift indexes still
                    ' to be visited; new groups go into a side list and are appended after the
                    ' loop, so this loop never revisits them.
                    For i As Integer = AzData.revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1

                        Dim revl_grp As RevCommandGroup = AzData.revCoreData.m_revl_grp_list(i)

                        ' Only table or form groups that have at least one part are split.
                        If (revl_grp.DocumentType = CommandDocumentType.Table Or revl_grp.DocumentType = CommandDocumentType.Attach) AndAlso _
                            revl_grp.m_revl_indi_list IsNot Nothing AndAlso revl_grp.m_revl_indi_list.Count > 0 Then

                            ' Parts are also walked backward, because a split part is removed with
                            ' RemoveAt(j).
                            For j As Integer = revl_grp.m_revl_indi_list.Count - 1 To 0 Step -1
                                Dim revl_indi As RevCommandPart = revl_grp.m_revl_indi_list(j)
                                ' Each part takes its group's document type before it is checked,
                                ' and its clones inherit that type.
                                revl_indi.m_doc_type = revl_grp.DocumentType
                                Dim isAttach As Boolean = False
                                ' A part counts as attached only when its indicator text contains
                                ' the AsBelowAttached preserved text.
                                If revl_indi.m_rev_indi.ToString().Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
                                    isAttach = True
                                End If

                                If revl_indi.m_rev_type = LawRevPartType.Remove OrElse revl_indi.m_rev_type = LawRevPartType.Modify Then '일부삭제, 일부수정인 경우
                                    ' A part is split only if it is a Remove or Modify on the Head
                                    ' area, has at least one index description, and is attached;
                                    ' e.g. a part listing 별표 1 and 별지 2 becomes two one-part
                                    ' groups, typed Table and Attach.
                                    If revl_indi.m_rev_area = LawRevPartArea.Head AndAlso revl_indi.m_indx_desc_list IsNot Nothing AndAlso revl_indi.m_indx_desc_list.Count >= 1 Then

                                        If isAttach Then
                                            For Each indx_desc In revl_indi.m_indx_desc_list

                                                ' Each clone takes its source group's and source
                                                ' part's field values, but gets its own one-entry
                                                ' index list and has m_has_root_rev set to True.
                                                Dim revl_grp_mem As New RevCommandGroup
                                                Dim revl_indi_mem As New RevCommandPart

                                                revl_grp_mem.DocumentType = revl_grp.DocumentType
                                                revl_grp_mem.m_grp_indx = revl_grp.m_grp_indx
                                                revl_grp_mem.m_rev_indi_sbr = revl_grp.m_rev_indi_sbr
                                                revl_grp_mem.m_revl_hwp_data = revl_grp.m_revl_hwp_data
                                                revl_grp_mem.m_revl_indi_type = revl_grp.m_revl_indi_type
                                                revl_grp_mem.RevProcessType = revl_grp.RevProcessType

                                                revl_indi_mem.m_rev_indi = revl_indi.m_rev_indi
                                                revl_indi_mem.m_doc_type = revl_indi.m_doc_type
                                                revl_indi_mem.m_rev_type = revl_indi.m_rev_type
                                                revl_indi_mem.m_rev_area = revl_indi.m_rev_area
                                                revl_indi_mem.m_map_key = revl_indi.m_map_key

                                                revl_indi_mem.m_indx_desc_list = New Generic.List(Of String)
                                                revl_indi_mem.m_indx_desc_list.Add(indx_desc)
                                                revl_indi_mem.m_has_root_rev = True

                                                ' The type is reset from the description's prefix; a
                                                ' description that starts with none of 별표, 별지 or 제
                                                ' keeps the source part's type.
                                                If indx_desc.StartsWith("별표") Then
                                                    revl_indi_mem.m_doc_type = CommandDocumentType.Table
                                                ElseIf indx_desc.StartsWith("별지") Then
                                                    revl_indi_mem.m_doc_type = CommandDocumentType.Attach
                                                ElseIf indx_desc.StartsWith("제") Then
                                                    revl_indi_mem.m_doc_type = CommandDocumentType.BONMUN
                                                End If

                                                revl_grp_mem.m_revl_indi_list = New Generic.List(Of RevCommandPart)
                                                revl_grp_mem.m_revl_indi_list.Add(revl_indi_mem)

                                                list_tmp_mm_data_cont.Add(revl_grp_mem)
                                            Next
                                            ' The source part is removed only after every index
                                            ' description has been cloned.
                                            revl_grp.m_revl_indi_list.RemoveAt(j)
                                        End If
                                    End If
                                End If
                            Next
                            ' A group is dropped only once all its parts were split off; groups
                            ' with any remaining part stay in the list.
                            If revl_grp.m_revl_indi_list.Count = 0 Then
                                AzData.revCoreData.m_revl_grp_list.RemoveAt(i)
                            End If
                        End If
                    Next

                    If list_tmp_mm_data_cont.Count > 0 Then
                        ' The clones go to the end of the group list, so the content loop below
                        ' sees them together with the untouched groups.
                        AzData.revCoreData.m_revl_grp_list.AddRange(list_tmp_mm_data_cont)
                    End If

                    '>> 개정문 내용 삽입
                    For Each revl_grp As RevCommandGroup In AzData.revCoreData.m_revl_grp_list

                        ' Only table or form groups with exactly one part get content, which
                        ' covers the clones made above.
                        If (revl_grp.DocumentType = CommandDocumentType.Table Or revl_grp.DocumentType = CommandDocumentType.Attach) AndAlso _
                            revl_grp.m_revl_indi_list IsNot Nothing AndAlso revl_grp.m_revl_indi_list.Count = 1 Then

                            Dim revl_indi As RevCommandPart = revl_grp.m_revl_indi_list(0)

                            ' Every matching index z is applied in order, so when list 1 holds the
                            ' same key twice, the later content and header win.
                            For z As Integer = 0 To list_content_ref_1.Count - 1 Step 1
                                Dim content_ref_1 As String = list_content_ref_1(z)

                                If revl_indi.m_indx_desc_list(0) = content_ref_1 AndAlso list_content_ref_2.Count > z Then
                                    revl_grp.m_cont_hwp_data = list_content_ref_2(z)

                                    If list_content_ref_2.Count > z Then
                                        ' The header is replaced only when the list 3 entry has
                                        ' non-blank text, so a blank entry keeps the group's
                                        ' existing header.
                                        If list_content_ref_3(z).Trim.Length > 0 Then
                                            revl_grp.Header = New Text.StringBuilder(list_content_ref_3(z))
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                End If
            End If

            ''>> 구조체 비교 완료.
        Catch ex As Exception
            ' The error is logged with a date and the step returns normally.
            UtilLog.DateLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' 구조체를 본문에 출력한다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataPrint()

        ' BackwardRevision regenerates the revision text from the current body and revCoreData.
        Dim revBack As New BackwardRevision(AzData)

        '>>출력 
        '>> 변환 및 작업영역 출력 --> 수정안 문서
        Dim HwpRevContHwpData As String = revBack.CreRevContCurJo(AzData.HwpCurHwpData, AzData.revCoreData)

        ' These locals share names with AzData fields, but only the Law sub-document below is
        ' updated; AzData.HwpRevContHwpData and AzData.HwpCurHwpData keep their values.
        Dim tmpHwpData As String = AzData.HwpCurHwpData
        ' The transformer is built from the current text, the core data and the selected effective
        ' date, and it inverts for the active view type.
        Dim trns As ITransUtil = ITransFactory.ITransUtilCreate(tmpHwpData, AzData.revCoreData, AzData.ViewMainLawData.LawSelectEFDate)
        Dim HwpCurHwpData As String = trns.InverseTransformation(AzData.viewType)
        Dim law_sub As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("")

        ' The regenerated revision text goes into the Official slot and the inverse-transformed
        ' body into the Modify slot.
        law_sub.LawViewHwpData(LawWorkDetType.Official).HwpData = HwpRevContHwpData
        law_sub.LawViewHwpData(LawWorkDetType.Modify).HwpData = HwpCurHwpData
    End Sub

    ''' <summary>
    ''' 구조체 비교 후 후속 처리
    ''' ex)별표 반영, 부칙 반영, 조문내용 반영, 오류찾기 및 후처리 등
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub DataEtcProcess()
        ''>> 개정문 구조체  ------- 분석 ------
        Dim revAnalyzer As New LawEditor.Biz.Diff.RevisionAnalyzer

        Dim err_grp_list As System.Collections.Generic.List(Of CommandDiffResult) = Nothing

        ' A fresh RevCoreData receives the reparsed documents, so AzData.revCoreData still holds
        ' the groups analyzed in StructDataDiff for the final comparison.
        Dim task_revCoreData As New RevCoreData(AzData.workspaceDataList)
        '임시로 만듬
        AnalyzerData.SetLawRootMainList(task_revCoreData, AzData.workspaceDataList.LawViewMainLawDataList, AzData.viewType, AzData.m_subw_type)

        ''>> 조문구조체 작업 문서 만들기 ----------

        AzData.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.BeModified '수정안문서인 경우

        ' The Official and Modify parses run while LawMainDataType is BeModified; both read the
        ' Law sub-document fetched with an empty key.
        Dim cur_parser As DocumentParser = task_revCoreData.getDocumentParser(LawWorkDetType.Official, LawViewType.Law, True)
        cur_parser.toObject(AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Official).HwpData, False, False)

        cur_parser = task_revCoreData.getDocumentParser(LawWorkDetType.Modify, LawViewType.Law, True)
        cur_parser.toObject(AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Modify).HwpData, False, False)


        ' ReviseEdit is set again before the command parse; StructDataDiff keys its regrouping on
        ' this same value.
        AzData.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.ReviseEdit '수정문개정문인 경우

        Dim rev_parser As DocumentParser = task_revCoreData.getDocumentParser(LawWorkDetType.RevisionCommand, LawViewType.Law, True)
        rev_parser.toObject(AzData.HwpRevContHwpData, False, True)

        ' The group list is reset, so it collects only the groups taken from the table and form
        ' diffs below.
        task_revCoreData.m_revl_grp_list = New System.Collections.Generic.List(Of RevCommandGroup)
        task_revCoreData.m_view_type = LawViewType.Law

        '' 조문 안에 있는 항 내용 분석
        For Each law_part As LawPart In (AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList)

            ' Each modified body part with diff properties is matched by index in the reparsed
            ' structure; when no match is found, its properties add nothing.
            If law_part.m_diff_prop_list IsNot Nothing AndAlso law_part.m_diff_prop_list.Count > 0 Then

                '>> 본문내 조문
                Dim old_law_part As LawPart = LawEditor.Biz.Structure.IndexParser.getSameIndex(task_revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, law_part)
                '>> 별표내 조문 , 별지내 조문은 없음

                For Each diff_prop As DiffProps In law_part.m_diff_prop_list
                    If Not old_law_part Is Nothing Then
                        Dim user_intent As New UserIntent
                        ' Each diff property becomes one UserIntent with its revision type, and
                        ' word changes are copied only for Change.
                        user_intent.LawIntentRevPartType = diff_prop.m_rev_type

                        If diff_prop.m_rev_type = LawRevPartType.Change Then '# 법령웹 서비스제공 ==>> 수정인 경우, 마지막 문단.. 웹정정내용 첨부됨. 머리말 다음에 웹정정내용 있음.-- 추가적분석필요함.
                            For Each word As WordChanges In diff_prop.wordChangeList
                                If user_intent.wordChangeList Is Nothing Then user_intent.wordChangeList = New System.Collections.Generic.List(Of WordChanges)
                                user_intent.wordChangeList.Add(word)
                            Next
                        End If
                        ' The intent list is created on first use, so intents from several diff
                        ' properties collect on the same matched part.
                        If old_law_part.m_user_indt_list Is Nothing Then old_law_part.m_user_indt_list = New System.Collections.Generic.List(Of UserIntent)
                        old_law_part.m_user_indt_list.Add(user_intent)
                    End If
                Next
            End If
        Next

        ' analyzeDiff runs three times on the same core data, once per view type, first Law as set
        ' above; the table list is cleared before the table loop and the form list before the form
        ' loop.
        revAnalyzer.analyzeDiff(task_revCoreData)
        task_revCoreData.m_byla_tbl_list.Clear()


        ''>> 수정안의 첨부 및 별표의 문서도 -- 비교
        For Each law_sub As LawViewMainLawDataSub In task_revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TablePart, Nothing).GetLawDataList()
            ' Only sub-documents in the Modify state are compared, each pairing its Official text
            ' with its Modify text.
            If law_sub.LawViewDataFileStateType = LawViewDataFileStateType.Modify Then
                Dim od As String = law_sub.LawViewHwpData(LawWorkDetType.Official).HwpData
                Dim nd As String = law_sub.LawViewHwpData(LawWorkDetType.Modify).HwpData
                Dim atfmParser As New ATFMDocumentParser(task_revCoreData, True)
                atfmParser.SetAttachedTable(od, nd, law_sub.m_law_key, law_sub.LawRevPartType, True)
            End If
        Next
        ' The table pass runs with the TablePart view type set just before it.
        task_revCoreData.m_view_type = LawViewType.TablePart
        revAnalyzer.analyzeDiff(task_revCoreData)
        task_revCoreData.m_bylf_doc_list.Clear()
        '' 서식문서내용 비교
        For Each law_sub As LawViewMainLawDataSub In task_revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AttachPart, Nothing).GetLawDataList()
            If law_sub.LawViewDataFileStateType = LawViewDataFileStateType.Modify Then
                Dim od As String = law_sub.LawViewHwpData(LawWorkDetType.Official).HwpData
                Dim nd As String = law_sub.LawViewHwpData(LawWorkDetType.Modify).HwpData
                Dim atfmParser As New ATFMDocumentParser(task_revCoreData, True)
                ' Forms go through SetAttachedDocument with False as the last flag, where tables
                ' used SetAttachedTable with True.
                atfmParser.SetAttachedDocument(od, nd, law_sub.m_law_key, law_sub.LawRevPartType, False)
            End If
        Next
        ' The form pass runs with the AttachPart view type set just before it.
        task_revCoreData.m_view_type = LawViewType.AttachPart
        revAnalyzer.analyzeDiff(task_revCoreData)


        ''>> 별표별지 반영 데이터 생성
        For Each o_tbl As AttachedTable In task_revCoreData.m_byla_tbl_list
            If o_tbl.m_rev_grp_list IsNot Nothing Then
                task_revCoreData.m_revl_grp_list.AddRange(o_tbl.m_rev_grp_list)
            End If
        Next

        For Each a_doc As AttachedTable In task_revCoreData.m_bylf_doc_list
            If a_doc.m_rev_grp_list IsNot Nothing Then
                task_revCoreData.m_revl_grp_list.AddRange(a_doc.m_rev_grp_list)
            End If
        Next
        ' The groups from StructDataDiff are compared against the groups rebuilt here, and the
        ' resulting list decides the error rows.
        err_grp_list = revAnalyzer.compareCommand(task_revCoreData, AzData.revCoreData.m_revl_grp_list, task_revCoreData.m_revl_grp_list)
        ' Earlier analysis error rows are cleared first, so rerunning the analysis does not
        ' pile up duplicate rows: AddRowItemDiffCommandDiffList writes them as 오류, the type whose rows this clears.
        AzData.ViewMainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.LawAnalyzeError, ErrorType.오류)

        '>> 추가로직 (개정문을 처리하다 잘못된 부분 표시하기)
        If err_grp_list IsNot Nothing AndAlso err_grp_list.Count > 0 Then
            ' rev_cnt numbers only the rows actually added, starting at 1.
            Dim rev_cnt As Integer = 1

            ' These hold the last added row's indicator and item, so consecutive results with the
            ' same pair add one row; equal pairs that are not adjacent each add their own row.
            Dim old_ref As String = ""
            Dim old_item As String = ""
            For Each err_grp As CommandDiffResult In err_grp_list

                ' Results of type 정상 add no row.
                If err_grp.m_revl_rev_type <> CommandRevisionType.정상 Then

                    Dim cont_mark As String = ""
                    Dim file_marks As String = ""
                    Dim selectProflie As Boolean = True

                    ' Both parts and their indicators get empty defaults, so the Trim calls below
                    ' never see null.
                    err_grp.m_revl_diff_desc = ""
                    If err_grp.m_ori_revl_part Is Nothing Then err_grp.m_ori_revl_part = New RevCommandPart
                    If err_grp.m_mod_revl_part Is Nothing Then err_grp.m_mod_revl_part = New RevCommandPart
                    If err_grp.m_ori_revl_part.m_rev_indi Is Nothing Then err_grp.m_ori_revl_part.m_rev_indi = ""
                    If err_grp.m_mod_revl_part.m_rev_indi Is Nothing Then err_grp.m_mod_revl_part.m_rev_indi = ""

                    ' A result whose original indicator is blank adds no row.
                    If err_grp.m_ori_revl_part.m_rev_indi.Trim.Length <> 0 Then
                        Select Case err_grp.m_revl_rev_type
                            Case CommandRevisionType.I
                                cont_mark = "공포문서 내용이 제대로 반영되었는지 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "개정문 분석오류"
                                ' For I, the row is also dropped when the modified indicator is
                                ' blank.
                                If err_grp.m_mod_revl_part.m_rev_indi.Trim.Length = 0 Then 'I 분석인데 존재하지 않으면 표시X
                                    selectProflie = False
                                End If

                            Case CommandRevisionType.D
                                cont_mark = "공포문서 내용이 제대로 반영되었는지 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "개정문 분석오류"
                                If err_grp.m_ori_revl_part.m_rev_indi.Trim.Length = 0 Then 'D 분석인데 존재하지 않으면 표시X
                                    selectProflie = False
                                End If

                            ' Only 이동 gets its own file mark; a type not listed here leaves the
                            ' message and mark empty, yet still adds a row.
                            Case CommandRevisionType.이동
                                cont_mark = "이동하려는 대상을 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "조문이동 오류"

                            Case CommandRevisionType.참조
                                cont_mark = "작성된 개정문 및 공포문서를 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "개정문 분석오류"

                            Case CommandRevisionType.없음
                                cont_mark = "작성된 개정문 및 공포문서를 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "개정문 분석오류"

                            Case CommandRevisionType.조문내용
                                cont_mark = "작성된 개정문 및 공포문서를 확인하세요. - " & err_grp.m_ori_revl_part.m_rev_indi
                                file_marks = "개정문 분석오류"
                        End Select

                        ' E.g. a 참조 result with original indicator X gives the message "작성된 개정문 및
                        ' 공포문서를 확인하세요. - X" and the description " 오류 개정문 : X".
                        err_grp.m_revl_diff_desc = " 오류 개정문 : " & err_grp.m_ori_revl_part.m_rev_indi

                        If old_ref = err_grp.m_ori_revl_part.m_rev_indi AndAlso _
                           old_item = err_grp.m_item_desc Then selectProflie = False
                        '>> 오류 추가
                        If selectProflie = True Then
                            If err_grp.m_mod_revl_part Is Nothing Then
                                err_grp.m_mod_revl_part = New RevCommandPart
                            End If
                            If err_grp.m_ori_revl_part Is Nothing Then
                                err_grp.m_ori_revl_part = New RevCommandPart
                            End If
                            If err_grp.m_ori_revl_part.m_rev_indi Is Nothing Then
                                err_grp.m_ori_revl_part.m_rev_indi = ""
                            End If
                            If err_grp.m_mod_revl_part.m_rev_indi Is Nothing Then
                                err_grp.m_mod_revl_part.m_rev_indi = ""
                            End If


                            ' Markers are stripped from the message and description; the row is
                            ' tagged RevisionCommand and carries the original part's paragraph
                            ' position and indicator.
                            AzData.ViewMainLawData.LawViewLawDataList.AddRowItemDiffCommandDiffList(rev_cnt, _
                                                                                                    err_grp.m_item_desc, _
                                                                                                    file_marks, _
                                                                                                    RevMarkerUtils.removeMark(cont_mark, -1), _
                                                                                                    RevMarkerUtils.removeMark(err_grp.m_revl_diff_desc, -1), _
                                                                                                    err_grp.m_ori_revl_part.m_pos_para, _
                                                                                                    LawWorkDetType.RevisionCommand, _
                                                                                                    err_grp.m_ori_revl_part.m_rev_indi)
                            ' The pair is recorded only after a row is added, so a skipped result
                            ' never changes the duplicate check.
                            old_ref = err_grp.m_ori_revl_part.m_rev_indi
                            old_item = err_grp.m_item_desc
                            UtilLog.DateLog("   - " & cont_mark)
                            rev_cnt = rev_cnt + 1
                        End If
                    End If
                End If
            Next
        End If

        ' BundleRevision runs after the error rows are written, whether or not any were added.
        Me.BundleRevision()
    End Sub

End Class
