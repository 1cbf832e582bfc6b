' Builds comparison entries for one law part, each holding current and revised text with change
' marks. getCompareContents returns early when hasLawInCompareAndRevType holds. It sends parts
' whose text splits into several m_rrtl_list entries, and whose tail areas changed without a move,
' to setTailTextCompare. Otherwise it dispatches on m_rev_type to setAllRevision, setMovement,
' setDeletion, setCreation or getPartRevision. setTailTextCompare and the tail branch of
' setDeletion join a symbol, the getPartRevision head text and each tail (via getTailMapText or
' getTailText), and flag consumed DiffProps as used. An entry added to m_rev_comp_list is followed
' by a fresh RevCompInfo in compareInfo.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Com

Partial Public Class CompareDescriptor

	''' <summary>비교서의 입력조 및 입력항호목 별로 개정문을 생성</summary>
	Public Sub getCompareContents(ByRef compareInfo As RevCompInfo, ByVal currLaw As LawPart, ByVal revDiffProp As DiffProps, ByVal revArea As LawRevPartArea)

		' Thread abort and interrupt exceptions end the method without logging; any other
		' exception is logged with UtilLog.DateLog and rethrown.
		try

			' 현행.개정 코드가 다르면서 각각 양쪽 다 존재하면 (컨텍스트 생성이 필요하다면)
			' 별도로 처리하지 않는다.
			if hasLawInCompareAndRevType(currLaw, revDiffProp.m_rev_type) then
				return
			end if

			' 현행.개정 코드가 다르면서 각각 양쪽 다 존재하면
			' 별도로 처리하지 않는다.
			if currLaw.m_rrtl_list isnot nothing then
				' The tail path applies only when the current part, or its connected revised part,
				' has more than one m_rrtl_list entry.
				if currLaw.m_rrtl_list.count > 1 OrElse (currLaw.m_conn_lawi isnot Nothing andalso _
					currLaw.m_conn_lawi.m_rrtl_list.Count > 1) then
					' It also needs m_is_diff, a change in at least one of the four tail areas,
					' and no Movement diff; moved parts skip this and go through the Select below.
					if currLaw.m_is_diff AndAlso (hasDiffArea(currLaw, LawRevPartArea.hang_sub_prov_text) _
						or hasDiffArea(currLaw, LawRevPartArea.hang_sub_apnd_text) _
						or hasDiffArea(currLaw, LawRevPartArea.hang_sub_suffix_text) _
						or hasDiffArea(currLaw, LawRevPartArea.hang_sub_decs_text)) _
						AndAlso Not hasDiffType(currLaw, LawRevPartType.Movement) then
						setTailTextCompare(compareInfo, currLaw)
						' setTailTextCompare has already added its entry, so the per-type dispatch
						' is skipped.
						return
					end if
				end if
			end if

			' The four Revise variants share setAllRevision and the three movement variants share
			' setMovement; a revision type not listed produces no entry.
			Select Case revDiffProp.m_rev_type

				Case LawRevPartType.Revise
					setAllRevision(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.ReviseHangPresence
					setAllRevision(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.ReviseModifed
					setAllRevision(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.ReviseItemExisted
					setAllRevision(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.MovementAfterAjustText
					setMovement(compareInfo, currLaw)

				Case LawRevPartType.MovementAJustText
					setMovement(compareInfo, currLaw)

				Case LawRevPartType.Deletion
					'개정항목 레벨로 비교서를 만든다.
					setDeletion(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.Creation
					setCreation(compareInfo, currLaw, revDiffProp.diffArea)

				Case LawRevPartType.Movement
					setMovement(compareInfo, currLaw)

				Case LawRevPartType.Adjust
					' Adjust on an addenda or attach part that has a symbol chooses between an
					' area revision and getNosymbolAllRevision; every other Adjust gets a
					' hang_text revision.
					If (currLaw.m_ctxt_type = LawCommonCd.ContextType.Addenda Or currLaw.m_ctxt_type = LawCommonCd.ContextType.Attach) and Not _
						 CType(currLaw, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.None_symbol Then
						If Not currLaw.m_pppp_lawi Is Nothing Andalso _
							currLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.Body AndAlso _
							CType(currLaw.m_pppp_lawi, LawPartDtl).m_indx_type = LawPartType.apnd_hsmk_name Then
							' A part whose m_pppp_lawi is a Body apnd_hsmk_name part is revised on
							' its hang_text area like an ordinary clause.
							compareInfo = getPartRevision(currLaw, LawRevPartArea.hang_text, False)
						Else
							'조문형태일 경우 항 전체가 개정문의 대상이 된다.
							'별지서식 형태는 사용자가 항목영역을 선택하고 개정문을 생성할 수 있으므로, 그 부분으로 넘어감
							If m_law_view_type = LawViewType.table_view Andalso _
								Not currLaw.m_pppp_lawi Is Nothing Andalso _
								CType(currLaw.m_pppp_lawi, LawPartDtl).m_indx_type = LawPartType.table_rown Then
								compareInfo = getPartRevision(currLaw, LawRevPartArea.hang_text, False)
							Else
								compareInfo = getNosymbolAllRevision(currLaw)
							End If
						End If
					Else

						' Adjust results go back to the caller through the ByRef compareInfo;
						' unlike the tail and deletion paths, they are not added to
						' m_rev_comp_list here.
						compareInfo = getPartRevision(currLaw, LawRevPartArea.hang_text, False)

					End If

			End Select

		Catch ex As System.Threading.ThreadAbortException

		Catch ex As Threading.ThreadInterruptedException

		Catch ex As Exception
			UtilLog.DateLog(ex)
			Throw ex
		End Try

	End Sub

	''' <summary>
	'''   후단조사 처리하는 함수
	''' </summary>
	Public Sub setTailTextCompare(ByRef compareInfo As RevCompInfo, ByVal currLaw As LawPart)
		' Declared outside the Try because the entry is assembled from them after it.
		Dim currText As String = ""
		Dim revText As String = ""

		Try

			Dim currCont As String
			Dim revCont As String

			Dim hotrInfo As RevCompInfo = Nothing
			' hotrInfo gives the marked head text for both sides; each side is then built as
			' symbol, head, suffix, proviso, decs.
			hotrInfo = getPartRevision(currLaw, LawRevPartArea.hang_hotr_text, True)

			'개별 지면상, 후단 조문명이 출력되는 BUG가 있음
			For Each diff As DiffProps In currLaw.m_diff_prop_list
				' Only the first Adjust diff on the head (전단, or 본문 before a 단서) or on the whole
				' part is flagged as used, so it is not emitted again as a separate entry.
				If diff IsNot Nothing AndAlso diff.m_rev_type = LawRevPartType.Adjust AndAlso _
					(diff.diffArea = LawRevPartArea.hang_hotr_text Or diff.diffArea = LawRevPartArea.MTTR_HEAD Or diff.diffArea = LawRevPartArea.hang_apnd_tile_text) Then
					diff.isUsed = True
					Exit For
				End If
			Next

			currText = getLawSymbolWithMark(currLaw)
			currText &= hotrInfo.m_curr_cont
			revText = ""

			' The revised side uses the connected revised part's symbol when there is one, so a
			' renumbering shows; otherwise the current symbol is repeated.
			If Not (currLaw.m_conn_lawi Is Nothing) Then
				revText &= getLawSymbolWithMark(currLaw.m_conn_lawi)
				revText &= setMark(hotrInfo.m_revv_cont, RevMartType.Added, True, True)
			Else
				revText &= getLawSymbolWithMark(currLaw)
				revText &= setMark(hotrInfo.m_revv_cont, RevMartType.Added, True, True)
			End If

			currCont = ""
			revCont = ""

			''후문(선택적임)
			Call getTailMapText(currLaw, LawRevPartArea.hang_sub_suffix_text, currCont, revCont)
			' A tail is appended only when its current-side text is non-blank; for a created tail
			' getTailMapText puts a marker there, so it still passes.
			If currCont.Trim.Length > 0 Then
				currText &= currCont
				revText &= revCont
			End If

			''조건(단서)
			Call getTailMapText(currLaw, LawRevPartArea.hang_sub_prov_text, currCont, revCont)
			If currCont.Trim.Length > 0 Then
				currText &= currCont
				revText &= revCont
			End If

			Call getTailMapText(currLaw, LawRevPartArea.hang_sub_decs_text, currCont, revCont)
			If currCont.Trim.Length > 0 Then
				currText &= currCont
				revText &= revCont
			End If

		Catch ex As Exception
			UtilLog.DateLog(ex)
			Throw ex
		End Try

		' This second getPartRevision call supplies the entry's remaining fields; its two content
		' fields are replaced by the assembled texts below.
		compareInfo = getPartRevision(currLaw, LawRevPartArea.hang_hotr_text, True)

		compareInfo.addOriginalPart(currLaw)
		If Not (currLaw.m_conn_lawi Is Nothing) Then
			compareInfo.addModifiedPart(currLaw.m_conn_lawi)
		Else
			compareInfo.addModifiedPart(currLaw)
		End If
		compareInfo.m_curr_cont = NTrim(currText, False)
		compareInfo.m_revv_cont = NTrim(revText, False)
		' The entry is typed Deletion whatever kind of tail change was found.
		compareInfo.m_rev_type = LawRevPartType.Deletion

		m_rev_comp_list.Add(compareInfo)
		' compareInfo gets a new object so that the caller's ByRef reference no longer points at
		' the entry just added.
		compareInfo = New RevCompInfo()
	End Sub

	''' <summary>
	''' Fills curText and revText with marked text for one tail area, read from currLaw and from its
	''' connected part, choosing marks by that area's DiffProps revision type. Both outputs are
	''' reset first, so callers get empty strings when neither side has the tail.
	''' </summary>
	Public Sub getTailMapText(ByVal currLaw As LawPart, ByVal diffArea As LawRevPartArea, _
		ByRef curText As String, ByRef revText As String)
		Dim diffAreaProp As DiffProps = Nothing
		Dim currTailData As TextSplitData = Nothing
		Dim revTailData As TextSplitData = Nothing

		currTailData = currLaw.getTailData(diffArea)
		curText = ""
		revText = ""

		If Not currLaw.m_conn_lawi Is Nothing Then
			revTailData = currLaw.m_conn_lawi.getTailData(diffArea)
		End If

		If currTailData Is Nothing AndAlso revTailData Is Nothing Then
			Exit Sub
		End If

		' The 후단 before a 단서, which getTailData gives for a 후단, may keep its changes under its own area (본문의 후단).
		diffAreaProp = If(DiffUtils.getDiffAreaProp(currLaw, diffArea), DiffUtils.getDiffAreaProp(currLaw, If(currTailData, revTailData).m_hdtl_type))

		' With no DiffProps for the area, the tail is treated as unchanged: current text is copied
		' plain and revised text gets an Added mark.
		If diffAreaProp IsNot Nothing Then

			'현행법령에서는 삭제이지만 개정법령에서 후단조문 전체삭제 경우
			Select Case diffAreaProp.m_rev_type
				Case LawRevPartType.Deletion
					' Deletion marks the current tail Deleted and gives the revised side a marker
					' naming 단서 for the proviso area and 후단 for the others.
					curText = setMark(currTailData.m_cont_data, RevMartType.Deleted, True, True)

					'단서조문삭제일경우
					If diffAreaProp.diffArea = LawRevPartArea.hang_sub_prov_text Then
						revText = " " & setMark("<단서 삭제>", RevMartType.Deleted, True, True)
					Else
						revText = " " & setMark("<후단 삭제>", RevMartType.Deleted, True, True)
					End If

					Dim taildesc As String
					taildesc = " " & setMark("-.", RevMartType.Added, True, True)

					' "-." is appended unless the deleted area is the m_hdtl_type of the last
					' m_rrtl_list entry; e.g. with entries [hotr, suffix, prov], deleting suffix
					' appends it and deleting prov does not.
					If currLaw.m_rrtl_list.Count > 0 AndAlso _
						currLaw.m_rrtl_list(currLaw.m_rrtl_list.Count - 1).m_hdtl_type <> diffAreaProp.diffArea Then
						revText &= taildesc
					End If

				Case LawRevPartType.Creation
					If Not revTailData Is Nothing Then
						'후단조문 신설이면서 후단조문을 어미로 수정한 경우
						If (0 And Not currLaw.m_conn_lawi Is Nothing) AndAlso _
							currLaw.m_conn_lawi.m_rrtl_list.Count > 0 AndAlso _
							currLaw.m_conn_lawi.m_rrtl_list(currLaw.m_conn_lawi.m_rrtl_list.Count - 1).m_hdtl_type <> _
								diffAreaProp.diffArea Then
							'후단조문으로
							If diffAreaProp.diffArea = LawRevPartArea.hang_sub_prov_text Then
								curText = " " & setMark("<단서 신설>" & revTailData.m_cont_data, RevMartType.Modified, True, True) & "."
							Else
								curText = " " & setMark("<후단 신설>" & revTailData.m_cont_data, RevMartType.Modified, True, True) & "."
							End If
						Else
							'단서조문으로
							If diffAreaProp.diffArea = LawRevPartArea.hang_sub_prov_text Then
								curText = " " & setMark("<단서 신설>", RevMartType.Deleted, True, True)
							Else
								curText = " " & setMark("<후단 신설>", RevMartType.Deleted, True, True)
							End If
						End If
						' The created tail text, with leading whitespace trimmed, follows a single
						' space on the revised side.
						revText &= " " & setMark(revTailData.m_cont_data.TrimStart, RevMartType.Deleted, True, True)
					End If


				' Revise marks each whole tail with the same mark type; the revised side stays
				' empty if the connected part lacks the tail.
				Case LawRevPartType.Revise
					curText = setMark(currTailData.m_cont_data, RevMartType.Deleted, True, True)
					If Not revTailData Is Nothing Then
						revText = setMark(revTailData.m_cont_data, RevMartType.Deleted, True, True)
					End If

				Case LawRevPartType.Adjust
					' Delegates to getPartRevision for the area actually found, which may be the
					' tail data's own m_hdtl_type rather than diffArea.
					Dim areaInfo As RevCompInfo = getPartRevision(currLaw, diffAreaProp.diffArea, True)
					curText = areaInfo.m_curr_cont
					revText = areaInfo.m_revv_cont
			End Select

			' Flagging the DiffProps as used keeps this tail from being emitted again as a
			' separate entry.
			diffAreaProp.isUsed = True
		Else
			If Not (currTailData Is Nothing) Then
				curText = currTailData.m_cont_data
			End If
			If Not (revTailData Is Nothing) Then revText = setMark(revTailData.m_cont_data, RevMartType.Added, True, False)

		End If

	End Sub

	''' <summary>
	'''   항목삭제로 인한 개정문생성 처리
	''' </summary>
	Private Sub setDeletion(ByRef compareInfo As RevCompInfo, ByVal currLaw As LawPart, ByVal diffArea As LawRevPartArea)
		Dim currCont As String = ""
		Dim revCont As String = ""
		Dim isMultiMarking As Boolean
		Dim prev_del_law As LawPart

		isMultiMarking = False
		' A part not flagged m_is_curr that has a connected part is swapped for that connected
		' part before anything else is read.
		If (Not currLaw.m_is_curr) And (Not currLaw.m_conn_lawi Is Nothing) Then currLaw = currLaw.m_conn_lawi

		' Body parts with an index type from cls_hmok_name through jomak_name set isMultiMarking,
		' which decides at the end whether the entry is added to m_rev_comp_list.
		If currLaw.m_ctxt_type = LawCommonCd.ContextType.Body AndAlso _
			 CType(currLaw, LawPartDtl).m_indx_type >= LawPartType.cls_hmok_name AndAlso _
			 CType(currLaw, LawPartDtl).m_indx_type <= LawPartType.jomak_name Then
			isMultiMarking = True
		End If

		prev_del_law = Nothing

		Select Case diffArea

			'활자형(항-본문, 목, 호, 호목인 경우는 1,2 부칙)
			Case LawRevPartArea.hang_text, LawRevPartArea.hang_name
				''항내용
				''항번호

				If hasDiffType(currLaw, LawRevPartType.Movement) Or hasDiffType(currLaw, LawRevPartType.MovementAJustText) Or _
					hasDiffType(currLaw, LawRevPartType.MovementAfterAjustText) Then
					'적어도 currLaw에서 삭제의 경우
					'개정문 생성
					' 상위조문제목이 개정문에 나타나야 하는 경우
					' 1. 조문전체가 개정대상인 경우
					' 2. 삭제, 신설, 이동 개정
					' 3. 개정서식에서 조문 및 조문제목이 포함되는 경우 "다만, 제??조 ?? 제??조 ?? 중?? "
					' 본조문, 제목
					isMultiMarking = True

					' For a moved part, the first same-index sibling found against the connected
					' part, or against the part itself, is the one whose contents are shown
					' deleted.
					Dim liar_law_list As List(Of LawPart)
					Dim liar_law As LawPart
					Dim index As Integer
					liar_law_list = New List(Of LawPart)

					If Not currLaw.m_conn_lawi Is Nothing Then
						liar_law_list = IndexParser.findSameIndexSiblingList(currLaw, currLaw.m_conn_lawi, index)
					Else
						liar_law_list = IndexParser.findSameIndexSiblingList(currLaw, currLaw, index)
					End If

					liar_law = Nothing
					If liar_law_list.Count > 0 Then liar_law = liar_law_list(0)

					If Not liar_law Is Nothing Then
						' 복수 마킹
						If liar_law.m_pppp_lawi Is Nothing Then
							prev_del_law = getIndexLaw(m_curr_law_list, liar_law)
						Else
							prev_del_law = getIndexLaw(liar_law.m_pppp_lawi.m_child_list, liar_law)
						End If

						' getIndexLaw looks the part up among its parent's children, or among
						' m_curr_law_list at top level, and its whole content is marked Deleted.
						currCont = NTrim(getLawContentsDescWithMark(prev_del_law, RevMartType.Deleted, True, True, True), False)
					Else
						' 해당 조문 삭제
						If currLaw.m_pppp_lawi Is Nothing Then
							prev_del_law = getIndexLaw(m_curr_law_list, currLaw)
						Else
							prev_del_law = getIndexLaw(currLaw.m_pppp_lawi.m_child_list, currLaw)
						End If

						currCont = NTrim(getLawContentsDescWithMark(prev_del_law, RevMartType.Deleted, True, True, True), False)
					End If

				Else

					If currLaw.m_conn_lawi Is Nothing = False Then

						' 본법삭제후 부칙삭제
						prev_del_law = currLaw.m_conn_lawi
						' Without a movement diff, a connected part is required; prev_del_law
						' becomes that part but the deleted text comes from currLaw, and with no
						' connected part nothing is recorded.
						currCont = NTrim(getLawContentsDescWithMark(currLaw, RevMartType.Deleted, True, True, True), False)
					Else
						Exit Sub
					End If

				End If

				' 1. 조문전체가 개정대상인 경우
				If Not prev_del_law Is Nothing AndAlso prev_del_law.m_ctxt_type = LawCommonCd.ContextType.Body AndAlso _
					CType(prev_del_law, LawPartDtl).m_indx_type = LawPartType.hmok_name AndAlso _
					CType(prev_del_law, LawPartDtl).m_item_mno = 1 AndAlso _
					CType(prev_del_law, LawPartDtl).m_item_sno = 0 Then
					'첫번째 조문이면
					revCont = " " & setMark("<삭  제>", RevMartType.Deleted, True, True)
				Else
					' The marker gets one leading space when prev_del_law is the Body hmok_name
					' item with mno 1 and sno 0, and two spaces otherwise.
					revCont = "  " & setMark("<삭  제>", RevMartType.Deleted, True, True)
				End If

			' A tail deletion rebuilds the whole clause. The current side is symbol, head and the
			' hang_text tail marked Deleted. The revised side is symbol, Added head, the surviving
			' tails and then the deletion marker.
			Case LawRevPartArea.hang_sub_decs_text, LawRevPartArea.hang_sub_apnd_text, _
				LawRevPartArea.hang_sub_prov_text, LawRevPartArea.hang_sub_suffix_text
				''항내용

				If hasDiffType(currLaw, LawRevPartType.Creation, LawRevPartArea.hang_sub_apnd_text, Nothing) _
					Or hasDiffType(currLaw, LawRevPartType.Creation, LawRevPartArea.hang_sub_prov_text, Nothing) Then
					'신설로 이미 개정문을 생성했으면 처리하지 않는다.
					Exit Sub
				End If

				'후단
				'단서
				'예외
				Dim hotrInfo As RevCompInfo

				'개정문 생성
				hotrInfo = getPartRevision(currLaw, LawRevPartArea.hang_hotr_text, True)

				'개별 지면상, 후단 조문명이 출력되는 BUG가 있음
				If Not currLaw.m_diff_prop_list Is Nothing Then
					' Unlike setTailTextCompare, this flags every matching head or
					' whole-part Adjust diff, not just the first.
					For Each diff As DiffProps In currLaw.m_diff_prop_list
						If diff IsNot Nothing AndAlso diff.m_rev_type = LawRevPartType.Adjust AndAlso _
							(diff.diffArea = LawRevPartArea.hang_hotr_text Or diff.diffArea = LawRevPartArea.MTTR_HEAD Or diff.diffArea = LawRevPartArea.hang_apnd_tile_text) Then
							diff.isUsed = True
						End If
						' A moved part's numbers are marked in this row: its move gives no second row of the numbers alone.
						If diff IsNot Nothing AndAlso diff.m_rev_type = LawRevPartType.MOVEMENT Then diff.isUsed = True
					Next
				End If

				' A moved part has its symbols wrapped in ADV_REV_PART on both sides, because its
				' move gives no separate row.
				Dim moved As Boolean = hasDiffType(currLaw, LawRevPartType.MOVEMENT)
				currCont = If(moved, setMark(getLawSymbolWithMark(currLaw), RevMartType.ADV_REV_PART, True, True), getLawSymbolWithMark(currLaw))
				currCont &= hotrInfo.m_curr_cont
				currCont &= setMark(currLaw.getTailText(LawRevPartArea.hang_text), RevMartType.Deleted, True, True)

				'예외
				revCont = ""
				If Not currLaw.m_conn_lawi Is Nothing Then
					revCont &= If(moved, setMark(getLawSymbolWithMark(currLaw.m_conn_lawi), RevMartType.ADV_REV_PART, True, True), getLawSymbolWithMark(currLaw.m_conn_lawi))
					revCont &= setMark(hotrInfo.m_revv_cont, RevMartType.Added, True, True)
				Else
					'부칙의 경우
					revCont &= getLawSymbolWithMark(currLaw)
					revCont &= setMark(hotrInfo.m_revv_cont, RevMartType.Added, True, True)
				End If

				' Remaining tails that are not deleted themselves are re-added in the order
				' appendix, suffix, proviso, decs. This differs from the suffix, proviso, decs
				' order in setTailTextCompare. The 본문의 후단 (apnd) is read as the 후단 of a part
				' without a 단서 (016 LawPart.hasPartText), so a deleted 후단 is not re-added by it.
				If currLaw.hasPartText(LawRevPartArea.hang_sub_apnd_text) And _
					Not hasDiffType(currLaw, LawRevPartType.Deletion, LawRevPartArea.hang_sub_apnd_text, Nothing) And _
					Not hasDiffType(currLaw, LawRevPartType.Deletion, LawRevPartArea.hang_sub_suffix_text, Nothing) Then
					revCont &= setMark(currLaw.getTailText(LawRevPartArea.hang_sub_apnd_text), RevMartType.Added, True, True)
				End If

				If currLaw.hasPartText(LawRevPartArea.hang_sub_suffix_text) And _
					Not hasDiffType(currLaw, LawRevPartType.Deletion, LawRevPartArea.hang_sub_suffix_text, Nothing) Then
					revCont &= setMark(currLaw.getTailText(LawRevPartArea.hang_sub_suffix_text), RevMartType.Added, True, True)
				End If

				If currLaw.hasPartText(LawRevPartArea.hang_sub_prov_text) And _
					Not hasDiffType(currLaw, LawRevPartType.Deletion, LawRevPartArea.hang_sub_prov_text, Nothing) Then
					revCont &= setMark(currLaw.getTailText(LawRevPartArea.hang_sub_prov_text), RevMartType.Added, True, True)
				End If

				If currLaw.hasPartText(LawRevPartArea.hang_sub_decs_text) And _
					Not hasDiffType(currLaw, LawRevPartType.Deletion, LawRevPartArea.hang_sub_decs_text, Nothing) Then
					revCont &= setMark(currLaw.getTailText(LawRevPartArea.hang_sub_decs_text), RevMartType.Added, True, True)
				End If

				If diffArea = LawRevPartArea.hang_sub_prov_text Then
					' Trailing whitespace is trimmed so that exactly one space separates the text
					' from the marker, e.g. "…한다.  " becomes "…한다. <단서 삭제>".
					revCont = String.Concat(revCont.TrimEnd, " ", setMark("<단서 삭제>", RevMartType.Deleted, True, True))
				Else
					revCont = String.Concat(revCont.TrimEnd, " ", setMark("<후단 삭제>", RevMartType.Deleted, True, True))
				End If

				If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.hmok_name And _
					CType(currLaw, LawPartDtl).m_item_mno = 1 And CType(currLaw, LawPartDtl).m_item_sno = 0 Then
					'첫번째 조문이면

					If Not currLaw.m_conn_lawi Is Nothing Then
						' For the first item (hmok_name, mno 1, sno 0), both sides are prefixed
						' with a blank taken from the connected part's m_ctxt_cont via getBlank,
						' or with one space when there is no connected part.
						currCont = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True) & currCont.Trim
						revCont = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True) & revCont.Trim
					Else
						currCont = " " & currCont.Trim
						revCont = " " & revCont.Trim
					End If
				Else
					If diffArea <> LawRevPartArea.hang_text Then
						' Other parts get the ITEM_TYPE_INDT_TEXT indentation for their index type
						' in front of the trimmed text.
						currCont = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & currCont.Trim
						revCont = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & revCont.Trim
					End If
				End If

			' These areas build no text; an entry with empty contents is still recorded below.
			Case LawRevPartArea.hang_hotr_text, LawRevPartArea.hang_apnd_tile_text

			Case LawRevPartArea.hang_subl_text '개정문
				Dim t_item_name As String = ""
				If currLaw.m_ctxt_type = LawCommonCd.ContextType.Body Then
					t_item_name = CType(currLaw, LawPartDtl).m_ctxt_cont
				Else
					t_item_name = CType(currLaw, LawPartDtl).m_ctxt_cont
				End If

				' When ITEM_TYPE_EXIST_SUBL returns a valid type, the revised side becomes the
				' symbol plus a "<각 … 외 삭제>" marker naming that type; otherwise revCont stays
				' empty.
				Dim mixed_type As LawPartType = IndexParser.ITEM_TYPE_EXIST_SUBL(currLaw)

				currCont = CType(currLaw, LawPartDtl).m_indx_symb
				currCont &= setMark(t_item_name, RevMartType.Deleted, True, True)

				If Not mixed_type = LawPartType.invalid_part_type Then
					If Not currLaw.m_conn_lawi Is Nothing Then
						revCont = CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_symb
					Else
						revCont = CType(currLaw, LawPartDtl).m_indx_symb
					End If

					revCont &= setMark("<각 " & IndexParser.ITEM_TYPE_NAME(mixed_type) & " 외 삭제>", RevMartType.Deleted, True, True)
				End If

		End Select

		' Every path that does not exit early records the original and modified parts (the
		' connected part when present), the trimmed texts and the Deletion type.
		compareInfo.addOriginalPart(currLaw)
		If Not currLaw.m_conn_lawi Is Nothing Then
			compareInfo.addModifiedPart(currLaw.m_conn_lawi)
		Else
			compareInfo.addModifiedPart(currLaw)
		End If
		compareInfo.m_curr_cont = NTrim(currCont, False)
		compareInfo.m_revv_cont = NTrim(revCont, False)
		compareInfo.m_rev_type = LawRevPartType.Deletion

		' Only multi-marking entries are added here and replaced with a fresh object; otherwise
		' the caller reads the filled compareInfo through ByRef.
		If isMultiMarking Then
			m_rev_comp_list.Add(compareInfo)
			compareInfo = New RevCompInfo()
		End If

	End Sub


End Class
