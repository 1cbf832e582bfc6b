' Compares the current and revised parts of a law document and turns the differences into revision
' command groups (RevCommandGroup), or maps existing command groups onto those parts.
' CommonProcess is the shared first stage of analyzeDiff, analyzeCommand and analyzeCompare. It
' picks an IDocRevProcess by view type and fills m_curr_law_list and m_revv_law_list from it. It
' then links current and revised parts through a connector and a SentencesController, and resets
' the per-view group lists. analyzeDiff builds new groups from the diff and merges in groups
' marked as fixed, analyzeCommand analyses and distributes the groups already on the RevCoreData,
' and analyzeCompare builds groups from the compare list. compareCommand pairs the parts of two
' group lists by the index keys from getRevFullIndexDesc.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure.View.LawView
Imports LawEditor.Util

Public Class RevisionAnalyzer

	''' <summary>
	''' Set only by CommonProcess, and only for non-document-diff input where both sides have parts;
	''' parseIntent is then run on the current list and the revised list.
	''' </summary>
	Private m_intt_prsr As IntentParser

	''' <summary>
	''' Created by CommonProcess only when both part lists are non-empty; otherwise it keeps the
	''' instance from an earlier call, or Nothing on the first call, which is why analyzeCommand and
	''' analyzeCompare test it before calling copyDiffPropsTo.
	''' </summary>
	Private m_diff_sndn As SentencesController

	''' <summary>
	''' Current-side parts; CommonProcess replaces this with the m_ori_law_list of m_revv_anly after
	''' preProcess, so every later stage works on the process object's list.
	''' </summary>
	Private m_curr_law_list As List(Of LawPart) = New List(Of LawPart)

	''' <summary>
	''' Revised-side parts; CommonProcess replaces this with m_revv_anly.m_rev_law_list, so it is
	''' only meaningful after a CommonProcess call.
	''' </summary>
	Public m_revv_law_list As List(Of LawPart) = New List(Of LawPart)

	''' <summary>
	''' Chosen per call by view type in CommonProcess; for a view type that matches none of its
	''' branches the previous instance is kept (Nothing on a first call).
	''' </summary>
	Private m_revv_anly As IDocRevProcess = Nothing

	' 개정문 분석
	Sub analyzeDiff(ByRef innn_revv As RevCoreData)

		' Runs CommonProcess with word comparison on, keeps the groups marked fixed, rebuilds
		' groups with RevisionGroupBuilder, merges the fixed groups back and finally may turn a
		' MODIFY revision type into NEWLY or DELETE; innn_revv is dereferenced before any Nothing
		' test, so it must be set.
		Try
			Dim operation1 As DateTime = Now ' 분석 작업시간 측정
			Dim operation2 As DateTime = Now ' 분석 작업시간 측정

			Dim revl_indx_str As String = ""
			Dim old_fixed_list As List(Of RevCommandGroup) = New List(Of RevCommandGroup)

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then
				' Progress and messages are shown only while LoadingHelper.bFirstShow is True; the
				' step values passed later rise as the stages complete.
				LoadingHelper.ProgressBarInitSecond(0, 100, 10)
				LoadingHelper.LoadingMessage(, "개정/현행 내용 비교를 위해 준비하고 있습니다.")
			End If

			' Keeps the revision type as it was before analysis, because the end of this method
			' may overwrite m_rev_type with NEWLY or DELETE.
			innn_revv.m_rev_type_bef = innn_revv.m_rev_type

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(5)

			' 비교 분석 공통 처리
			operation1 = Now ' 분석 작업시간 측정
			' is_comp True makes CommonProcess also run compareTo, diffWord and RefineWord, which
			' analyzeCommand and analyzeCompare skip.
			Me.CommonProcess(innn_revv, True)
			operation1 = Now ' 분석 작업시간 측정

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(70)

			' Fixed groups must be read from m_revl_grp_list before the groups are rebuilt below;
			' getFixedIndexList also flags other groups that touch the same indexes.
			If innn_revv Is Nothing OrElse Not innn_revv.m_is_doc_diff Then
				' 개정지시문 고정처리
				If LoadingHelper.bFirstShow = True Then
					LoadingHelper.LoadingMessage(, "고정된 개정지시문을 분석하고 있습니다.")
				End If
				old_fixed_list = Me.getFixedIndexList(innn_revv.m_revl_grp_list)
			End If

			' Both sides must have parts; when either is empty no groups are built, and the block
			' at the end decides NEWLY or DELETE instead.
			If m_curr_law_list.Count > 0 And m_revv_law_list.Count > 0 Then

				' 개정지시문 분석 처리
				Dim cmd_anly As CommandAnalyzer = Nothing
				Dim rev_grp_bldr As RevisionGroupBuilder = Nothing
				' 2012.07.09
				Dim new_revl_grp_list As List(Of RevCommandGroup) = Nothing

				' 개정지시문 미고정이면...
				If innn_revv Is Nothing OrElse Not innn_revv.m_is_doc_diff Then
					' fixDiffArea runs on the revised parts before CommandAnalyzer removes the
					' parts already covered by fixed groups.
					m_diff_sndn.fixDiffArea(m_revv_law_list, innn_revv.m_view_type)
				End If

				If old_fixed_list.Count > 0 Then
					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep("")

					' CommandAnalyzer is created only when fixed groups exist; it is reused below
					' for analyze and removefixedOmitParts, so those calls sit under the same
					' Count > 0 test.
					cmd_anly = New CommandAnalyzer(innn_revv, old_fixed_list, m_curr_law_list, m_revv_law_list)
					cmd_anly.removeRevGroupParts()
					' 2012.02.29
					m_revv_anly.m_fxed_revl_grps = old_fixed_list
				End If

				' 로딩메세지
				If LoadingHelper.bFirstShow = True Then
					LoadingHelper.ProgressBarPerformStep(82)
					LoadingHelper.LoadingMessage(, "개정항목을 비교하여 개정지시문을 작성하고 있습니다.")
				End If

				' 개정지시문 분석
				operation1 = Now ' 분석 작업시간 측정
				' updateAllRevision is skipped for document diffs, where groups come straight from
				' the builder.
				If Not innn_revv.m_is_doc_diff Then
					m_revv_anly.updateAllRevision()
				End If
				operation1 = Now ' 분석 작업시간 측정
				' The last constructor argument is True here and False in analyzeCommand; the
				' rebuild flag is False only for BODY view.
				rev_grp_bldr = New RevisionGroupBuilder(innn_revv, m_curr_law_list, m_revv_law_list, innn_revv.m_view_type, True)
				If innn_revv.m_view_type = LawViewType.BODY Then
					new_revl_grp_list = rev_grp_bldr.rebuild(False)
				Else
					new_revl_grp_list = rev_grp_bldr.rebuild(True)
				End If
				operation1 = Now ' 분석 작업시간 측정

				' 로딩메세지
				If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(85)

				' For a document diff the rebuilt list becomes both the body context list and
				' m_revl_grp_list, and no post-processing or fixed-group merge is done.
				If Not innn_revv Is Nothing AndAlso innn_revv.m_is_doc_diff Then
					innn_revv.m_body_ctxt_data.m_rev_grp_list = new_revl_grp_list
					innn_revv.m_revl_grp_list = new_revl_grp_list
				Else
					' For BODY view the fixed groups are analysed, mapped with parseRevGroup(True)
					' and merged into the new list before postProcess; for other views the merge
					' happens after postProcess further down.
					If old_fixed_list.Count > 0 And innn_revv.m_view_type = LawViewType.BODY Then
						Dim cmd_mapp As CommandMapper = Nothing
						' 고정된항목의 분석
						cmd_anly.analyze()
						' 명령-항목 매핑
						cmd_mapp = New CommandMapper(innn_revv, m_curr_law_list, m_revv_law_list, old_fixed_list)
						cmd_mapp.parseRevGroup(True)
						' 개정지시문 추가
						' 2012.07.09 수정.
						m_revv_anly.addCommandGroup(new_revl_grp_list, old_fixed_list)

						' Runs after addCommandGroup, so parts already described by fixed groups
						' are dropped only once those groups are merged.
						cmd_anly.removefixedOmitParts(innn_revv)
						' 틀린지시문 오류 다이어그램 데이타 수집 기능 추가 2012.02.13
						m_diff_sndn.copyDiffPropsTo()
					End If

					' 문서에서 개정문 추출
					operation1 = Now ' 분석 작업시간 측정

					' The second argument is True here and False in analyzeCompare.
					m_revv_anly.postProcess(new_revl_grp_list, True)
					operation1 = Now ' 분석 작업시간 측정

					' Non-BODY views merge the fixed groups only after postProcess has handled the
					' rebuilt list.
					If old_fixed_list.Count > 0 And Not (innn_revv.m_view_type = LawViewType.BODY) Then
						' 2012.07.09 수정.
						m_revv_anly.addCommandGroup(new_revl_grp_list, old_fixed_list)
					End If

				End If

			End If

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(90)

			' 2012.07.06
			' 법령문서작업인 경우 신설, 폐지 여부 판단.
			If innn_revv.workspaceDataList.LawMainDataType = LawMainDataWorkType.LAWDOCUMENT And innn_revv.m_view_type = LawViewType.BODY Then
				' For a LAWDOCUMENT in BODY view with current empty and revised holding, say, 3
				' parts, a MODIFY type becomes NEWLY; with revised empty and current non-empty it
				' becomes DELETE; other types, or both sides empty, are left as they are.
				If m_curr_law_list.Count = 0 And m_revv_law_list.Count > 0 Then
					If innn_revv.m_rev_type = LawRevType.MODIFY Then
						innn_revv.m_rev_type = LawRevType.NEWLY
					End If
				ElseIf m_revv_law_list.Count = 0 And m_curr_law_list.Count > 0 Then
					If innn_revv.m_rev_type = LawRevType.MODIFY Then
						innn_revv.m_rev_type = LawRevType.DELETE
					End If
				End If
			End If

		Catch tae As System.Threading.ThreadAbortException
		Catch tie As System.Threading.ThreadInterruptedException
		Catch ex As Exception
			' Logs and rethrows; the two thread exceptions above are caught with empty handlers
			' and are not logged, and the runtime re-raises ThreadAbortException at the end of its
			' handler.
			UtilLog.DateLog(ex)
			Throw ex
		End Try

	End Sub

	' 개정문 분석
	Sub analyzeCommand(ByRef innn_revv As RevCoreData,
					   Optional ByVal doc_type As LawWorkDetType = LawWorkDetType.CMD_CONTENTS, _
					   Optional ByVal is_body As Boolean = False, _
					   Optional ByVal efyd_info_list As List(Of EfYdIndexInfo) = Nothing)
		' 로그 작성
		UtilLog.DateLog("analyzeCommand() 시작")

		' Starts from the command groups already on innn_revv: it analyses them with
		' CommandAnalyzer, rebuilds annex table and form data, hands each group to the list of its
		' view, maps commands to parts and, for COMPARE, reshapes the groups; CommonProcess runs
		' without word comparison.
		Try
			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then
				LoadingHelper.ProgressBarInitSecond(0, 100, 10)
				If doc_type = LawWorkDetType.COMPARE Then
					LoadingHelper.LoadingMessage(, "신구조대비표를 분석하고 있습니다.")
				Else
					LoadingHelper.LoadingMessage(, "개정문을 분석하고 있습니다.")
				End If
			End If

			' 비교 분석 공통 처리
			Me.CommonProcess(innn_revv, False)

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(70)

			' 개정지시문 현행/개정 내용 간 연결 처리
			Dim rev_grp_list As List(Of RevCommandGroup) = innn_revv.m_revl_grp_list
			' 2011.12.11 수정
			If rev_grp_list Is Nothing OrElse rev_grp_list.Count = 0 Then rev_grp_list = innn_revv.m_body_ctxt_data.m_rev_grp_list
			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(72)

			' rev_grp_list falls back to the body context list when m_revl_grp_list is Nothing or
			' empty; for BODY or document-diff input CommonProcess has just replaced that list
			' with an empty one.
			Dim cmd_anal As CommandAnalyzer = Nothing
			cmd_anal = New CommandAnalyzer(innn_revv, rev_grp_list, m_curr_law_list, m_revv_law_list)
			cmd_anal.analyze()

			' 법령문서 처리로직 추가 2011.10.28.
			If innn_revv.workspaceDataList.LawMainDataType = LawMainDataWorkType.ANNEXDOCUMENT _
				Or (innn_revv.m_view_type = LawViewType.ANNEXTABLE _
				Or innn_revv.m_view_type = LawViewType.ANNEXDOC) Then
				Dim byla_ndex_keys As List(Of String) = Nothing
				Dim pbld_ndex_keys As List(Of String) = Nothing
				' Index keys named by the commands, one list for annex tables and one for attached
				' forms; a Nothing or empty list skips the matching block below.
				byla_ndex_keys = RevCommandParser.getDocumentIndexList(innn_revv, LawViewType.ANNEXTABLE)
				pbld_ndex_keys = RevCommandParser.getDocumentIndexList(innn_revv, LawViewType.ANNEXDOC)

				If byla_ndex_keys Is Nothing OrElse byla_ndex_keys.Count = 0 Then
				Else
					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then LoadingHelper.LoadingMessage(, "별표 구조체를 작성하고 있습니다.")
					' 별표정보 수정.(문서문자열 수정)
					For Each ndex_keyy As String In byla_ndex_keys
						Dim byla_data_list As List(Of LawViewMainLawDataSub) = Nothing
						' The same data list is fetched again for every key.
						byla_data_list = innn_revv.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.ANNEXTABLE, Nothing).GetLawDataList

						For Each byla_data As LawViewMainLawDataSub In byla_data_list
							' A key matches when it equals the part's Current value, or starts
							' with it without starting with Current + "의"; with Current "A1", the
							' keys "A1" and "A1 x" match but "A1의2" does not.
							If ndex_keyy.Equals(byla_data.Current) Or (ndex_keyy.IndexOf(byla_data.Current) = 0 And Not ndex_keyy.IndexOf(byla_data.Current + "의") = 0) Then
								Dim atfm_prsr As ATFMDocumentParser = Nothing
								Dim org_doc_str As String
								Dim rev_doc_str As String
								atfm_prsr = New ATFMDocumentParser(innn_revv, True)
								org_doc_str = byla_data.LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData
								rev_doc_str = byla_data.LawViewHwpData(LawWorkDetType.MODIFIED).HwpData
								' The original and modified Hwp strings of the matched table are
								' passed to a new parser; each match gets its own
								' ATFMDocumentParser.
								atfm_prsr.SetAttachedTable(org_doc_str, rev_doc_str, byla_data.m_law_key, byla_data.LawRevPartType, False)
							End If
						Next
					Next
				End If

				If pbld_ndex_keys Is Nothing OrElse pbld_ndex_keys.Count = 0 Then
				Else
					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then LoadingHelper.LoadingMessage(, "별지서식 구조체를 작성하고 있습니다.")
					' 별지서식정보 수정.(문서문자열 수정)
					For Each ndex_keyy As String In pbld_ndex_keys
						Dim pbld_data_list As List(Of LawViewMainLawDataSub) = Nothing
						pbld_data_list = innn_revv.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.ANNEXDOC, Nothing).GetLawDataList

						For Each pbld_data As LawViewMainLawDataSub In pbld_data_list
							If ndex_keyy.Equals(pbld_data.Current) Or (ndex_keyy.IndexOf(pbld_data.Current) = 0 And Not ndex_keyy.IndexOf(pbld_data.Current + "의") = 0) Then
								Dim atfm_prsr As ATFMDocumentParser = Nothing
								Dim org_doc_str As String
								Dim rev_doc_str As String
								atfm_prsr = New ATFMDocumentParser(innn_revv, True)
								org_doc_str = pbld_data.LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData
								rev_doc_str = pbld_data.LawViewHwpData(LawWorkDetType.MODIFIED).HwpData
								' Same matching as for annex tables, but the strings are passed
								' through SetAttachedDocument.
								atfm_prsr.SetAttachedDocument(org_doc_str, rev_doc_str, pbld_data.m_law_key, pbld_data.LawRevPartType, False)
							End If
						Next
					Next
				End If
			End If

			If LoadingHelper.bFirstShow = True Then
				If doc_type = LawWorkDetType.COMPARE Then
					LoadingHelper.LoadingMessage(, "신구조대비표를 분석하고 있습니다.")
				Else
					LoadingHelper.LoadingMessage(, "개정문을 분석하고 있습니다.")
				End If
			End If
			' Groups are handed out in order: in BODY view, groups that are not annex-table kinds
			' go to the body list; in ANNEXTABLE view, or for Byla_CmdParts and Byla_CmdTable
			' groups, every annex table receives every such group; in AD_DOC view every document
			' receives every group.
			If Not innn_revv.m_revl_grp_list Is Nothing Then
			For irgi As Integer = 0 To innn_revv.m_revl_grp_list.Count - 1
				Dim revl_grup As RevCommandGroup = Nothing
				revl_grup = innn_revv.m_revl_grp_list(irgi)
				If innn_revv.m_view_type = LawViewType.BODY And Not (revl_grup.DocumentType = CommandDocumentType.Byla_CmdParts Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdTable) Then
					innn_revv.m_body_ctxt_data.m_rev_grp_list.Add(revl_grup)
				ElseIf innn_revv.m_view_type = LawViewType.ANNEXTABLE Or (revl_grup.DocumentType = CommandDocumentType.Byla_CmdParts Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdTable) Then
					' 별표개정지시문 할당.
					For itbi As Integer = 0 To innn_revv.m_byla_tbl_list.Count - 1
						' Lists are created on demand because CommonProcess resets them only in
						' ANNEXTABLE view, while a BODY view can still route annex groups here.
						If innn_revv.m_byla_tbl_list(itbi).m_rev_grp_list Is Nothing Then innn_revv.m_byla_tbl_list(itbi).m_rev_grp_list = New List(Of RevCommandGroup)
						innn_revv.m_byla_tbl_list(itbi).m_rev_grp_list.Add(revl_grup)
					Next

				ElseIf innn_revv.m_view_type = LawViewType.AD_DOC Then
					If Not innn_revv.m_ad_docs Is Nothing AndAlso innn_revv.m_ad_docs.Count > 0 Then
						For itbi As Integer = 0 To innn_revv.m_ad_docs.Count - 1
							' These lists are not checked for Nothing; CommonProcess gives each
							' document a new list when the view is AD_DOC.
							innn_revv.m_ad_docs(itbi).m_rev_grp_list.Add(revl_grup)
						Next
					End If
				End If
			Next
			End If

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(74)

			' 명령-항목 매핑
			Dim cmd_mapp As CommandMapper = Nothing
			' Mapping uses the group list found above and parseRevGroup(False), whereas
			' analyzeDiff maps fixed groups with True.
			cmd_mapp = New CommandMapper(innn_revv, m_curr_law_list, m_revv_law_list, rev_grp_list)
			cmd_mapp.parseRevGroup(False)

			' 2011.12.07
			DiffUtils.RENEW_REL_LAW(m_curr_law_list)
			' 2011.12.07
			DiffUtils.RENEW_REL_LAW(m_revv_law_list)

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(80)

			' 2011.04.15
			' 비교에 맞는 개정문 변경
			If doc_type = LawWorkDetType.COMPARE Then
				' COMPARE only: CompareAnalyzer reads the groups together with the compare list,
				' RevisionGroupRebuilder colours and rebuilds them, and then every Byla_CmdText,
				' Byla_CmdParts and Byla_CmdTable group is removed from both group lists.
				Dim com_anal As CompareAnalyzer = Nothing
				Dim revg_rbld As RevisionGroupRebuilder = Nothing

				com_anal = New CompareAnalyzer(rev_grp_list, innn_revv.m_body_ctxt_data.RevisionCompareList, innn_revv.m_doc_name)
				com_anal.analyze()

				revg_rbld = New RevisionGroupRebuilder(innn_revv, rev_grp_list, m_curr_law_list)
				revg_rbld.setColoring()
				revg_rbld.rebuild()

				' 본문 개정지시문 삭제
				For irgi As Integer = innn_revv.m_revl_grp_list.Count - 1 To 0 Step -1
					' Walking backwards keeps RemoveAt from shifting unvisited items; for [Text,
					' Body, Table] index 2 is removed, index 1 kept, and index 0 removed, leaving
					' [Body].
					Dim revl_grup As RevCommandGroup = Nothing
					revl_grup = innn_revv.m_revl_grp_list(irgi)
					' 문서유형이 별지가 아닌 것 제외
					If revl_grup.DocumentType = CommandDocumentType.Byla_CmdText Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdParts Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdTable Then innn_revv.m_revl_grp_list.RemoveAt(irgi)
				Next
				' 본문 개정지시문 삭제
				For irgi As Integer = innn_revv.m_body_ctxt_data.m_rev_grp_list.Count - 1 To 0 Step -1
					Dim revl_grup As RevCommandGroup = Nothing
					revl_grup = innn_revv.m_body_ctxt_data.m_rev_grp_list(irgi)
					' 문서유형이 별지가 아닌 것 제외
					If revl_grup.DocumentType = CommandDocumentType.Byla_CmdText Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdParts Or revl_grup.DocumentType = CommandDocumentType.Byla_CmdTable Then innn_revv.m_body_ctxt_data.m_rev_grp_list.RemoveAt(irgi)
				Next

			End If

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(85)

			' 틀린지시문 오류 다이어그램 데이타 수집 기능 추가 2012.02.13
			If Not m_diff_sndn Is Nothing Then m_diff_sndn.copyDiffPropsTo()

			' 신구문대비표의 경우 삭제.
			If innn_revv.m_view_type = LawViewType.BODY Then
				' In BODY view the groups are rebuilt from the linked parts and CompareDescriptor
				' produces a new RevisionCompareList that replaces the one read by CompareAnalyzer
				' above.
				Dim rev_grp_bldr As RevisionGroupBuilder = Nothing
				Dim New_revl_grp_list As List(Of RevCommandGroup) = Nothing
				Dim cmp_anal As CompareDescriptor = Nothing

				' 수정.
				rev_grp_bldr = New RevisionGroupBuilder(innn_revv, m_curr_law_list, m_revv_law_list, innn_revv.m_view_type, False)
				New_revl_grp_list = rev_grp_bldr.rebuild(False)

				cmp_anal = New CompareDescriptor(m_curr_law_list, New_revl_grp_list, innn_revv.m_view_type)
				cmp_anal.parseRevLaw()
				innn_revv.m_body_ctxt_data.RevisionCompareList = cmp_anal.m_rev_comp_list
			End If

			' 로딩메세지
			If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(90)

		Catch tae As System.Threading.ThreadAbortException
		Catch tie As System.Threading.ThreadInterruptedException

		Catch ex As Exception
			' Logs and rethrows; the two thread exceptions are swallowed without logging, as in
			' analyzeDiff.
			UtilLog.DateLog(ex)
			Throw ex
		End Try

		' 로그 작성
		UtilLog.DateLog("analyzeCommand() 종료")
	End Sub

	' 신구조대비표 비교 분석
	Sub analyzeCompare(ByRef innn_revd As RevCoreData, _
					   Optional ByVal innn_area As LawWorkDetType = LawWorkDetType.CMD_CONTENTS, _
					   Optional ByVal is_body As Boolean = False, _
					   Optional ByVal efyd_list As List(Of EfYdIndexInfo) = Nothing)

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then
			' Builds groups from the compare list instead of from existing commands: CommonProcess
			' without word comparison, CompareAnalyzerLive over the parts and compare list,
			' builder, mapper, postProcess(False), then refresh of index descriptions; there is no
			' Try, so any exception reaches the caller unlogged.
			LoadingHelper.ProgressBarInitSecond(0, 100, 10)
			If innn_area = LawWorkDetType.COMPARE Then
				LoadingHelper.LoadingMessage(, "신구조대비표를 분석하고 있습니다.")
			Else
				LoadingHelper.LoadingMessage(, "개정문을 분석하고 있습니다.")
			End If
		End If

		' 비교 분석 공통 처리
		Me.CommonProcess(innn_revd, False)

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(70)

		' CompareAnalyzerLive receives both part lists filled by CommonProcess together with the
		' body context compare list.
		Dim com_anal As CompareAnalyzerLive = New CompareAnalyzerLive(innn_revd, m_curr_law_list, m_revv_law_list, innn_revd.m_body_ctxt_data.RevisionCompareList)
		com_anal.analyze()

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(72)

		Dim rev_grp_bldr As RevisionGroupBuilder
		Dim cmd_mapp As CommandMapper
		Dim New_revl_grp_list As List(Of RevCommandGroup) = Nothing

		' As in analyzeDiff, the last constructor argument is True and rebuild gets False only for
		' BODY view.
		rev_grp_bldr = New RevisionGroupBuilder(innn_revd, m_curr_law_list, m_revv_law_list, innn_revd.m_view_type, True)
		' 수정.
		If innn_revd.m_view_type = LawViewType.BODY Then
			New_revl_grp_list = rev_grp_bldr.rebuild(False)
		Else
			New_revl_grp_list = rev_grp_bldr.rebuild(True)
		End If

		If LoadingHelper.bFirstShow = True Then
			If innn_area = LawWorkDetType.COMPARE Then
				LoadingHelper.LoadingMessage(, "신구조대비표를 분석하고 있습니다.")
			Else
				LoadingHelper.LoadingMessage(, "개정문을 분석하고 있습니다.")
			End If
		End If

		' 명령-항목 매핑
		cmd_mapp = New CommandMapper(innn_revd, m_curr_law_list, m_revv_law_list, New_revl_grp_list)
		cmd_mapp.parseRevGroup(False)

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(80)

		' 2011.09.14 > 본법 문서의 경우 신구비교결과에 대한 문서화 작업은 수행할 필요가 없다.
		m_revv_anly.postProcess(New_revl_grp_list, False)

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(85)

		' 틀린지시문 오류 다이어그램 데이타 수집 기능 추가 2012.02.13
		If Not m_diff_sndn Is Nothing Then m_diff_sndn.copyDiffPropsTo()

		' Each part's description lists are cleared and refilled, one full index description per
		' linked part, current parts into m_indx_desc_list and revised parts into
		' m_indx_desc_move_list, so running this twice does not duplicate entries.
		For Each revg As RevCommandGroup In New_revl_grp_list
			For Each revp As RevCommandPart In revg.m_revl_indi_list
				revp.m_indx_desc_list.Clear()
				For Each l_law As LawPart In revp.m_curr_law_list
					revp.m_indx_desc_list.Add(IndexParser.getFullIndexDesc(l_law, True))
				Next

				revp.m_indx_desc_move_list.Clear()
				For Each l_law As LawPart In revp.m_revv_law_list
					revp.m_indx_desc_move_list.Add(IndexParser.getFullIndexDesc(l_law, True))
				Next
			Next
		Next

		' 로딩메세지
		If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(90)

	End Sub

	' 현행/개정 공통 분석 처리
	Sub CommonProcess(ByRef innn_revd As RevCoreData, _
					  ByVal is_comp As Boolean)

		' Shared first stage; every analyze method calls it before touching the part lists,
		' m_revv_anly or m_diff_sndn, since it sets all three, and rethrows failures for the
		' caller to handle.
		Dim cnnt_ctrl As IConnectController

		' Filled by splitSentenceToWordList and read by compareTo and diffWord when is_comp is
		' True.
		Dim wrdg_list As List(Of WordChanges)

		Try
			' 초기화
			m_curr_law_list = New List(Of LawPart)
			m_revv_law_list = New List(Of LawPart)

			' BODY uses BODYDiffProcess, AD_DOC uses ADDiffProcess, ANNEXTABLE uses
			' UnformalProcess for document diffs and ATDiffProcess otherwise, and ANNEXDOC uses
			' FMDiffProcess.
			If innn_revd.m_view_type = LawViewType.BODY Then
				m_revv_anly = New BODYDiffProcess(innn_revd)
			ElseIf innn_revd.m_view_type = LawViewType.AD_DOC Then
				m_revv_anly = New ADDiffProcess(innn_revd)
			ElseIf innn_revd.m_view_type = LawViewType.ANNEXTABLE Then
				' 확정문작성인 경우.
				If innn_revd.m_is_doc_diff Then
					m_revv_anly = New UnformalProcess(innn_revd)
				Else
					m_revv_anly = New ATDiffProcess(innn_revd)
				End If

			ElseIf innn_revd.m_view_type = LawViewType.ANNEXDOC Then
				m_revv_anly = New FMDiffProcess(innn_revd)
			End If
			' preProcess must run first because the two part lists are read from the process
			' object immediately after.
			m_revv_anly.preProcess()
			m_curr_law_list = m_revv_anly.m_ori_law_list
			m_revv_law_list = m_revv_anly.m_rev_law_list

			' 워드 비교 모델 생성(조사, 연결어 삭제, 브라켓 단어 추출 작업)
			wrdg_list = New List(Of WordChanges)

			' 별지인 경우 원문,개정문 문자열 셋팅.(비교를 위해 투입)
			cnnt_ctrl = Nothing
			If Not innn_revd.m_is_othr_tab Then
				Dim ori_str_list As List(Of String) = Nothing
				Dim rev_str_list As List(Of String) = Nothing
				Dim wrdg_each As WordChanges

				ori_str_list = New List(Of String)
				rev_str_list = New List(Of String)

				For iwli As Integer = 0 To ori_str_list.Count - 1
					wrdg_each = New WordChanges
					wrdg_each.m_curr_data = ori_str_list(iwli)
					wrdg_each.m_revv_data = rev_str_list(iwli)
					wrdg_list.Add(wrdg_each)
				Next
			End If

			' 문서별 연결처리 선언
			If Not innn_revd Is Nothing AndAlso innn_revd.m_is_doc_diff Then
				' Document diffs link parts as plain text; all other input is linked through the
				' hierarchical tree connector.
				cnnt_ctrl = New PlanTextConnector(innn_revd)
			Else
				cnnt_ctrl = New HierarchicalTreeConnector(innn_revd)
			End If


			' 수정.
			If m_curr_law_list.Count > 0 And m_revv_law_list.Count > 0 Then
				' 문자열 비교를 위한 클래스 생성
				Dim view_type As LawViewType = LawViewType.BODY
				' The block only runs when both sides have parts; document diffs are compared as
				' BODY text whatever their view type.
				view_type = innn_revd.m_view_type

				If Not innn_revd Is Nothing Then
					If innn_revd.m_is_doc_diff Then
						view_type = LawViewType.BODY
					End If
				End If

				' Receives the document-diff flag so the removePlain and connection steps below
				' match the mode.
				m_diff_sndn = New SentencesController(innn_revd, m_curr_law_list, m_revv_law_list, view_type, innn_revd.m_is_doc_diff)

				' Document diffs call removePlain(False) and skip intent parsing; otherwise
				' removePlain gets is_comp and both lists are parsed for intent.
				If innn_revd.m_is_doc_diff Then
					' 서로 제거.
					m_diff_sndn.removePlain(False)
				Else
					' 텍스트 문자열 비교 영역 선언
					' 현행 최상위 조출
					m_diff_sndn.removePlain(is_comp)

					' 개정문 분석
					m_intt_prsr = New IntentParser(innn_revd)
					m_intt_prsr.parseIntent(m_curr_law_list)
					m_intt_prsr.parseIntent(m_revv_law_list)
				End If

				' 2012.07.20
				cnnt_ctrl.splitSentenceToWordList(m_curr_law_list, m_revv_law_list, wrdg_list)

				' 순서 정보 할당
				If Not innn_revd.m_is_doc_diff Then
					' Order numbers are set after the word split and before any connecting pass,
					' and only outside document-diff mode.
					m_diff_sndn.setIndexOrder(m_curr_law_list)
					m_diff_sndn.setIndexOrder(m_revv_law_list)
				End If

				' Document diffs publish both lists to the body context first, then link with
				' connectTo followed by two connectToSimular passes, the last flag False and then
				' True.
				If innn_revd.m_is_doc_diff Then
					innn_revd.m_body_ctxt_data.OriginalPart.PartLawList = m_curr_law_list
					innn_revd.m_body_ctxt_data.ModifiedPart.PartLawList = m_revv_law_list

					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then
						LoadingHelper.ProgressBarPerformStep(10)
						LoadingHelper.LoadingMessage(, "개정/현행 문장간 변경내용을 찾고 있습니다.")
					End If

					cnnt_ctrl.connectTo(m_curr_law_list, m_revv_law_list, True)
					cnnt_ctrl.connectToSimular(m_curr_law_list, m_revv_law_list, True, False)
					cnnt_ctrl.connectToSimular(m_curr_law_list, m_revv_law_list, True, True)

				Else
					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then
						LoadingHelper.ProgressBarPerformStep(10)
						LoadingHelper.LoadingMessage(, "개정/현행 조문의 이동을 분석하고 있습니다.")
					End If

					' 현행-개정 연결 조출(원래 위치에서)
					cnnt_ctrl.connectTo(m_curr_law_list, m_revv_law_list, True)

					If Not LoadingHelper.bFirstShow = False Then LoadingHelper.ProgressBarPerformStep(30)

					' 개정문조에 대한 현행/개정 조출 연결 처리(개정문조 목차 순서대로 연결 뒤지는 경우 선호에서 처리한다.)
					cnnt_ctrl.moveTo(m_curr_law_list, m_revv_law_list, True)

					' 로딩메세지
					If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep(40)

					' 동일 위치/항목구분 값에서 내용 비슷한 것 연결 해 주기.
					cnnt_ctrl.connectToSimular(m_curr_law_list, m_revv_law_list, True, False)

					' For non-document input the passes run in a fixed order: in-place connectTo,
					' moveTo for moved items, connectToSimular, and last connectToSameLocate.
					cnnt_ctrl.connectToSameLocate(m_curr_law_list, m_revv_law_list, True)

				End If

				' Same test as the bFirstShow = True checks elsewhere.
				If Not LoadingHelper.bFirstShow = False Then
					LoadingHelper.ProgressBarPerformStep(67)
					LoadingHelper.LoadingMessage(, "개정/현행 조문의 변경된 어절을 분석하고 있습니다.")
				End If

				If is_comp Then
					' Word-level comparison runs only when is_comp is True, which is the
					' analyzeDiff path.
					m_diff_sndn.compareTo(m_revv_law_list, wrdg_list)
					m_diff_sndn.diffWord(wrdg_list)
				End If

				' 로딩메세지
				If LoadingHelper.bFirstShow = True Then
					LoadingHelper.ProgressBarPerformStep(68)
					LoadingHelper.LoadingMessage(, "신설 혹은 삭제된 조문을 분석하고 있습니다.")
				End If

				' 조정적 배열 정보를 가지고 있는 개정문 재구성.
				' 신설이나 폐지와 달리 재구성한다. => 고려.
				If Not innn_revd.m_is_doc_diff Then m_diff_sndn.addPJJGMove(m_revv_law_list)

				' 조출에서 찾아서 신설 혹은 폐지 여부 설정.
				If TypeOf m_revv_anly Is ATDiffProcess Then DirectCast(m_revv_anly, ATDiffProcess).linkParts(True)
				' Creation and deletion are determined after every connecting pass and, for annex
				' tables, after linkParts(True).
				cnnt_ctrl.findCreation(m_curr_law_list, m_revv_law_list)
				cnnt_ctrl.findDeletion(innn_revd, m_curr_law_list, m_revv_law_list)

				' 조건판단.
				If Not innn_revd.m_is_doc_diff Then
					' 관련부칙인 경우 로직 넣어주어야 한다. 시행일/공포일 정보 수정.
					If is_comp Then
						' RefineWord followed by copyDiffPropsTo runs only for non-document input
						' with comparison on; removeParentRevisedOmmit runs for all non-document
						' input.
						m_diff_sndn.RefineWord()
						' 틀린지시문 오류 다이어그램 데이타 수집 기능 추가 2012.02.13
						m_diff_sndn.copyDiffPropsTo()
					End If
					' 3182
					m_diff_sndn.removeParentRevisedOmmit(innn_revd)
				End If

				' 조출 정렬
				cnnt_ctrl.updateSort(m_curr_law_list, 0)
				' Both lists are re-sorted with the same start value of 0 once linking is
				' complete.
				cnnt_ctrl.updateSort(m_revv_law_list, 0)


			End If

			' 개정지시문에 연결하기 위한 - 본문인 경우 초기화.
			If innn_revd.m_is_doc_diff Or innn_revd.m_view_type = LawViewType.BODY Then
				' Runs even when a side is empty: document diffs and BODY view get a new body
				' group list, ANNEXTABLE gives every table a new list, AD_DOC every document;
				' ANNEXDOC outside document-diff mode is left alone.
				innn_revd.m_body_ctxt_data.m_rev_grp_list = New List(Of RevCommandGroup)
			ElseIf innn_revd.m_view_type = LawViewType.ANNEXTABLE Then
				' 2011.11.06 추가
				For ibyli As Integer = 0 To innn_revd.m_byla_tbl_list.Count - 1
					innn_revd.m_byla_tbl_list(ibyli).m_rev_grp_list = New List(Of RevCommandGroup)
				Next
			ElseIf innn_revd.m_view_type = LawViewType.AD_DOC Then
				' 2011.11.06 추가
				If Not innn_revd.m_ad_docs Is Nothing AndAlso innn_revd.m_ad_docs.Count > 0 Then
					For ibpli As Integer = 0 To innn_revd.m_ad_docs.Count - 1
						innn_revd.m_ad_docs(ibpli).m_rev_grp_list = New List(Of RevCommandGroup)
					Next
				End If
			End If

		Catch tae As System.Threading.ThreadAbortException
		Catch tie As System.Threading.ThreadInterruptedException

		Catch ex As Exception
			' Rethrown without logging here; analyzeDiff and analyzeCommand log it in their own
			' handlers.
			Throw ex
		End Try

	End Sub

	' 지시문을 분석하여 고정여부를 판단한다.
	Function getFixedIndexList(ByRef rsp_revg_list As List(Of RevCommandGroup)) As List(Of RevCommandGroup)
		' A group counts as fixed when m_is_fixed_revl is set or its trimmed command text ends
		' with "<고정>". The first parsed item of each revised and original index in its commands is
		' collected, and any non-fixed group whose revised indexes share such an item is flagged
		' fixed. The flag is set on the caller's groups, and the flagged groups are returned in
		' input order.
		Dim rsp_revg_list_rslt As List(Of RevCommandGroup) = New List(Of RevCommandGroup)

		Dim rsp_indx_parser As RevCommandParser = New RevCommandParser
		For irgi As Integer = 0 To rsp_revg_list.Count - 1
			Dim rsp_revg As RevCommandGroup = Nothing
			rsp_revg = rsp_revg_list(irgi)
			' The inner pass below also visits this group, so a group marked only by the suffix
			' gets its own flag set when one of its revised indexes parses to an item.
			If rsp_revg.m_is_fixed_revl OrElse (Not rsp_revg.m_rev_indi_sbr Is Nothing AndAlso rsp_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("<고정>")) Then
				Dim cd_parts As List(Of RevRartCommandData) = Nothing
				Dim indx_list As List(Of String) = Nothing
				cd_parts = rsp_indx_parser.parseCommand(rsp_revg.m_rev_indi_sbr.ToString)
				indx_list = New List(Of String)
				For Each cd_part As RevRartCommandData In cd_parts
					Dim old_indx_list As List(Of String) = Nothing
					Dim old_pltp_list As List(Of LawPartType) = Nothing
					For Each old_indx As String In cd_part.m_indx_desc_rev_list
						old_indx_list = New List(Of String)
						old_pltp_list = New List(Of LawPartType)
						IndexParser.PARSE_ITEM_FROM_ROW(old_indx, old_indx_list, old_pltp_list)
						If Not old_indx_list.Count = 0 AndAlso Not indx_list.Contains(old_indx_list(0)) Then
							indx_list.Add(old_indx_list(0))
						End If
					Next

					' 신법 처리
					For Each old_indx As String In cd_part.m_indx_desc_ori_list
						' Original-side indexes are collected too, but candidate groups below are
						' tested only on their revised indexes.
						old_indx_list = New List(Of String)
						old_pltp_list = New List(Of LawPartType)
						IndexParser.PARSE_ITEM_FROM_ROW(old_indx, old_indx_list, old_pltp_list)
						If Not old_indx_list.Count = 0 AndAlso Not indx_list.Contains(old_indx_list(0)) Then
							indx_list.Add(old_indx_list(0))
						End If
					Next
				Next

				' 삭제해야 할 부분 처리
				For irgi2 As Integer = 0 To rsp_revg_list.Count - 1
					Dim rsp_revg2 As RevCommandGroup = Nothing
					rsp_revg2 = rsp_revg_list(irgi2)
					' Flags set here are seen when the outer loop reaches later groups, so a newly
					' fixed group adds its own indexes and can flag further groups after it.
					If Not rsp_revg2.m_is_fixed_revl Then
						' 삭제 여부 판단
						Dim cd_parts2 As List(Of RevRartCommandData) = Nothing
						cd_parts2 = rsp_indx_parser.parseCommand(rsp_revg2.m_rev_indi_sbr.ToString)
						Dim is_dele As Boolean = False
						is_dele = False
						For Each cd_part2 As RevRartCommandData In cd_parts2
							For Each old_indx As String In cd_part2.m_indx_desc_rev_list
								Dim old_indx_list As List(Of String) = New List(Of String)
								Dim old_pltp_list As List(Of LawPartType) = New List(Of LawPartType)
								IndexParser.PARSE_ITEM_FROM_ROW(old_indx, old_indx_list, old_pltp_list)
								If old_indx_list.Count > 0 Then
									' 본법
									For Each indx_str As String In indx_list
										If indx_str.Equals(old_indx_list(0)) Then
											is_dele = True
											' is_dele stops the search for this group at the first
											' shared item; the flag itself is what puts the group
											' in the result.
											rsp_revg_list(irgi2).m_is_fixed_revl = True
											Exit For
										End If
									Next
									If is_dele Then Exit For
								End If
							Next

							' 2011.08.26
							' 신법의 항목은 삭제를 허용하지 않는다.

							If is_dele Then Exit For
						Next

					End If

				Next

			End If
		Next


		' 2011.08.30
		' 고정 개정지시문.
		For itti As Integer = 0 To rsp_revg_list.Count - 1
			Dim rsp_revg1 As RevCommandGroup = Nothing
			rsp_revg1 = rsp_revg_list(itti)
			' Only the flag decides membership, so a suffix-only group whose flag was never set is
			' not returned.
			If rsp_revg1.m_is_fixed_revl Then
				rsp_revg_list_rslt.Add(rsp_revg1)
			End If
		Next

		Return rsp_revg_list_rslt
	End Function

	' 개정지시문 + 비교분석 내용 동시 처리.
	Function compareCommand(ByVal innn_revd As RevCoreData, _
							ByRef ori_revg_list As List(Of RevCommandGroup), _
							ByRef mod_revg_list As List(Of RevCommandGroup)) As List(Of CommandDiffResult)
		' Gives each part of the original groups a CommandDiffResult starting as NONMODIFY. It is
		' matched against a pool of parts from the modified groups and ends as DELETE when
		' unmatched, CHANGE when part counts differ, or MODIFY when the area crosses CONTENTS or
		' the text differs beyond revision history.
		Dim cmpr_rslt As List(Of CommandDiffResult) = Nothing
		Dim fxed_absl_index As String

		cmpr_rslt = New List(Of CommandDiffResult)

		Dim ori_revl_list As List(Of RevCommandPart) = New List(Of RevCommandPart)
		fxed_absl_index = ""

		' For a resolution document with subname "X", groups whose command text starts with "X령"
		' count as narrative and are skipped on both sides.
		If innn_revd.m_docm_type = LawType.SRESIDENTSOLUTION AndAlso innn_revd.m_docm_subn IsNot Nothing AndAlso innn_revd.m_docm_subn.Length > 0 Then
			fxed_absl_index = innn_revd.m_docm_subn & "령"
		End If

		' A Nothing original list yields an empty result.
		If ori_revg_list Is Nothing Then Return cmpr_rslt

		For Each ori_revg As RevCommandGroup In ori_revg_list
			If ori_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("안") Or ori_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("개정한다.") Or ori_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("폐지한다.") Or ori_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("제정한다.") Or (fxed_absl_index.Length > 0 And ori_revg.m_rev_indi_sbr.ToString.StartsWith(fxed_absl_index)) Then
				' 현행 서술
			Else
				' 현행 항목구분 목록
				For Each ori_rpart As RevCommandPart In ori_revg.m_revl_indi_list
					Dim cmpr_ralt As CommandDiffResult = Nothing

					' Each part takes its group's position values so the result can be placed
					' without the group.
					ori_rpart.m_pos_list = ori_revg.m_pos_list
					ori_rpart.m_pos_para = ori_revg.m_pos_para
					ori_rpart.m_pos_posi = ori_revg.m_pos_posi

					cmpr_ralt = New CommandDiffResult
					cmpr_ralt.m_ori_revl_part = ori_rpart
					cmpr_ralt.m_revl_rev_type = CommandRevisionType.NONMODIFY
					cmpr_rslt.Add(cmpr_ralt)
				Next

			End If

		Next

		For Each mod_revg As RevCommandGroup In mod_revg_list
			If mod_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("안") Or mod_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("개정한다.") Or mod_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("폐지한다.") Or mod_revg.m_rev_indi_sbr.ToString.Trim.EndsWith("제정한다.") Or (fxed_absl_index.Length > 0 And mod_revg.m_rev_indi_sbr.ToString.StartsWith(fxed_absl_index)) Then
				' 개정 서술
			Else
				' 개정 항목구분 목록
				For Each mod_rpart As RevCommandPart In mod_revg.m_revl_indi_list
					' Pool of candidate modified parts; matched entries are removed so one
					' modified part serves at most one original part.
					ori_revl_list.Add(mod_rpart)
				Next
			End If
		Next

		If cmpr_rslt.Count > 0 Then
			' Results are processed from last to first, so later original parts get the first pick
			' from the pool.
			For irlti As Integer = cmpr_rslt.Count - 1 To 0 Step -1
				Dim cmpr_ralt As CommandDiffResult = Nothing
				Dim mod_rpart As RevCommandPart = Nothing
				Dim ori_rpart As RevCommandPart = Nothing
				cmpr_ralt = cmpr_rslt(irlti)
				' 서로 대응 개정지시문 항목구분 찾기.
				mod_rpart = Me.findDiffCommand(ori_revl_list, cmpr_ralt.m_ori_revl_part)
				ori_rpart = cmpr_ralt.m_ori_revl_part
				' m_item_desc becomes the comma-joined symbol descriptions of the current parts;
				' two parts described "a" and "b" give "a, b".
				If ori_rpart.m_curr_law_list.Count > 0 Then
					For Each revv_prt As LawPart In ori_rpart.m_curr_law_list
						' 조문/항/호/목 수정타입 설정.
						If Not cmpr_ralt.m_item_desc.Trim.Length = 0 Then
							cmpr_ralt.m_item_desc = cmpr_ralt.m_item_desc & ", "
						End If
						cmpr_ralt.m_item_desc = cmpr_ralt.m_item_desc & IndexParser.getIndexSymbolDesc(revv_prt, -1, -1)
					Next
				End If

				' 현행-개정에 대한 비교.
				If mod_rpart Is Nothing Then
					cmpr_ralt.m_revl_rev_type = CommandRevisionType.DELETE
				Else
					cmpr_ralt.m_mod_revl_part = mod_rpart
					' Title changes compare revised-part counts, all other types compare
					' current-part counts; an original covering 2 current parts matched to one
					' covering 1 is CHANGE.
					If ori_rpart.m_rev_type = LawRevPartType.MODIFIED_LEGI_TITLE And Not ori_rpart.m_revv_law_list.Count = mod_rpart.m_revv_law_list.Count Then
						cmpr_ralt.m_revl_rev_type = CommandRevisionType.CHANGE
					ElseIf Not ori_rpart.m_rev_type = LawRevPartType.MODIFIED_LEGI_TITLE And Not ori_rpart.m_curr_law_list.Count = mod_rpart.m_curr_law_list.Count Then
						cmpr_ralt.m_revl_rev_type = CommandRevisionType.CHANGE
					ElseIf Not mod_rpart.m_rev_area = ori_rpart.m_rev_area Then
						' VB And binds tighter than Or, so this holds when the two areas lie on
						' opposite sides of CONTENTS; if either area is HEAD, or both lie on the
						' same side, the result stays NONMODIFY.
						If ori_rpart.m_rev_area >= LawRevPartArea.CONTENTS _
							And mod_rpart.m_rev_area < LawRevPartArea.CONTENTS _
							Or mod_rpart.m_rev_area >= LawRevPartArea.CONTENTS _
							And ori_rpart.m_rev_area < LawRevPartArea.CONTENTS Then
							If ori_rpart.m_rev_area = LawRevPartArea.HEAD Or mod_rpart.m_rev_area = LawRevPartArea.HEAD Then
							Else
								cmpr_ralt.m_revl_rev_type = CommandRevisionType.MODIFY
							End If
						End If
					ElseIf ori_rpart.m_revv_law_list.Count > 0 AndAlso mod_rpart.m_revv_law_list.Count > 0 _
						AndAlso Not CType(ori_rpart.m_revv_law_list(0), LawPartDtl).m_ctxt_cont Is Nothing _
						AndAlso Not CType(mod_rpart.m_revv_law_list(0), LawPartDtl).m_ctxt_cont Is Nothing Then
						' Text is compared only when both first revised parts have content and the
						' match is a move destination or the revision types differ.
						If mod_rpart.m_rev_type = LawRevPartType.MOVE_DESTINATION _
							OrElse Not mod_rpart.m_rev_area = ori_rpart.m_rev_area _
							OrElse Not mod_rpart.m_rev_type = ori_rpart.m_rev_type Then
							' 원본 문자열 구하기.
							Dim ori_txt_cont As String = ""
							Dim mod_txt_cont As String = ""
							ori_txt_cont = CType(ori_rpart.m_revv_law_list(0), LawPartDtl).m_ctxt_cont.Trim()
							mod_txt_cont = CType(mod_rpart.m_revv_law_list(0), LawPartDtl).m_ctxt_cont.Trim()
							' Revision history is stripped from both texts, so texts that differ
							' only in history stay NONMODIFY; the CType calls assume the first
							' revised parts are LawPartDtl.
							ori_txt_cont = IndexStyleUtil.RemoveRevisionHistory(ori_txt_cont, LawMainDataWorkType.LAWDOCUMENT, False).Trim()
							mod_txt_cont = IndexStyleUtil.RemoveRevisionHistory(mod_txt_cont, LawMainDataWorkType.LAWDOCUMENT, False).Trim()
							' 이력만 다른 경우에는 수정으로 판단하지 않는다.
							If Not ori_txt_cont.Equals(mod_txt_cont) Then
								cmpr_ralt.m_revl_rev_type = CommandRevisionType.MODIFY
							End If
						End If
					End If
					' Removing the match from the pool keeps it from being paired with an earlier
					' result.
					ori_revl_list.Remove(mod_rpart)
				End If

			Next
		End If

		' 삭제부분 찾기.
		For irlti As Integer = cmpr_rslt.Count - 1 To 0 Step -1
			Dim cmpr_ralt As CommandDiffResult = Nothing
			cmpr_ralt = cmpr_rslt(irlti)
			' Any result left without a modified part ends as DELETE.
			If cmpr_ralt.m_mod_revl_part Is Nothing Then
				cmpr_ralt.m_revl_rev_type = CommandRevisionType.DELETE
			Else
				If Not cmpr_ralt.m_revl_rev_type = CommandRevisionType.NONMODIFY Then
				End If
			End If
		Next

		Return cmpr_rslt

	End Function


	' 개정지시문 별 개정지시문 지시부분 대응관계 내용 찾기
	Function findDiffCommandList(ByVal innn_revl_list As List(Of RevCommandPart), _
								 ByVal innn_revl As RevCommandPart) As List(Of RevCommandPart)
		' Key parts are the current parts of innn_revl, or its revised parts if it has no current
		' ones. A candidate matches when a key part's full index description equals that of one of
		' its revised parts, and either the revision types are equal or one side is COMMON with a
		' move destination or insert involved. Candidates are scanned from last to first, so for
		' matching [A, B] the result is [B, A].
		Dim rslt_revl_list As List(Of RevCommandPart) = New List(Of RevCommandPart)

		Dim ori_law_list As List(Of LawPart)

		rslt_revl_list = New List(Of RevCommandPart)

		ori_law_list = Nothing
		ori_law_list = innn_revl.m_curr_law_list
		If ori_law_list Is Nothing OrElse ori_law_list.Count = 0 Then ori_law_list = innn_revl.m_revv_law_list

		' 서로 대응하는 최후 Item 찾기
		For irlii As Integer = innn_revl_list.Count - 1 To 0 Step -1
			Dim in_revl_item As RevCommandPart = Nothing
			Dim is_dup As Boolean = False
			in_revl_item = innn_revl_list(irlii)

			' 원본 대상이 있느냐?
			If ori_law_list.Count >= 1 Then
				For Each ori_law As LawPart In ori_law_list
					Dim lawi_keyy As String = ""
					lawi_keyy = getRevFullIndexDesc(ori_law)

					For Each rirr_law As LawPart In in_revl_item.m_revv_law_list
						' 반영된 것
						Dim revl_item_keyy As String = ""
						revl_item_keyy = getRevFullIndexDesc(rirr_law)
						If Not lawi_keyy.Equals(revl_item_keyy) Then
							' 같지 않다.
						Else
							' 개정지시문과 항목 구분
							If innn_revl.m_rev_type = in_revl_item.m_rev_type Then
								rslt_revl_list.Contains(in_revl_item)
								' With equal revision types the candidate is only flagged here and
								' added once after all key parts are checked.
								is_dup = True
								' Continue For moves to the candidate's next revised part, so all
								' parts are still compared.
								Continue For
							ElseIf (innn_revl.m_rev_area = LawRevPartArea.COMMON Or in_revl_item.m_rev_area = LawRevPartArea.COMMON) _
								And (innn_revl.m_rev_type = LawRevPartType.MOVE_DESTINATION _
								Or innn_revl.m_rev_type = LawRevPartType.INSERT _
								Or (in_revl_item.m_rev_type = LawRevPartType.MOVE_DESTINATION _
								Or in_revl_item.m_rev_type = LawRevPartType.INSERT)) Then
								' Under the COMMON rule the candidate is added at once; the
								' Contains check stops a second add after the loops.
								If Not rslt_revl_list.Contains(in_revl_item) Then rslt_revl_list.Add(in_revl_item)
								is_dup = True
								Continue For
							Else
							End If

						End If

					Next

				Next
				' Each candidate enters the result at most once, in scan order.
				If is_dup = True And Not rslt_revl_list.Contains(in_revl_item) Then rslt_revl_list.Add(in_revl_item)
			End If

		Next

		Return rslt_revl_list

	End Function

	' 개정지시문 별 개정지시문 지시부분 대응관계 내용 찾기
	Function findDiffCommand(ByVal innn_revl_list As List(Of RevCommandPart), _
							 ByVal innn_revl_item As RevCommandPart) As RevCommandPart
		' Returns the first entry of the backward-scanned list, which is the last matching part in
		' input order, or Nothing when none match.
		Dim rslt_revl_list As List(Of RevCommandPart) = Nothing
		Dim rslt_revl As RevCommandPart

		rslt_revl = Nothing

		' 서로 대응하는 Item 찾기
		rslt_revl_list = Nothing
		rslt_revl_list = Me.findDiffCommandList(innn_revl_list, innn_revl_item)

		If rslt_revl_list.Count > 0 Then
			rslt_revl = rslt_revl_list(0)
		End If

		Return rslt_revl
	End Function

	' 법령 내 전체 인덱스 설명 구하기
	Public Shared Function getRevFullIndexDesc(ByVal innn_law_item As LawPart) As String
		' Joins the index description of each part from getParentLawList(True, True); current
		' parts linked to a counterpart are described through that counterpart, so both sides
		' produce the same key for linked parts. A normal clause numbered 1 with no printed symbol
		' is skipped, so such a clause gets the same key as its article.
		Dim rslt_desc As String
		Dim full_desc As String

		rslt_desc = ""
		full_desc = ""
		For Each law_item As LawPart In innn_law_item.getParentLawList(True, True)
			' 2012.06.28 수정
			' 현행 문자열로 변환하여 인덱스 정보를 작성한다.
			If law_item.m_is_curr Then
				If Not law_item.m_conn_lawi Is Nothing Then law_item = law_item.m_conn_lawi
			End If
			' AndAlso keeps the LawPartDtl casts from running on parts whose context type is not
			' NORMAL.
			If law_item.m_ctxt_type = LawCommonCd.ContextType.NORMAL _
				AndAlso
				CType(law_item, LawPartDtl).m_indx_type = LawPartType.CLAUSE _
				AndAlso
				CType(law_item, LawPartDtl).m_item_mno = 1 _
				AndAlso
				CType(law_item, LawPartDtl).m_is_indx_symb_prn = False Then
				Continue For
			End If
			full_desc = full_desc & IndexParser.getLawIndexDesc(law_item, False, False)
		Next

		rslt_desc = full_desc
		Return rslt_desc
	End Function

	' 개정지시문 목록 구하기
	Function getCommandPartList(ByRef innn_rev_core_data As RevCoreData) As List(Of RevCommandPart)
		' The Do loop runs at most once: analyzeCommand is called with its defaults, then the
		' parts of every group with a part list are appended in group order; a Nothing argument or
		' no groups gives an empty list.
		Dim cmdi_list As List(Of RevCommandPart) = Nothing

		cmdi_list = New List(Of RevCommandPart)

		Do While Not innn_rev_core_data Is Nothing
			analyzeCommand(innn_rev_core_data)
			If innn_rev_core_data.m_revl_grp_list Is Nothing OrElse innn_rev_core_data.m_revl_grp_list.Count < 1 Then
				Exit Do
			End If
			For Each cmd_grp As RevCommandGroup In innn_rev_core_data.m_revl_grp_list
				If cmd_grp.m_revl_indi_list Is Nothing Then
					Continue For
				End If
				For Each cmd_part As RevCommandPart In cmd_grp.m_revl_indi_list
					cmdi_list.Add(cmd_part)
				Next
			Next
			Exit Do
		Loop

		Return cmdi_list
	End Function
End Class
