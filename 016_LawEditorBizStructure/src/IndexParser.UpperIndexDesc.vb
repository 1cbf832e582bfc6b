' Builds a readable reference path for a law part (its ancestors' index text, then its own) and
' leaves out whatever prefix it shares with a comparison part. getUpperIndexDesc climbs
' m_pppp_lawi by recursing into the parent first and appending the part's own symbol afterwards.
' Index and unformal-index parents are described recursively. Table and cell parents add row and
' column header text from TableCellUtils, joined with "의 " or a space and closed with "란". The
' parameter last_ctxt_type is passed down, not returned, and holds the context type of the last
' piece written, which decides spacing and particles. getUpperPJJGIndexDesc instead walks
' m_prev_lawi backwards to find an earlier sibling's index text.
Imports System.text
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com.RevisionCompareDefine

Partial Public Class IndexParser

#Region "전역변수 선언부"

#End Region

#Region "클래스 생성자"

#End Region

#Region "속성 선언부"

#End Region

#Region "사용자 정의 메서드 선언부"

#Region "항번 및 제목 얻기"

	'법령 항번을 제공한다.  (법령조 ,법령항...........조,항,호,목)
	Public Shared Function getUpperIndexDesc(ByVal innn_lawi As LawPart, _
											ByVal rev_type As LawRevPartType, _
											ByVal same_lawi As LawPart, _
											Optional ByVal same_dpth As Integer = -1, _
											Optional ByVal last_ctxt_type As LawCommonCd.ContextType = LawCommonCd.ContextType.NoSymbolCode, _
											Optional ByVal inc_self As Boolean = True, _
											Optional ByVal prn_move_indx As Boolean = False, _
											Optional ByVal is_prn_etc As Boolean = False) As String

		' same_lawi is the part being compared against: a part equal to it, or shallower than it,
		' gives "" so the shared prefix is dropped. same_dpth, when zero or more, is a depth
		' cutoff. inc_self decides whether innn_lawi's own symbol is appended. prn_move_indx and
		' is_prn_etc reach getLawIndexDesc. The result is built by recursing upward, so ancestors
		' come first in the string.
		Dim result_value As String = ""

		Dim cntx_type As ContextType

		' A missing part yields an empty description, which callers simply concatenate.
		If innn_lawi Is Nothing Then Return ""

		'출력하고자하는 LawPart가 hang 이면서 출력하지않음이면 조로 출력한다. - 2017.03.31
		If inc_self = False And innn_lawi IsNot Nothing Then
			' Example: with inc_self False, an IndexCode HA part with m_item_mno 1 whose symbol is
			' not printed is swapped for its parent. From here on, every step, including the final
			' symbol append, works on that parent.
			If innn_lawi.m_pppp_lawi IsNot Nothing Then
				If innn_lawi.m_ctxt_type = ContextType.IndexCode _
					And innn_lawi.m_indx_type = LawPartType.HA _
					And innn_lawi.m_item_mno = 1 _
					And innn_lawi.m_is_indx_symb_prn = False Then
					innn_lawi = innn_lawi.m_pppp_lawi
				End If
			End If
		End If

		Dim w_dpth As Integer = 0

		' The count of the list returned by getParentLawList(True, True) serves as the depth for
		' both cutoffs below.
		w_dpth = innn_lawi.getParentLawList(True, True).Count

		'same_lawi에 해당하는 hang수보다 큰경우 - 2017.09.28
		If same_lawi IsNot Nothing Then
			Dim s_dpth As Integer = 0
			' Example: same_lawi at depth 4 and innn_lawi at depth 3 gives "", because innn_lawi
			' cannot lie below the compared part.
			s_dpth = same_lawi.getParentLawList(True, True).Count
			If s_dpth > w_dpth Then Return ""
		End If

		If innn_lawi Is Nothing Then Return ""

		' The second clause covers the inc_self case too, so any depth not above same_dpth stops
		' here. With same_dpth 2, depths 0 to 2 return "" and depth 3 continues.
		If same_dpth >= 0 And ((inc_self = True And w_dpth < same_dpth) _
								OrElse w_dpth < same_dpth + 1) Then
			Return ""
		End If

		If same_lawi IsNot Nothing Then
			' Either the part itself or its connected part may match same_lawi; in both cases it
			' is the shared reference and contributes no text.
			If innn_lawi.Equals(same_lawi) _
			OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso innn_lawi.m_conn_lawi.Equals(same_lawi)) Then
				Return ""
			End If
		End If

		'목에 숫자가 나와야 하는 여부
		Dim is_mok_item_prn As Boolean

		is_mok_item_prn = True

		Dim chk_hor_str As Boolean

		' chk_hor_str stays True unless a table or cell branch rebuilds the prefix from the
		' table's parent. Later steps append "의" only while it is True.
		chk_hor_str = True

		Dim upper_idx_lawi As LawPart

		upper_idx_lawi = Nothing

		If innn_lawi.m_pppp_lawi IsNot Nothing Then

			' Only one extra level is skipped. If the grandparent also prints no symbol, it is
			' still used as upper_idx_lawi.
			upper_idx_lawi = innn_lawi.m_pppp_lawi

			'상위가 부모항을 가지고있는 hang이면 한단계 더 상위로 올라가면서 찾는다. - 2017.04.10 
			If upper_idx_lawi.m_is_indx_symb_prn = False _
										AndAlso upper_idx_lawi.m_pppp_lawi IsNot Nothing Then
				upper_idx_lawi = upper_idx_lawi.m_pppp_lawi
			End If

			If same_lawi IsNot Nothing Then
				If innn_lawi.Equals(same_lawi) _
				OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso innn_lawi.m_conn_lawi.Equals(same_lawi)) Then
					Return ""
				End If
			End If


			'상위가 indx part인경우 
			If upper_idx_lawi.m_ctxt_type = ContextType.IndexCode Then

				Dim upper_indx_type As LawPartType = Nothing

				Dim innn_item_mno As Integer = 0
				Dim innn_item_sno As Integer = 0


				' upper_indx_type and the two item numbers form the key that decides whether the
				' ancestor is shared with same_lawi. For a non-cell same_lawi the numbers stay 0,
				' so a match also needs upper_idx_lawi's m_item_mno and m_item_sno to be 0.
				If same_lawi IsNot Nothing _
									And upper_idx_lawi.m_ctxt_type = ContextType.IndexCode Then
					upper_indx_type = same_lawi.m_indx_type

					'표내 indx part 인경우 - 2017.09.12
					If same_lawi.m_ctxt_type = ContextType.CellCode Then
						Dim first_chl_lawi As LawPart = Nothing
						' When same_lawi is a table cell, the first content part inside it is used
						' for the comparison instead of the cell itself.
						first_chl_lawi = TableCellUtils.firstChildContentsLaw(same_lawi, True)
						If first_chl_lawi IsNot Nothing Then
							If first_chl_lawi.m_ctxt_type = ContextType.IndexCode Then
								upper_indx_type = first_chl_lawi.m_indx_type
								innn_item_mno = first_chl_lawi.m_item_mno
								innn_item_sno = first_chl_lawi.m_item_sno
							End If
						End If
					End If
				End If

				'indx type만 비교 - 2017.09.29
				If same_lawi Is Nothing OrElse (upper_indx_type = upper_idx_lawi.m_indx_type _
					And upper_idx_lawi.m_item_mno = innn_item_mno _
					And upper_idx_lawi.m_item_sno = innn_item_sno) = False Then
					Dim u_indx_desc As String

					u_indx_desc = ""

					u_indx_desc = getUpperIndexDesc(upper_idx_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, True, is_prn_etc)

					result_value = result_value & u_indx_desc
					' Recording the ancestor's context type tells the own-symbol step that the
					' prefix ends in an index part, so no space or "의" is inserted.
					last_ctxt_type = upper_idx_lawi.m_ctxt_type

				End If

			ElseIf upper_idx_lawi.m_ctxt_type = ContextType.UnformalIndexCode Then

				' For an unformal parent with the same symbol, recursion is skipped only when
				' inc_self is set and same_lawi also has that symbol. A parent with a different
				' symbol is always described.
				If innn_lawi.m_indx_symb = upper_idx_lawi.m_indx_symb Then
					If same_lawi Is Nothing _
						OrElse (inc_self And same_lawi.m_indx_symb = upper_idx_lawi.m_indx_symb) = False Then

						Dim u_indx_desc As String

						u_indx_desc = ""

						u_indx_desc = getUpperIndexDesc(upper_idx_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx, is_prn_etc)

						result_value = result_value & u_indx_desc
						last_ctxt_type = upper_idx_lawi.m_ctxt_type

					End If
				Else

					Dim u_indx_desc As String

					u_indx_desc = ""

					u_indx_desc = getUpperIndexDesc(upper_idx_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx, is_prn_etc)

					result_value = result_value & u_indx_desc
					last_ctxt_type = upper_idx_lawi.m_ctxt_type

				End If

			ElseIf upper_idx_lawi.m_ctxt_type = ContextType.TableCode Then

				Dim i_cell_indx_type As ContextType


				Dim u_indx_desc As String, row_height_cd As LawCommonCd.ContextType
				Dim c_cell As LawTbCell = Nothing
				Dim c_table As LawTb = Nothing

				Dim in_diff_cell As Boolean = False
				Dim row_ctxt_str As String = ""

				c_cell = Nothing

				'증개축 되는 셀중에 행머리셀은 같은행의 상위행머리 비교시에 최상위 행머리를 찾아야 하기때문에 연결된 법령을 찾아야한다
				If innn_lawi.m_is_curr = False AndAlso innn_lawi.m_conn_lawi IsNot Nothing _
					AndAlso (DiffUtils.hasDiffType(innn_lawi, LawRevPartType.DEL_REVT) Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.PART_REVT)) _
					AndAlso (DiffUtils.hasDiffType(innn_lawi, LawRevPartType.OLD) _
						Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.AUTH_AEXT) _
						Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.AUTH_REPE)) = False Then

					' This condition holds for a non-current part carrying DEL_REVT or PART_REVT
					' but none of OLD, AUTH_AEXT or AUTH_REPE. The swap to the connected part also
					' affects every later step, including which symbol is printed at the end.
					innn_lawi = innn_lawi.m_conn_lawi
				End If


				c_cell = TableCellUtils.getCellPart(innn_lawi)

				' Row header text is gathered only when inc_self is set or the cell has a non-zero
				' m_item_sno. Otherwise row_ctxt_str stays empty unless the column header replaces
				' it below.
				If inc_self Or c_cell.m_item_sno > 0 Then
					' A stored m_cell_uppr_indx takes precedence over computing the header again.
					' in_diff_cell marks that it came from an index part, so it is later joined
					' with a space instead of "의 ".
					If innn_lawi.m_cell_uppr_indx IsNot Nothing _
					AndAlso innn_lawi.m_cell_uppr_indx.Trim.Length > 0 _
					AndAlso c_cell IsNot Nothing _
					AndAlso c_cell.m_item_sno > 0 Then

						If innn_lawi.m_cell_uppr_lawi IsNot Nothing _
						AndAlso innn_lawi.m_cell_uppr_lawi.m_ctxt_type = ContextType.IndexCode Then
							in_diff_cell = True '표내Hang이 변경된경우 확인용 
						End If

						row_ctxt_str = innn_lawi.m_cell_uppr_indx.Trim()
					Else

						' When not building OLD text, a non-current part that was not moved takes
						' its row header from its connected part.
						If rev_type <> LawRevPartType.OLD _
							AndAlso innn_lawi.m_is_curr = False AndAlso innn_lawi.m_conn_lawi IsNot Nothing _
								AndAlso DiffUtils.hasDiffType(innn_lawi, LawRevPartType.MOVE_REVT) = False Then

							row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi.m_conn_lawi, Nothing, row_height_cd, False, rev_type)

						ElseIf DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) _
							OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso DiffUtils.hasDiffArea(innn_lawi.m_conn_lawi, LawRevPartArea.GEUN)) Then

							Dim chl_list As List(Of LawPart) = Nothing

							' In the GEUN area, a cell with exactly one content child that carries
							' a stored upper index reuses that text. Otherwise the header is
							' computed with the flag set to True.
							chl_list = TableCellUtils.getChildContentsList(innn_lawi, innn_lawi.m_item_sno, False)

							If chl_list IsNot Nothing _
								AndAlso chl_list.Count = 1 _
								AndAlso chl_list(0).m_cell_uppr_indx IsNot Nothing _
								AndAlso chl_list(0).m_cell_uppr_indx.Trim.Length > 0 Then

								row_ctxt_str = chl_list(0).m_cell_uppr_indx.Trim()
							Else
								row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi, Nothing, row_height_cd, True, rev_type)
							End If

						Else
							row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi, Nothing, row_height_cd, False, rev_type)

						End If
					End If
				End If

				' A row header whose context is an index code is joined like a stored index, with
				' a space rather than "의 ".
				If in_diff_cell = False And (row_height_cd = ContextType.IndexCode _
					Or row_height_cd = ContextType.UnformalIndexCode) Then
					in_diff_cell = True
				End If


				c_table = TableCellUtils.getTablePart(upper_idx_lawi)

				u_indx_desc = ""

				' For the GEUN area, on either side, the column header stays empty. Because And
				' binds tighter than Or, the ElseIf reads as inc_self, or m_item_sno 0 outside
				' GEUN.
				If DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) _
				OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso DiffUtils.hasDiffArea(innn_lawi.m_conn_lawi, LawRevPartArea.GEUN)) Then
				ElseIf inc_self Or c_cell.m_item_sno = 0 _
					AndAlso Not DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) Then

					u_indx_desc = TableCellUtils.getColumnHeaderDesc(innn_lawi, i_cell_indx_type, row_ctxt_str)

					If rev_type <> LawRevPartType.OLD _
						AndAlso u_indx_desc.Trim.Length > 0 Then

						' Example for a cell with m_item_sno 0 and in_diff_cell False: column "A"
						' and row "B" give "A의 B란". With in_diff_cell True they give "A B란". Other
						' parts put the row text first.
						If row_ctxt_str.Trim.Length > 0 OrElse c_table.m_child_list.Count = 2 Then
							If innn_lawi.m_ctxt_type = ContextType.CellCode And innn_lawi.m_item_sno = 0 Then
								If in_diff_cell = True Then
									u_indx_desc = String.Concat(u_indx_desc.Trim(), Chr(32))
								Else
									If u_indx_desc.Trim.Length > 0 Then
										If u_indx_desc.EndsWith("의 ") = False Then
											u_indx_desc = u_indx_desc & "의 "
										End If
									End If
								End If
								If String.Concat(u_indx_desc, row_ctxt_str).Trim.Length > 0 Then
									row_ctxt_str = String.Concat(u_indx_desc, row_ctxt_str, "란")
								End If
							Else
								If in_diff_cell = True Then
									row_ctxt_str = String.Concat(row_ctxt_str.Trim(), Chr(32))
								Else
									If row_ctxt_str.Trim.Length > 0 Then
										If row_ctxt_str.EndsWith("의 ") = False Then
											row_ctxt_str = row_ctxt_str & "의 "
										End If
									End If
								End If
								If String.Concat(row_ctxt_str, u_indx_desc).Trim.Length > 0 Then
									row_ctxt_str = String.Concat(row_ctxt_str, u_indx_desc, "란")
								End If
							End If
						Else
							' With no row text, and no two-child table, the column header alone
							' becomes the table text, but only when inc_self is off for a cell at
							' m_item_sno 0.
							If inc_self = False And c_cell.m_item_sno = 0 And u_indx_desc.Length > 0 Then
								row_ctxt_str = u_indx_desc
							End If
						End If

					Else
						If inc_self = False And c_cell.m_item_sno = 0 And u_indx_desc.Length > 0 Then
							row_ctxt_str = u_indx_desc
						End If
					End If
				End If

				If c_table IsNot Nothing AndAlso c_table.m_pppp_lawi IsNot Nothing Then

					' The table's own parent is described recursively and replaces result_value.
					' is_prn_etc is not forwarded here, so it takes its default.
					result_value = getUpperIndexDesc(c_table.m_pppp_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx)

					chk_hor_str = False

					' A NoSymbolCode parent or row header is followed by exactly one space before
					' the table text.
					If c_table.m_pppp_lawi.m_ctxt_type = ContextType.NoSymbolCode _
						OrElse row_height_cd = ContextType.NoSymbolCode Then
						result_value = String.Concat(result_value.Trim(), Chr(32))
					End If

				End If

				result_value = result_value & row_ctxt_str

			ElseIf upper_idx_lawi.m_ctxt_type = ContextType.CellCode Then

				'증개축 되는 셀중에 행머리셀은 같은행의 상위행머리 비교시에 최상위 행머리를 찾아야 하기때문에 연결된 법령을 찾아야한다
				If innn_lawi.m_is_curr = False AndAlso innn_lawi.m_conn_lawi IsNot Nothing _
					AndAlso (DiffUtils.hasDiffType(innn_lawi, LawRevPartType.DEL_REVT) Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.PART_REVT)) _
					AndAlso (DiffUtils.hasDiffType(innn_lawi, LawRevPartType.OLD) _
						Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.AUTH_AEXT) _
						Or DiffUtils.hasDiffType(innn_lawi, LawRevPartType.AUTH_REPE)) = False Then

					' Same redirection rule as in the table branch, applied before the cell and
					' table are looked up.
					innn_lawi = innn_lawi.m_conn_lawi
				End If

				Dim c_cell As LawTbCell = Nothing
				Dim c_table As LawTb = Nothing

				c_cell = TableCellUtils.getCellPart(innn_lawi)
				c_table = TableCellUtils.getTablePart(innn_lawi)

				' A table with one column and one child has no headers worth naming, so only its
				' parent's description is returned.
				If c_table IsNot Nothing _
					AndAlso c_table.ColCount = 1 AndAlso c_table.m_child_list.Count = 1 Then

					chk_hor_str = False
					result_value = getUpperIndexDesc(c_table.m_pppp_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx)

				ElseIf c_table IsNot Nothing AndAlso (c_table.ColCount > 1 _
												Or c_table.m_child_list.Count > 1) Then

					Dim u_indx_desc As String, row_height_cd As LawCommonCd.ContextType
					Dim row_ctxt_str As String = ""
					Dim in_diff_cell As Boolean = False
					Dim is_symb_row As Boolean = False

					Dim i_cell_indx_type As ContextType

					'삭제될 행의 내용추가 - 2017.08.07
					Dim s_chl_list As New List(Of LawPart)

					If same_lawi IsNot Nothing Then
						' s_chl_list holds same_lawi's ancestry. If the upper cell, or its
						' connected part, is in it, the row and column text is shared with the
						' compared part and is left empty.
						s_chl_list = same_lawi.getParentLawList(True, True)
					End If

					If inc_self Or c_cell.m_item_sno > 0 Then
						If s_chl_list.Contains(upper_idx_lawi) = False Then
							'170821 교차비교 처리 
							If upper_idx_lawi.m_conn_lawi IsNot Nothing _
								AndAlso s_chl_list.Contains(upper_idx_lawi.m_conn_lawi) Then
							Else

								If innn_lawi.m_cell_uppr_indx IsNot Nothing _
									AndAlso innn_lawi.m_cell_uppr_indx.Trim.Length > 0 _
									AndAlso c_cell IsNot Nothing _
									AndAlso c_cell.m_item_sno > 0 Then

									If innn_lawi.m_cell_uppr_lawi IsNot Nothing _
									AndAlso innn_lawi.m_cell_uppr_lawi.m_ctxt_type = ContextType.IndexCode Then
										in_diff_cell = True
									End If

									row_ctxt_str = innn_lawi.m_cell_uppr_indx.Trim()

								Else
									If innn_lawi.m_cell_uppr_indx Is Nothing OrElse innn_lawi.m_cell_uppr_indx.Trim.Length = 0 Then
										' This applies to an index part directly in a header-level
										' cell (upper m_item_sno 0, whose parent is a table) that
										' has its own symbol description. That description becomes
										' the row text.
										If innn_lawi.m_ctxt_type = ContextType.IndexCode _
											AndAlso upper_idx_lawi.m_item_sno = 0 _
											AndAlso upper_idx_lawi.m_pppp_lawi IsNot Nothing _
											AndAlso upper_idx_lawi.m_pppp_lawi.m_ctxt_type = ContextType.TableCode _
											AndAlso innn_lawi.m_indx_symb_desc IsNot Nothing _
											AndAlso innn_lawi.m_indx_symb_desc.Length > 0 Then

											If innn_lawi.m_ctxt_type = ContextType.IndexCode _
												AndAlso innn_lawi.m_cell_uppr_lawi IsNot Nothing _
												AndAlso innn_lawi.m_cell_uppr_lawi.m_ctxt_type = ContextType.IndexCode Then
												row_ctxt_str = String.Concat(If(innn_lawi.m_cell_uppr_indx, "").Trim(), innn_lawi.m_indx_symb_desc)
											Else
												row_ctxt_str = innn_lawi.m_indx_symb_desc
											End If

											' The former symbol is appended in parentheses only
											' when not building OLD text, the connected part has a
											' non-blank symbol description, and OLD is marked
											' either on innn_lawi or on its parent cell when
											' innn_lawi is that cell's first child.
											If rev_type = LawRevPartType.OLD _
										 OrElse (DiffUtils.hasDiffType(innn_lawi, LawRevPartType.OLD) = False _
												 AndAlso (innn_lawi.m_pppp_lawi IsNot Nothing _
												 AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type = ContextType.CellCode _
												 AndAlso innn_lawi.m_pppp_lawi.m_child_list IsNot Nothing _
												 AndAlso innn_lawi.m_pppp_lawi.m_child_list.Count > 0 _
												 AndAlso innn_lawi.m_pppp_lawi.m_child_list(0).Equals(innn_lawi) _
												 AndAlso DiffUtils.hasDiffType(innn_lawi.m_pppp_lawi, LawRevPartType.OLD)) = False) _
									  OrElse (innn_lawi.m_conn_lawi Is Nothing OrElse innn_lawi.m_conn_lawi.m_indx_symb_desc Is Nothing _
											  OrElse innn_lawi.m_conn_lawi.m_indx_symb_desc.Trim.Length <= 0) Then

											Else
												row_ctxt_str = String.Concat(UtilString.TrimRight(row_ctxt_str), "(종전의 ", innn_lawi.m_conn_lawi.m_indx_symb_desc.Trim(), ")")
											End If

											' is_symb_row prevents the getRowHeaderDesc fallback
											' from overwriting the symbol-based row text.
											is_symb_row = True

										End If
									End If

									If is_symb_row = False Then
										If rev_type <> LawRevPartType.OLD _
												AndAlso innn_lawi.m_is_curr = False AndAlso innn_lawi.m_conn_lawi IsNot Nothing _
												AndAlso DiffUtils.hasDiffType(innn_lawi, LawRevPartType.MOVE_REVT) = False Then

											' Same three-way choice as in the table branch, except
											' that same_lawi is passed so the header can leave out
											' shared parts.
											row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi.m_conn_lawi, same_lawi, row_height_cd, False, rev_type)

										ElseIf DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) _
											OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso DiffUtils.hasDiffArea(innn_lawi.m_conn_lawi, LawRevPartArea.GEUN)) Then
											row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi, same_lawi, row_height_cd, True, rev_type)

										Else
											row_ctxt_str = TableCellUtils.getRowHeaderDesc(innn_lawi, same_lawi, row_height_cd, False, rev_type)

										End If
									End If
								End If
							End If
						End If
					End If

					' The row header's context type becomes last_ctxt_type, so the recursive call
					' for the table's parent and the own-symbol step see it.
					last_ctxt_type = row_height_cd

					If in_diff_cell = False _
					AndAlso (row_height_cd = ContextType.IndexCode _
							 Or row_height_cd = ContextType.UnformalIndexCode) Then
						in_diff_cell = True
					End If

					u_indx_desc = ""

					If s_chl_list.Contains(upper_idx_lawi) = False Then

						'170821 교차비교 처리 
						If upper_idx_lawi.m_conn_lawi IsNot Nothing _
							AndAlso s_chl_list.Contains(upper_idx_lawi.m_conn_lawi) Then
						Else

							If DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) _
							OrElse (innn_lawi.m_conn_lawi IsNot Nothing AndAlso DiffUtils.hasDiffArea(innn_lawi.m_conn_lawi, LawRevPartArea.GEUN)) Then
							Else
								' An index part whose stored upper part is also an index gets no
								' column text. Marking the last context as IndexCode makes its
								' symbol attach without a separating space.
								If innn_lawi.m_cell_uppr_lawi IsNot Nothing _
									AndAlso innn_lawi.m_cell_uppr_lawi.m_ctxt_type = ContextType.IndexCode _
									AndAlso innn_lawi.m_ctxt_type = ContextType.IndexCode Then
									last_ctxt_type = ContextType.IndexCode
								Else

									If inc_self Or c_cell.m_item_sno = 0 Then

										If DiffUtils.hasDiffArea(innn_lawi, LawRevPartArea.GEUN) = False Then
											u_indx_desc = TableCellUtils.getColumnHeaderDesc(innn_lawi, i_cell_indx_type, row_ctxt_str)

											Dim same_indx_in_row As Boolean = TableCellUtils.hasSameIndexInRow(innn_lawi)

											' For index parts at m_item_sno 0, or whose index
											' repeats in the row, the column header is fetched but
											' discarded and the row text is kept as is.
											If (innn_lawi.m_ctxt_type = ContextType.IndexCode Or innn_lawi.m_ctxt_type = ContextType.UnformalIndexCode) _
												And (c_cell.m_item_sno = 0 Or same_indx_in_row) Then

											ElseIf innn_lawi.m_ctxt_type = ContextType.CellCode And c_cell.m_item_sno = 0 Then
												If in_diff_cell Then
													u_indx_desc = String.Concat(u_indx_desc.Trim(), Chr(32))
												Else
													If u_indx_desc.Trim.Length > 0 Then
														If u_indx_desc.EndsWith("의 ") = False Then
															u_indx_desc = u_indx_desc & "의 "
														End If
													End If
												End If
												If String.Concat(u_indx_desc, row_ctxt_str).Trim.Length > 0 Then
													row_ctxt_str = String.Concat(u_indx_desc, row_ctxt_str, "란")
												End If
											Else
												' The row and column texts are joined only when not
												' building OLD text and both are non-blank. A
												' stored-index row (in_diff_cell) whose header is
												' not an index code uses a space; otherwise "의 " is
												' used.
												If rev_type <> LawRevPartType.OLD _
													AndAlso row_ctxt_str.Trim.Length > 0 _
													AndAlso u_indx_desc.Trim.Length > 0 Then
													If in_diff_cell AndAlso row_height_cd <> ContextType.IndexCode Then
														row_ctxt_str = String.Concat(row_ctxt_str.Trim(), Chr(32))
													Else
														If row_ctxt_str.Trim.Length > 0 Then
															If row_ctxt_str.EndsWith("의 ") = False Then
																row_ctxt_str = row_ctxt_str & "의 "
															End If
														End If
													End If
												End If
												' "란" is added only when there is column text.
												' Example: "B의 " and "C" give "B의 C란".
												If u_indx_desc.Trim.Length > 0 Then
													row_ctxt_str = String.Concat(row_ctxt_str, u_indx_desc, "란")
												End If
											End If

										Else
											If inc_self = False And c_cell.m_item_sno = 0 And u_indx_desc.Length > 0 Then
												row_ctxt_str = u_indx_desc
											End If
										End If
									End If
								End If
							End If
						End If
					End If


					If c_table IsNot Nothing AndAlso c_table.m_pppp_lawi IsNot Nothing Then

						result_value = getUpperIndexDesc(c_table.m_pppp_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx)

						chk_hor_str = False

						If c_table.m_pppp_lawi.m_ctxt_type = ContextType.NoSymbolCode _
							OrElse row_height_cd = ContextType.NoSymbolCode Then
							result_value = String.Concat(result_value.Trim(), Chr(32))
						End If
					End If

					result_value = result_value & row_ctxt_str

				End If

			Else

				Dim if_is_mok_num As Integer

				if_is_mok_num = 0 And _
							(upper_idx_lawi.m_ctxt_type = ContextType.CellCode) And _
							(innn_lawi.m_ctxt_type = ContextType.IndexCode) And _
							innn_lawi.hasParentAllRevisionArea(LawRevPartArea.OLD) = False

				If if_is_mok_num = 1 And ((innn_lawi.m_prev_lawi IsNot Nothing) Or _
																	   innn_lawi.m_next_lawi IsNot Nothing AndAlso _
																	   innn_lawi.m_next_lawi.m_ctxt_type <> ContextType.CellCode) Then

					If innn_lawi.m_indx_symb = upper_idx_lawi.m_indx_symb Then
						If same_lawi Is Nothing _
							OrElse (inc_self And same_lawi.m_indx_symb = upper_idx_lawi.m_indx_symb) = False Then

							result_value = result_value & getUpperIndexDesc(upper_idx_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, True, prn_move_indx)
							last_ctxt_type = upper_idx_lawi.m_ctxt_type
						End If
					End If

					If result_value.Trim.Length <> 0 Then
						result_value = UtilString.TrimRight(result_value)
					End If

					result_value = result_value & getLawIndexDesc(innn_lawi, prn_move_indx, False)

				Else

					' For parents of any other context type, the parent's description is appended
					' and inc_self is passed through unchanged.
					result_value = result_value & getUpperIndexDesc(upper_idx_lawi, rev_type, same_lawi, same_dpth, last_ctxt_type, inc_self, prn_move_indx)
				End If

			End If
		End If

		If innn_lawi.m_ctxt_type = ContextType.CellCode AndAlso _
			innn_lawi.m_pppp_lawi IsNot Nothing AndAlso _
			innn_lawi.m_pppp_lawi.m_ctxt_type = ContextType.CellCode Then

			Dim row_start_cell_sort As Integer
			Dim upper_cell As LawTbCell = Nothing

			upper_cell = innn_lawi

			'user함수로 변경 2018.04.11
			row_start_cell_sort = TableCellUtils.getChildCellCount(innn_lawi)

			If (TableCellUtils.getChildCellCount(innn_lawi) < row_start_cell_sort And row_start_cell_sort > 1) _
					Or (prn_move_indx = True AndAlso result_value.Trim.Length = 0) Then

				Dim row_ctxt_str As String

				row_ctxt_str = ""

				' A cell nested in a cell takes the index text of its connected cell.
				row_ctxt_str = TableCellUtils.getCellIndexDesc(innn_lawi.m_conn_lawi, cntx_type, True, " ")

				If cntx_type <> ContextType.IndexCode _
						And cntx_type <> ContextType.UnformalIndexCode Then

					' The length check keeps a bare "의 " intact. For example, "AB의 " loses its
					' last two characters and then becomes "AB란".
					If row_ctxt_str.Length > 2 AndAlso row_ctxt_str.EndsWith("의 ") Then
						row_ctxt_str = row_ctxt_str.Substring(0, row_ctxt_str.Length - 2)
					End If
					row_ctxt_str = String.Concat(row_ctxt_str.Trim, "란")

				End If

				' Exactly one space separates the existing prefix from the nested cell text.
				If result_value.Trim.Length > 0 Then
					result_value = String.Concat(UtilString.TrimRight(result_value), " ")
				End If

				result_value = result_value & row_ctxt_str

			End If
		End If

		If innn_lawi.m_indx_type = LawPartType.MO Or innn_lawi.m_indx_type = LawPartType.SMO Then
			is_mok_item_prn = False
		End If

		If inc_self Then
			If innn_lawi.m_ctxt_type = ContextType.IndexCode Then
				'항번이고  innn_lawi.m_is_indx_symb_prn = False 이고 m_indx_symb명시부 없는경우 - 2017.04.11
				'해당경우 상위 부모항의 내용이 추가되는게 아닌 조항호목내용을 출력해주기때문에 조나 항만있는경우 시작이 조번호 설정을 고려하여 수정- 2017.04.10

				If 0 = 1 And result_value.Trim.Length > 0 And innn_lawi.m_pppp_lawi IsNot Nothing _
					AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type = ContextType.CellCode _
					AndAlso innn_lawi.m_pppp_lawi.m_item_sno = 0 Then
				Else
					' "의" is added only after a non-index prefix that does not already end in "의 "
					' or "란", and only while chk_hor_str is True. Table-derived prefixes never get
					' it.
					If innn_lawi.m_pppp_lawi IsNot Nothing _
						AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type <> ContextType.IndexCode _
						AndAlso result_value.Trim.Length > 0 _
						AndAlso last_ctxt_type <> ContextType.IndexCode _
						AndAlso last_ctxt_type <> ContextType.UnformalIndexCode _
						AndAlso result_value.EndsWith("의 ") = False And result_value.Trim.EndsWith("란") = False Then
						If chk_hor_str Then
							result_value = UtilString.TrimRight(result_value)
							result_value = result_value & "의"
						End If
					End If

					' A prefix ending in an index part is not followed by a space, so consecutive
					' index symbols run together.
					If result_value.Length > 0 And last_ctxt_type <> ContextType.IndexCode Then
						result_value = UtilString.TrimRight(result_value)
						result_value = result_value & Chr(32)
					End If

					' The own symbol is left out only for an unprinted first item (m_item_mno 1,
					' m_item_sno 0) directly under same_lawi, and only when is_prn_etc is off.
					If (is_prn_etc = False And same_lawi IsNot Nothing _
					AndAlso innn_lawi.m_ctxt_type = ContextType.IndexCode AndAlso innn_lawi.m_is_indx_symb_prn = False _
					AndAlso innn_lawi.m_pppp_lawi IsNot Nothing _
					AndAlso innn_lawi.m_pppp_lawi.Equals(same_lawi) _
					AndAlso innn_lawi.m_item_mno = 1 _
					AndAlso innn_lawi.m_item_sno = 0) = False Then

						'm_indx_symb_desc 를 innn_lawi.m_indx_symb_desc에서 아래로변경 2018.04.11
						Dim i_indx_symb_desc As String = ""

						' When moved indexes are printed for a current part marked OLD, the
						' connected part's symbol is shown instead.
						If prn_move_indx AndAlso DiffUtils.hasDiffType(innn_lawi, LawRevPartType.OLD) _
							AndAlso innn_lawi.m_conn_lawi IsNot Nothing AndAlso innn_lawi.m_is_curr = True Then
							i_indx_symb_desc = getLawIndexDesc(innn_lawi.m_conn_lawi, prn_move_indx, is_prn_etc)
						Else
							i_indx_symb_desc = getLawIndexDesc(innn_lawi, prn_move_indx, is_prn_etc)
						End If

						' Inside a header-level cell with at most one content child, a symbol
						' already present anywhere in the prefix is not repeated. Elsewhere only a
						' symbol already at the very end is skipped.
						If upper_idx_lawi IsNot Nothing _
								AndAlso upper_idx_lawi.m_ctxt_type = ContextType.CellCode AndAlso upper_idx_lawi.m_item_sno = 0 _
								AndAlso TableCellUtils.getChildContentsCount(upper_idx_lawi) <= 1 _
								AndAlso result_value.Contains(i_indx_symb_desc) Then

						ElseIf result_value.EndsWith(i_indx_symb_desc) = False Then
							If last_ctxt_type = ContextType.IndexCode _
								AndAlso innn_lawi.m_ctxt_type = ContextType.IndexCode Then
								' Between two index parts trailing spaces are removed, unless the
								' upper part is MO or SMO, so that the spacing written before the
								' symbol is kept.
								If upper_idx_lawi Is Nothing _
									OrElse (upper_idx_lawi.m_indx_type = LawPartType.MO Or _
									upper_idx_lawi.m_indx_type = LawPartType.SMO) = False Then

									result_value = UtilString.TrimRight(result_value)
								End If
							End If

							' A prefix ending in " 부분" gets an extra space before appendIndexDesc
							' adds the symbol.
							If result_value.EndsWith(" 부분") Then
								result_value = result_value & " "
							End If
							result_value = appendIndexDesc(result_value, i_indx_symb_desc)
						End If
					End If
				End If

			ElseIf innn_lawi.m_ctxt_type = ContextType.UnformalIndexCode Then
				' Inside a table, an unformal symbol follows a single space and is not added if
				' the trimmed text already ends with it.
				If TableCellUtils.hasTablePart(innn_lawi) Then
					If (result_value.Length > 0) And (last_ctxt_type <> ContextType.IndexCode Or _
														(last_ctxt_type = ContextType.IndexCode And innn_lawi.m_ctxt_type <> ContextType.IndexCode)) Then
						result_value = UtilString.TrimRight(result_value)
						result_value = result_value & Chr(32)
					End If

					If result_value.Trim.EndsWith(innn_lawi.m_indx_symb_desc) = False Then
						result_value = result_value & innn_lawi.m_indx_symb_desc
					End If

				Else
					' Under a header cell the unformal symbol is attached directly, with no
					' particle or space.
					If innn_lawi.m_pppp_lawi IsNot Nothing AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type = ContextType.CellCode _
						AndAlso CType(innn_lawi.m_pppp_lawi, LawTbCell).IsHeader _
						 AndAlso result_value.Trim.EndsWith(innn_lawi.m_indx_symb_desc) = False Then

						result_value = result_value & innn_lawi.m_indx_symb_desc
					Else

						If (is_mok_item_prn And result_value.Length > 0) Then
						End If

						' Same "의" rule as for index parts, but this path adds the trailing space
						' itself.
						If innn_lawi.m_pppp_lawi IsNot Nothing _
						 AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type <> ContextType.IndexCode _
							AndAlso result_value.Trim.Length > 0 _
							AndAlso last_ctxt_type <> ContextType.IndexCode _
							AndAlso last_ctxt_type <> ContextType.UnformalIndexCode _
							AndAlso result_value.EndsWith("의 ") = False Then

							If chk_hor_str Then
								result_value = UtilString.TrimRight(result_value)
								result_value = result_value & "의" & Chr(32)
							End If
						End If


						If (result_value.Length > 0) And (last_ctxt_type <> ContextType.IndexCode Or _
															(last_ctxt_type = ContextType.IndexCode And innn_lawi.m_ctxt_type <> ContextType.IndexCode)) Then
							result_value = UtilString.TrimRight(result_value)
							result_value = result_value & Chr(32)
						End If

						If innn_lawi.m_indx_type = LawPartType.SubHangCode Then
							result_value = result_value & innn_lawi.m_indx_symb_desc
						Else
							result_value = result_value & innn_lawi.m_indx_symb_desc
						End If

					End If
				End If

			ElseIf innn_lawi.m_ctxt_type = ContextType.TableCode Then

			ElseIf innn_lawi.m_ctxt_type = ContextType.CellCode Then

				Dim row_ctxt_str As String

				row_ctxt_str = ""

				Dim innn_chl_list As List(Of LawPart) = Nothing

				' A cell contributes text only when it holds exactly one content child with a
				' stored upper index. That child's description is then appended, without
				' moved-index or etc printing.
				innn_chl_list = TableCellUtils.getChildContentsList(innn_lawi, innn_lawi.m_item_sno, False)

				If innn_chl_list IsNot Nothing _
				AndAlso innn_chl_list.Count = 1 _
				AndAlso innn_chl_list(0).m_cell_uppr_indx IsNot Nothing _
				AndAlso innn_chl_list(0).m_cell_uppr_indx.Trim.Length > 0 Then

					Dim r_indx_symb_desc As String

					r_indx_symb_desc = ""

					r_indx_symb_desc = getLawIndexDesc(innn_chl_list(0), False, False)

					result_value = appendIndexDesc(result_value, r_indx_symb_desc)

				Else
					result_value = result_value
				End If

			ElseIf innn_lawi.m_ctxt_type = ContextType.NoSymbolCode Then

				' A title without a symbol is referred to by the preserved part-title text,
				' preceded by "의 " when a prefix exists.
				If innn_lawi.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then

					If result_value.Length > 0 Then
						result_value = UtilString.TrimRight(result_value) & "의 " & DOC_COMMAND_PRESERVED_TEXT.PartTitle

					Else
						result_value = UtilString.TrimRight(result_value) & DOC_COMMAND_PRESERVED_TEXT.PartTitle

					End If
				Else

					If result_value.Length > 0 Then


						Dim innnItem As LawPart = Nothing

						' The preserved pre-sentence text is added only when there is a prefix and
						' the progenitor is an IndexCode part of FullCode content.
						innnItem = innn_lawi.getProgenitor()

						If innnItem IsNot Nothing _
								AndAlso innnItem.m_ctxt_type = ContextType.IndexCode AndAlso innnItem.m_cont_type = LawCommonCd.NoSymbolType.FullCode Then

							result_value = UtilString.TrimRight(result_value)
							If result_value.Length > 0 Then result_value = result_value & Chr(32)

							result_value = result_value & DOC_COMMAND_PRESERVED_TEXT.PartPreSentense

						End If
					End If

				End If

			Else
				If innn_lawi.m_pppp_lawi IsNot Nothing _
				AndAlso innn_lawi.m_pppp_lawi.m_ctxt_type = ContextType.CellCode Then
					'표내 링크는 여기서 처리하지 않는다.
				End If
			End If
		End If

		last_ctxt_type = innn_lawi.m_ctxt_type

		' The result is returned by assigning to the function name. On every path that reaches
		' here, the string is the ancestor prefix followed by any own text.
		getUpperIndexDesc = result_value
	End Function


	''' <summary>
	''' Walks m_prev_lawi backwards and returns the index text of the first earlier part whose
	''' m_indx_type is at least JO and below idxType, relying on the enum's numeric order. Only that
	''' one part's text is returned. If no such part exists before the chain ends, the result is "".
	''' </summary>
	Public Overloads Shared Function getUpperPJJGIndexDesc(ByVal pLawPart As LawPart, ByVal idxType As LawPartType) As String

		Dim rtnStr As String = ""

		If pLawPart.m_prev_lawi IsNot Nothing Then
			Dim tPart As LawPart = pLawPart.m_prev_lawi
			If tPart.m_indx_type < idxType And tPart.m_indx_type >= LawPartType.JO Then

				rtnStr &= getLawIndexDesc(tPart, False, False)

			Else
				rtnStr &= getUpperPJJGIndexDesc(tPart, idxType)
			End If
		End If

		Return rtnStr
	End Function
#End Region

#End Region

End Class
