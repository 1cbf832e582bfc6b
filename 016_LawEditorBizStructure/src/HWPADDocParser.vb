' Turns the text of addenda (부칙) into a list of LawPart items and writes the styled lines into the
' shared m_style_docx document. parseContents pastes the input into a scratch HWP document only to
' test whether it holds objects. If it does, parseHwpData walks m_style_docx paragraph by
' paragraph. Otherwise, or if that test throws, parseTexts works on the text split into lines.
' Both passes carry the same per-line state: the style for the next write, the top item type, a
' flag for a bare title and a flag for a span of other-law revision text. Each pass feeds every
' kept line to parseTextToIndexPart with the growing list and calls disposeHwpCtrl when it ends,
' even on error.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions
Imports System.Threading
Imports LawEditor.FrameWork.Resource

''' <summary>
''' <para>작성일    : 2014. 03. 19 </para>
''' <para>내용      : 한글부칙문서 파싱을 처리하는 클래스.</para>
''' </summary>
Public Class HWPADDocParser
	Inherits KlawDocParser

	''' <summary>
	''' 생성자
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' 생성자
	''' </summary>
	''' <param name="revCoreData"></param>
	''' <param name="workDetType"></param>
	''' <param name="viewType"></param>
	''' <param name="OutDocumentType"></param>
	Public Sub New(ByVal revCoreData As RevCoreData, ByVal workDetType As LawWorkDetType, ByVal viewType As LawViewType, ByVal OutDocumentType As OutDocumentType)
		' Copies the arguments into fields inherited from KlawDocParser; nothing is checked here.
		m_rev_core_data = revCoreData
		m_subw_type = workDetType
		m_view_type = viewType
		m_out_doc_type = OutDocumentType

		' Without core data the workspace list field keeps whatever value it already had.
		If revCoreData IsNot Nothing Then
			m_wspc_data_list = revCoreData.workspaceDataList
		End If
	End Sub

	''' <summary>
	''' <para>작성일    : 2014. 03. 20 </para>
	''' </summary>
	''' <param name="fullBodyContents"></param>
	''' <param name="needToMakeHwpDoc"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function parseContents(ByVal fullBodyContents As String,
											Optional ByVal needToMakeHwpDoc As Boolean = True) As List(Of LawPart)
		' The scratch document only decides which parser runs; both parsers receive the original
		' string, not this document's contents.
		Dim objHwp As New LEHwpEdit
		Try
			' Loads the common template from the document folder in edit mode, types a line break,
			' then inserts the data after it.
			objHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)
			objHwp.UtilHwp.InsertText(vbCrLf)
			'Hwp의 오브젝트로 변환하여 객체를 생성한다.
			objHwp.UtilHwp.InsertData(fullBodyContents)
			' Input that contains objects is walked paragraph by paragraph in the HWP document;
			' plain input is handled as text lines.
			If objHwp.UtilHwp.hasObject() Then
				Return parseHwpData(fullBodyContents, needToMakeHwpDoc)
			Else
				Return parseTexts(fullBodyContents, needToMakeHwpDoc)
			End If
		Catch ex As Exception
			' Any failure while loading or testing falls back to the text parser with the same
			' input.
			Return parseTexts(fullBodyContents, needToMakeHwpDoc)
		Finally
			' Runs on every path, including the returns inside the Try.
			objHwp.Dispose()
		End Try
	End Function

	''' <summary>
	''' <para>작성일    : 2014. 03. 19 </para>
	''' <para>내용      : 조문의 본문내용으로부터 조문을 파싱한다.</para>
	''' </summary>
	''' <param name="fullBodyContents">조문내용</param>
	''' <param name="needToMakeHwpDoc">Hwp문서가 필요한지 여부 (기본값 true)</param>
	Public Function parseHwpData(ByVal fullBodyContents As String, Optional ByVal needToMakeHwpDoc As Boolean = True) As List(Of LawPart)
		Dim objLawPart As LawPart = Nothing

		Dim errCheck As New LawContentsErrorDetector(Nothing) 'errCheck.detectError(lawContents, 법령종류)'호출시 입력인수 참고
		Dim indx_parts As New List(Of LawPart)

		Dim r_order As Integer

		Dim prev_date_index As Integer
		Dim clauseDateIndex As Integer = 0

		Dim prev_top_type As LawEditor.FrameWork.Com.LawPartType = LawPartType.JO

		Dim prev_ctxt_stl_type As ContextStyleType = ContextStyleType.ANY

		Dim bIsAppendix As Boolean = False
		Dim bIsOtherLawModified As Boolean = False


		Dim multiByteLawPartType As LawPartType = LawPartType.NULL '다중바이트 조문단위인지 확인하기 위해 조문단위를 파싱한다.

		' Counts loop turns, and the exit test below also uses it as a bound.
		Dim iList_del_Recursion As Integer = 0 '인덱스  - Hwp로 부터 조문 데이가 삭제되는 동안 iList 증가

		Dim lawComponents() As String = Nothing  '전문이 입력되면 조문단위로 나누어 할당
		Dim lawComponent As String = Nothing
		Dim trimmedText As String = Nothing

		Try
			' Not on an enum value takes its bitwise complement, and If is true whenever that
			' result is non-zero.
			If Not prev_ctxt_stl_type Then
				makesHwpCtrl()	'부칙 이후일 경우 개정문 분류가 되지 못하므로 Hwp문서가 생성되지 않았으므로 생성
			End If

			' The whole input replaces the document's data; the loop then reads, deletes and
			' rewrites paragraphs in place, so the cursor position drives the walk.
			m_style_docx.UtilHwp.SetData(fullBodyContents, False)

			If LoadingHelper.bFirstShow = True Then
				' The progress range is the last paragraph index, with one step per loop turn.
				LoadingHelper.ProgressBarInitSecond(0, m_style_docx.UtilHwp.getLastPara(), 1)
			End If

			Dim lawContents As String = ""

			While True
				If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep("")

				lawContents = m_style_docx.UtilHwp.GetParaText(-1)
				' A paragraph holding an inline object is left as it is; only the cursor moves
				' past it.
				If m_style_docx.UtilHwp.hasObjectInLine(-1) Then


				ElseIf lawContents.Trim().Length > 0 Then

					' The paragraph is removed first, because its text is written back with a
					' style further down.
					m_style_docx.UtilHwp.deletePara(False)
					lawContents = IndexStyleUtil.RemoveRevisionHistory(lawContents, LawMainDataWorkType.subsid, False)
					multiByteLawPartType = IndexParser.ITEM_LIST_TYPE(lawContents)

					' Reads the style left by the previous line, before this line's title test can
					' change it.
					If prev_ctxt_stl_type = ContextStyleType.subsid Then
						prev_top_type = multiByteLawPartType
					End If

					' Blanks are removed before the test, so a line such as "부 칙" also counts as a
					' title.
					If UtilString.removeBlank(lawContents).Trim().IndexOf("부칙") = 0 Then	 '부칙  제목
						prev_ctxt_stl_type = ContextStyleType.subsid
						bIsAppendix = False

						Dim sTitle As String = UtilString.getFirstMatch(lawContents.Trim(), PatternDefined.AD_TITLE_ANC_APPENDIX)
						If sTitle IsNot Nothing AndAlso sTitle.Trim.Length > 0 Then
							' A line that is nothing but the matched title marks a bare title,
							' which exempts the lines after it from other-law skipping.
							If lawContents.Replace(sTitle.Trim(), "").Trim().Length = 0 Then
								bIsAppendix = True
							End If
						End If


						bIsOtherLawModified = False
					End If

					'부칙내의 타법진행중 타법 전체 생략일 경우 해당 라인의 조문은 사용하지않는다.
					If bIsAppendix = False And bIsOtherLawModified = True Then '부칙내의 타법개정문 구문의 경우 전체 타법생략일 경우 해당 조문 사용을 제한한다.
						Continue While
					End If

                    lawComponents = {lawContents}   '조문은  한문단에 하나의 조문을 포함하므로 조문을 \r\n을 기준으로 나누지 않는다.

                    '조문번호, 조문가지번호, 조문제목(존재하면 파싱하여 조문번호 다음 () 에 배치할것)
                    '단, 조문구분은 파싱하지 않겠음.

                    r_order = parseTextToIndexPart(errCheck, lawContents, lawComponents, objLawPart, indx_parts, 0, iList_del_Recursion, clauseDateIndex, prev_date_index)

					'하위 조문을 탐색해야 하지만 HAng HwpApp에서의 경우 조문 구조만 나누므로 하위조문을 배치하지 않아도 됨.

					If prev_top_type = multiByteLawPartType AndAlso
					   (UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REPEALED) Or
						UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_RELATION)) Then
						prev_ctxt_stl_type = ContextStyleType.ANY
					ElseIf prev_ctxt_stl_type = ContextStyleType.subsid Then
						prev_ctxt_stl_type = ContextStyleType.ANY
					End If

					' CDATA markers are stripped and the text is split on any line break; blank
					' pieces are not written.
					trimmedText = UtilString.removeCDATA(lawContents.Trim())
					For Each lawComponent In trimmedText.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                        If UtilString.NTrim(lawComponent.Trim(), False).Length > 0 Then
                            u_styler.addContents(m_style_docx, lawComponent.Trim(), prev_ctxt_stl_type)
                            ' If a write leaves the cursor on an empty paragraph, that line is
                            ' deleted and the cursor steps back one paragraph before the loop
                            ' advances.
                            If m_style_docx.UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                                m_style_docx.UtilHwp.DeleteLine()
                                m_style_docx.UtilHwp.MovePrevPara()
                            End If
                        End If
					Next

					' A revision line at the top item level switches the following lines to the
					' supple_item style.
					If prev_top_type = multiByteLawPartType AndAlso UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REVISION) Then
						prev_ctxt_stl_type = ContextStyleType.supple_item
					End If

				End If
				' The walk stops at the last paragraph, or once the counter passes twice the last
				' index, so it ends even if the cursor never reaches the end; with a last index of
				' 10 it stops when the counter exceeds 20.
				If iList_del_Recursion > m_style_docx.UtilHwp.getLastPara() * 2 Or m_style_docx.UtilHwp.GetPara() >= m_style_docx.UtilHwp.getLastPara() Then Exit While

				iList_del_Recursion += 1
				m_style_docx.UtilHwp.MoveNextPara()
			End While

		Catch ex1 As ThreadInterruptedException
			' An interrupt closes the loading display, and the method then returns the parts
			' gathered so far.
			LoadingHelper.LoadingClose()
		Catch ex2 As ThreadAbortException
			' The runtime raises a ThreadAbortException again at the end of this block, so the
			' return below is not reached in that case.
			LoadingHelper.LoadingClose()
		Catch ex As Exception
            Throw ex
		Finally
			' Runs on every path, including rethrows.
			Call disposeHwpCtrl()
		End Try
		Return indx_parts
	End Function

	''' <summary>
	''' <para>작성일    : 2014. 03. 20 </para>
	''' <para>내용      : 조문의 본문내용으로부터 조문을 파싱한다.</para>
	''' </summary>
	''' <param name="fullBodyContents">부칙내용</param>
	''' <param name="needToMakeHwpDoc">Hwp문서가 필요한지 여부</param>
	Public Function parseTexts(ByVal fullBodyContents As String, Optional ByVal needToMakeHwpDoc As Boolean = True) As List(Of LawPart)
		Dim objLawPart As LawPart = Nothing
		Dim nNextIndex As Integer = 0
		Dim errCheck As New LawContentsErrorDetector(Nothing) 'errCheck.detectError(lawContents, 법령종류)'호출시 입력인수 참고
		Dim indx_parts As New List(Of LawPart)
		Dim bIsAppendix As Boolean = False
		Dim bIsOtherLawModified As Boolean = False

		Dim clauseDateIndex As Integer = 0
		Dim multiByteLawPartType As LawPartType = LawPartType.NULL '다중바이트 조문단위인지 확인하기 위해 조문단위를 파싱한다.
		Dim prev_top_type As LawEditor.FrameWork.Com.LawPartType = LawPartType.JO

		'부칙의 경우 개정문이후 바로 내용으로 설정
		Dim prev_ctxt_stl_type As ContextStyleType = ContextStyleType.ANY

		Dim lawContents As String

		Dim lawComponents() As String = Nothing  '전문이 입력되면 조문단위로 나누어 할당
        Dim lawComponent As String = Nothing

		Dim r_order As Integer

		' True while the lines of a table that has already been converted are being skipped.
		Dim bIsTable As Boolean = False

		Dim bTableEnd As Boolean = False
		Dim buffTable As String = ""
		Try
			Dim hwp_to_parse As New LEHwpEdit() 'hwp문서에 데이터를 저장. hwp문서를 파싱.

			Try
				' Input that starts with 부칙 or 附則 (blanks ignored) is typed in as raw text;
				' anything else is loaded as document data. Either way, the document text is then
				' split into lines.
				If UtilString.removeBlank(UtilString.NTrim(fullBodyContents, False)).StartsWith("부칙") Or
				   UtilString.removeBlank(UtilString.NTrim(fullBodyContents, False)).StartsWith("附則") Then

					hwp_to_parse.UtilHwp.InsertText(fullBodyContents)
				Else
					hwp_to_parse.UtilHwp.SetData(fullBodyContents, False)
				End If

				' Splitting on CR, LF and CRLF with empty entries removed drops blank lines, so
				' index below counts only non-blank lines.
				lawComponents = hwp_to_parse.UtilHwp.GetText(False).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

			Catch ex As Exception
				' If the HWP route fails, the raw input is split the same way.
				lawComponents = fullBodyContents.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

			Finally
				hwp_to_parse.Dispose()
			End Try

			If LoadingHelper.bFirstShow = True Then
				LoadingHelper.ProgressBarInitSecond(0, lawComponents.Length, 1)
			End If

			If Not prev_ctxt_stl_type Then
				makesHwpCtrl()	'부칙 이후일 경우 개정문 분류가 되지 못하므로 Hwp문서가 생성되지 않았으므로 생성
			End If

			' Holds the titles already seen, with blanks removed; a repeated title switches off
			' its whole block.
			Dim appendixList As New List(Of String)
			Dim isProceedAppendixContent As Boolean = True

			For index As Integer = 0 To lawComponents.Length - 1
                lawContents = lawComponents(index)
                Dim groupNoString As String = UtilString.removeBlank(lawContents)

                ' A title line containing "<" is compared with blanks removed. If it was seen
                ' before, that line and every line up to the next new title are skipped; a second
                ' "부칙 <…>" identical to an earlier one drops its whole block.
                If Regex.IsMatch(lawContents.Trim, PatternDefined.AD_TITLE_ANC_APPENDIX) AndAlso lawContents.IndexOf("<") >= 0 Then
                    If appendixList.IndexOf(groupNoString) >= 0 Then
                        isProceedAppendixContent = False
                        Continue For
                    End If

                    isProceedAppendixContent = True
                    appendixList.Add(groupNoString)
                ElseIf Not isProceedAppendixContent Then
                    Continue For
                End If

                If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep("")

				' Revision history is stripped before the title and table tests.
				lawContents = IndexStyleUtil.RemoveRevisionHistory(lawContents, LawMainDataWorkType.subsid, False)

				'부칙은 <부칙>이 제목이므로 그것을 삭제하지않도록 조취
				If lawContents.Trim.Replace(" ", "") <> "부칙" And lawContents.Trim.Replace(" ", "") <> "附則" Then
					lawContents = UtilString.TrimDblSpace(lawContents)
				End If

				If lawContents.Trim().Length > 0 Then

					' Table detection is off inside an other-law revision span. A line that starts
					' and ends with the top corner symbols opens a text table; the following lines
					' are trimmed and joined with CRLF up to one that starts and ends with the
					' bottom corners.
					If Not bIsOtherLawModified AndAlso TableCellUtils.startsWith(lawContents.Trim(), TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.TOP_LEFT) _
					   AndAlso TableCellUtils.endsWith(lawContents.Trim(), TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.TOP_RIGHT) Then
                        bTableEnd = False
						buffTable = lawContents.Trim

						For index2 As Integer = index + 1 To lawComponents.Length - 1
							Dim tempLawTable As String = lawComponents(index2).Trim
                            buffTable &= vbCrLf & tempLawTable
                            If TableCellUtils.startsWith(tempLawTable.Trim(), TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.BOTTOM_LEFT) _
						   AndAlso TableCellUtils.endsWith(tempLawTable.Trim(), TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.BOTTOM_RIGHT) Then
                            	bTableEnd = True
                            	Exit For
                        	End If
						Next
						' Only a closed table is converted into m_style_docx; if there is no
						' closing line or the conversion fails, the line falls through and is
						' handled as text.
						If bTableEnd Then
							bIsTable = True

							Dim blTable As Boolean = TableCellUtils.convertTextToTable(m_style_docx, buffTable)

							If Not blTable Then
								bTableEnd = False
								bIsTable = False
							End If
						End If
					End If

					' The inner scan leaves index unchanged, so the outer loop visits the table's
					' lines again; each one, the opening line included, is skipped here until the
					' bottom line clears the flag.
					If bIsTable Then
						If TableCellUtils.startsWith(lawContents.Trim, TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.BOTTOM_LEFT) AndAlso
						   TableCellUtils.endsWith(lawContents.Trim(), TableCellUtils.TEXT_TABLE_SYMBOL_INDEX.BOTTOM_RIGHT) Then
							bIsTable = False
						End If
						Continue For
                    End If

                    '조문번호, 조문가지번호, 조문제목(존재하면 파싱하여 조문번호 다음 () 에 배치할것)
                    '단, 조문구분은 파싱하지 않겠음.

                    multiByteLawPartType = IndexParser.ITEM_LIST_TYPE(lawContents)

					' As in the HWP pass, this reads the style left by the previous line.
					If prev_ctxt_stl_type = ContextStyleType.subsid Then
						prev_top_type = multiByteLawPartType
					End If

					' Unlike the HWP pass, a title is recognised by the regular expression rather
					' than by a leading 부칙.
					If Regex.IsMatch(lawContents.Trim, PatternDefined.AD_TITLE_ANC_APPENDIX) Then	 '부칙  제목
						prev_ctxt_stl_type = ContextStyleType.subsid
						bIsAppendix = False

						Dim sTitle As String = UtilString.getFirstMatch(lawContents.Trim(), PatternDefined.AD_TITLE_ANC_APPENDIX)
						If sTitle IsNot Nothing AndAlso sTitle.Trim.Length > 0 Then
							If lawContents.Replace(sTitle.Trim(), "").Trim().Length = 0 Then
								bIsAppendix = True
							End If
						End If

						bIsOtherLawModified = False
					End If

					'부칙내의 타법진행중 타법 전체 생략일 경우 해당 라인의 조문은 사용하지않는다.
					If bIsAppendix = False And bIsOtherLawModified = True Then '부칙내의 타법개정문 구문의 경우 전체 타법생략일 경우 해당 조문 사용을 제한한다.
						Continue For
					End If

					Dim lineComponents() As String = {lawContents}

					' index is this line's position among the non-blank lines.
					r_order = parseTextToIndexPart(errCheck, lawContents, lineComponents, objLawPart, indx_parts, 0, index, nNextIndex, clauseDateIndex)
					Dim bln_text_type As Boolean = False

                    Dim obj_p_text_type As LawPartType = Nothing

					If objLawPart IsNot Nothing Then
						obj_p_text_type = objLawPart.m_indx_type
					End If

					' Bare titles bypass this block.
					If Not bIsAppendix Then
						If UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REVISION) Then	 '<개정 ~>
							' Keeps the text up to the first ")" and appends " 생략"; if there is no
							' ")", the line becomes just " 생략". The flag then drops every later
							' line at the check above until the next title clears it.
							lawContents = lawContents.Substring(0, lawContents.IndexOf(")") + 1) + " 생략"
							bIsOtherLawModified = True
						ElseIf UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REPEALED) Or
							   UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_RELATION) Then	 '<폐지 ~> 법률 제1644호(1962.10.22) 부칙 <제743호(1968.12.31)>
							bIsOtherLawModified = False
						ElseIf prev_ctxt_stl_type = ContextStyleType.supple_item Then
							Continue For
						End If
					End If


					' After a title, or on a top-level repeal or relation line, the style returns
					' to ANY before the line is written.
					If prev_top_type = multiByteLawPartType AndAlso
					   (UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REPEALED) Or
						UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_RELATION)) Then
						prev_ctxt_stl_type = ContextStyleType.ANY
					ElseIf prev_ctxt_stl_type = ContextStyleType.subsid Then		'부칙  내용
						prev_ctxt_stl_type = ContextStyleType.ANY
					End If


					'prev_top_type이 증가될수 있도록
					For int_p_iter = indx_parts.Count - 1 To 0 Step -1

						If indx_parts(int_p_iter).m_pppp_lawi Is Nothing AndAlso indx_parts(int_p_iter).m_indx_type <> LawPartType.subsid_item Then '3 항목 제외
							For k = int_p_iter - 1 To 0 Step -1
								If indx_parts(k).m_indx_type = LawPartType.subsid_item Then
									indx_parts(int_p_iter).m_pppp_lawi = indx_parts(k)


                                    If indx_parts(k).m_child_list Is Nothing Then
                                        indx_parts(k).m_child_list = New List(Of LawPart)
                                    End If
                                    indx_parts(k).m_child_list.Insert(0, indx_parts(int_p_iter))
                                    Exit For
                                End If
							Next
						End If

						'상위조문의 조문타입이 동일할 때까지  While문과 동일패턴  '(2012.11.07)
						If indx_parts(int_p_iter).m_indx_type = multiByteLawPartType OrElse Not (indx_parts(int_p_iter).m_indx_type = LawPartType.subsid_item_item And indx_parts(int_p_iter).m_item_mno = 1) AndAlso Not indx_parts(int_p_iter).m_ctxt_cont Is Nothing AndAlso IndexParser.ITEM_LIST_TYPE(indx_parts(int_p_iter).m_ctxt_cont) = multiByteLawPartType Then

							' The map update runs only when at least one part follows the match.
							If indx_parts.Count - int_p_iter > 1 Then updateParentChildrenMap(indx_parts, int_p_iter) ' (2012.10.22)

							If prev_ctxt_stl_type = ContextStyleType.subsid Then
								'hwp에 부칙본문 입력
								updateHwpData(indx_parts(int_p_iter), prev_ctxt_stl_type)
								Exit For
							Else
								If indx_parts(int_p_iter).m_child_list IsNot Nothing AndAlso indx_parts(int_p_iter).m_child_list.Count > 0 Then
									' The whole line is written for the part it matched: an article's own text is its child,
									' not a next part, so the article may be the last part of the list.
									addContents(lawContents, prev_ctxt_stl_type, indx_parts(int_p_iter))
									' Because the counter is bumped first, the loop below starts
									' two past the matched part: a match at 3 with 7 parts
									' rewrites parts 5 and 6.
									int_p_iter += 1

									For kii = int_p_iter + 1 To indx_parts.Count - 1
										updateHwpData(indx_parts(kii), prev_ctxt_stl_type)
									Next
								Else
									' A match with no children is passed to updateHwpData on its
									' own.
									updateHwpData(indx_parts(int_p_iter), prev_ctxt_stl_type)
								End If
								' Marks the line as written so the fallback below is skipped.
								bln_text_type = True
								Exit For
							End If

						Else
							obj_p_text_type = indx_parts(int_p_iter).m_indx_type
						End If
					Next

					'검색된 자료가 없으면
					If Not bln_text_type Then
                        Dim CDATA_REMOVED As String = UtilString.removeCDATA(lawContents.Trim())

                        For Each lawComponent In CDATA_REMOVED.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                            If UtilString.NTrim(lawComponent.Trim(), False).Length > 0 Then
                                u_styler.addContents(m_style_docx, lawComponent.Trim(), prev_ctxt_stl_type)
                            End If
                        Next
                    End If

					' As in the HWP pass, a top-level revision line switches the following lines
					' to supple_item.
					If prev_top_type = multiByteLawPartType AndAlso UtilString.hasMatches(lawContents, PatternDefined.AD_TITLE_OTHERLAW_REVISION) Then	 '<개정 ~>
						prev_ctxt_stl_type = ContextStyleType.supple_item
					End If

				End If 'lawContent.Trim().Length > 0
			Next

		Catch threadInterEx As System.Threading.ThreadInterruptedException
			' Shutdown handling matches parseHwpData: an interrupt returns the parts so far, and
			' an abort is raised again after the block.
			LoadingHelper.LoadingClose()
		Catch threadAbortEx As System.Threading.ThreadAbortException
			LoadingHelper.LoadingClose()
		Catch ex As Exception
            Throw ex
		Finally
			Call disposeHwpCtrl()
		End Try
		Return indx_parts

	End Function

End Class
