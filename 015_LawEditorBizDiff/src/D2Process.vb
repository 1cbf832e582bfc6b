Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Public Class D2Process

	' # === [ DR-LAW-개발공통-CL003 ] ===
	' #   본 컴포넌트는 다음 2개의 요소로 구성된다.
	' #      1. [D2 DIFFERENTIAL PROCESS 처리] : PROCESS_D2(,)
	' #         (1) SRC 와 DST 데이터를 매칭하여 결과 STAT-CLASS DATA를 생성한다.
	' #         (2) PROC 후 결과 리스트의 존재 여부로 변경 정보가 존재함을 파악, 변경 부분을 확인할 수 있다.
	' #      2. [D2 REGISTRATION PROCESS 처리] : PROCESS_REPORT()
	' #         (1) PROC 후 변경이 발생한 경우 REGISTRATION 리스트를 생성하여 리턴
	' #         (2) 리턴되는 리스트에서 변경, 추가, 삭제 구분 + 위/아래 변경, 추가, 삭제 구분

	' # === [ WS-LAW-개발공통-CL006 ] ===
	Private m_src_data As ID2List = Nothing
	Private m_dst_data As ID2List = Nothing

	Private m_stat_data As D2StatList = Nothing
	Private m_match_data As ArrayList = Nothing
	Private m_d2sn_data As ArrayList = Nothing

	Private m_diff_util As D2Util = Nothing

	Public Sub New()
		m_match_data = Nothing
		m_diff_util = New LawEditor.Biz.Structure.D2Util
	End Sub

	' # === [ FU-LAW-개발공통-CL030 ] ===
	Public Function PROCESS_D2(ByVal src_data As ID2List, ByVal dst_data As ID2List) As Double
		' This always returns 0.0. Results are read through PROCESS_REPORT.
		PROCESS_D2 = 0.0
		Dim dst_size As Integer
		Dim src_size As Integer
		m_src_data = src_data
		m_dst_data = dst_data
		m_match_data = New ArrayList
		dst_size = m_dst_data.SIZE
		src_size = m_src_data.SIZE
		' If either side is empty, no matching runs and m_stat_data stays Nothing. PROCESS_REPORT
		' checks it for Nothing for that reason.
		m_stat_data = Nothing
		If dst_size > 0 And src_size > 0 Then
			m_stat_data = New D2StatList(dst_size)
			_D2_RANGE(0, dst_size - 1, 0, src_size - 1)
		End If
	End Function
	' # === [ FU-LAW-개발공통-CL031 ] ===
	Public Function PROCESS_REPORT() As ArrayList
		PROCESS_REPORT = Nothing
		m_d2sn_data = New ArrayList
		PROCESS_REPORT = m_d2sn_data
		Try
			Dim dst_size As Integer = 0
			Dim src_size As Integer = 0
			Dim data_span As D2Span = Nothing
			Dim cur_span As D2Span = Nothing
			Dim dst_cur As Integer
			Dim src_cur As Integer
			dst_size = m_dst_data.SIZE
			src_size = m_src_data.SIZE
			' DST가 없으면
			If dst_size = 0 Then
				If src_size > 0 Then
					' With dst empty, the whole source is reported as one DELO span. With both
					' sides empty, the report is empty.
					data_span = m_diff_util.NEW_DELO(0, src_size)
					If m_stat_data IsNot Nothing Then
						data_span.src_objt = m_stat_data.GET_BY_INDX(0)
					Else
						data_span.src_objt = Nothing
					End If
					data_span.dst_objt = Nothing
					m_d2sn_data.Add(data_span)
				End If
				Exit Function
				' SRC가 없으면
			ElseIf src_size = 0 Then
				' DST있으면
				data_span = m_diff_util.NEW_ADDR(0, dst_size)
				data_span.src_objt = Nothing
				If m_stat_data IsNot Nothing Then
					data_span.dst_objt = m_stat_data.GET_BY_INDX(0)
				Else
					data_span.dst_objt = Nothing
				End If
				m_d2sn_data.Add(data_span)
				Exit Function
			End If
			' The recursion records KEEP spans middle first, then left, then right. The walk below
			' fills the gaps between consecutive spans, so it needs them in ascending position.
			m_match_data.Sort()
			dst_cur = 0
			src_cur = 0
			cur_span = Nothing
			For Each data_span In m_match_data
				Dim b_mgd As Boolean = False
				b_mgd = _ADD_CHNG(m_d2sn_data, dst_cur, data_span.dst_indx, src_cur, data_span.src_indx)
				' When there is no gap (b_mgd is False), adjacent KEEP spans are joined by growing
				' the previous span instead of adding a new one.
				If b_mgd = False And cur_span IsNot Nothing Then
					cur_span.ADD_SIZE(data_span.data_size)
				Else
					m_d2sn_data.Add(data_span)
				End If
				dst_cur = data_span.dst_indx + data_span.data_size
				src_cur = data_span.src_indx + data_span.data_size
				cur_span = data_span
			Next
			' The tail after the last KEEP span is reported as a change, addition or deletion.
			_ADD_CHNG(m_d2sn_data, dst_cur, dst_size, src_cur, src_size)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Private Function _ADD_CHNG(ByVal save As ArrayList, ByVal dst_cur As Integer, ByVal dst_next As Integer, ByVal src_cur As Integer, ByVal src_next As Integer) As Boolean
		_ADD_CHNG = False
		Dim data_span As D2Span = Nothing
		Dim dst_size As Integer = 0
		Dim src_size As Integer = 0
		Dim chng_size As Integer = 0
		dst_size = dst_next - dst_cur
		src_size = src_next - src_cur
		chng_size = 0
		If dst_size > 0 Then
			If src_size > 0 Then
				' CHANGE & ADD or DELETE
				chng_size = Math.Min(dst_size, src_size)
				data_span = m_diff_util.NEW_CHNG(dst_cur, src_cur, chng_size)
				data_span.src_objt = m_stat_data.GET_BY_INDX(src_cur)
				data_span.dst_objt = m_stat_data.GET_BY_INDX(dst_cur)
				save.Add(data_span)
				If dst_size > src_size Then
					dst_cur = dst_cur + chng_size
					data_span = m_diff_util.NEW_ADDR(dst_cur, dst_size - src_size)
					data_span.src_objt = Nothing
					data_span.dst_objt = m_stat_data.GET_BY_INDX(dst_cur)
					save.Add(data_span)
				ElseIf src_size > dst_size Then
					src_cur = src_cur + chng_size
					data_span = m_diff_util.NEW_DELO(src_cur, src_size - dst_size)
					data_span.src_objt = m_stat_data.GET_BY_INDX(src_cur)
					data_span.dst_objt = Nothing
					save.Add(data_span)
				Else
					' NOOP
				End If
			Else
				' ADDITION
				data_span = m_diff_util.NEW_ADDR(dst_cur, dst_size)
				data_span.src_objt = Nothing
				data_span.dst_objt = m_stat_data.GET_BY_INDX(dst_cur)
				save.Add(data_span)
			End If
			_ADD_CHNG = True
		ElseIf src_size > 0 Then
			' DELETE
			data_span = m_diff_util.NEW_DELO(src_cur, src_size)
			data_span.src_objt = m_stat_data.GET_BY_INDX(src_cur)
			data_span.dst_objt = Nothing
			save.Add(data_span)
			_ADD_CHNG = True
		End If
	End Function

	' # === [ FU-LAW-개발공통-CL033 ] ===
	''' <summary>
	''' 데이터 차이를 기술하는 KEEP, CHNG, ADDR, DELO span 들을 검색한다.
	''' </summary>
	''' <param name="dst_beg">BARRIER ~ 당기준 목적 데이터 시작 위치</param>
	''' <param name="dst_end">BARRIER ~ 당기준 목적 데이터 끝 위치</param>
	''' <param name="src_beg">BARRIER ~ 원기준 소스 데이터 시작 위치</param>
	''' <param name="src_end">BARRIER ~ 원기준 소스 데이터 끝 위치</param>
	''' <remarks></remarks>
	Private Sub _D2_RANGE(ByVal dst_beg As Integer, ByVal dst_end As Integer, ByVal src_beg As Integer, ByVal src_end As Integer)
		Dim max_indx As Integer = -1
		Dim max_size As Integer = -1
		Dim dst_size As Integer = 0
		Dim src_size As Integer = 0
		Dim dst_indx As Integer
		Dim cur_item As D2Stat = Nothing
		Dim max_item As D2Stat = Nothing

		dst_indx = dst_beg
		Do While dst_indx <= dst_end
			dst_size = dst_end - dst_indx + 1
			' A remaining dst run no longer than the best match cannot beat it, so the search
			' stops.
			If dst_size <= max_size Then
				' 남은 DST 길이가 검색된 가장 긴 길이를 초과할 수 없는 경우 MATCHING 종료
				Exit Do
			End If
			cur_item = m_stat_data.GET_BY_INDX(dst_indx)
			' 데이터 매칭 검색
			If Not cur_item.HAS_VALID_SIZE(src_beg, src_end, dst_size) Then
				' DATA 검색 실패인 경우 최대 SRC 매칭 검색
				_GET_MAXL_SRC_MATCH(cur_item, dst_indx, dst_end, src_beg, src_end)
			End If
			If cur_item.d2_stat = D2_STAT_E.SAME AndAlso cur_item.data_size > max_size Then
				' 검색된 데이터 중 MAX 값을 저장
				max_indx = dst_indx
				max_size = cur_item.data_size
				max_item = cur_item
			End If
			If dst_indx > dst_end Then
				Exit Do
			End If
			dst_indx += 1
		Loop
		' 일단 MATCHING 집합의 중간만 구한다. (KEEP 영역)
		If max_indx >= 0 Then
			Dim max_base As Integer = 0
			Dim dst_next As Integer = 0
			Dim src_next As Integer = 0
			max_base = max_item.beg_indx
			m_match_data.Add(m_diff_util.NEW_KEEP(max_indx, max_base, max_size)) ' MATCH DATA 영역 스팬 추가
			' 앞쪽 SRC - DST 검색
			If dst_beg < max_indx AndAlso src_beg < max_base Then
				_D2_RANGE(dst_beg, max_indx - 1, src_beg, max_base - 1)
			End If
			' 뒷쪽 SRC - DST 검색
			dst_next = max_indx + max_size
			src_next = max_base + max_size
			If dst_end > dst_next AndAlso src_end > src_next Then
				_D2_RANGE(dst_next, dst_end, src_next, src_end)
			End If
		End If
	End Sub
	Private Sub _GET_MAXL_SRC_MATCH(ByVal cur_item As D2Stat, ByVal dst_indx As Integer, ByVal dst_end As Integer, ByVal src_beg As Integer, ByVal src_end As Integer)
		Dim dst_size As Integer = 0
		Dim cur_size As Integer = 0
		Dim max_size As Integer = 0
		Dim match_size As Integer = 0
		Dim src_indx As Integer = 0
		Dim max_indx As Integer = 0
		dst_size = dst_end - dst_indx + 1
		max_size = 0
		max_indx = -1
		cur_size = 0
		src_indx = src_beg
		Do While src_indx <= src_end
			' The probe length is capped so neither range is read past its end. Example: 4 dst
			' items left and 2 src items left give a probe of 2.
			cur_size = Math.Min(dst_size, src_end - src_indx + 1)
			If cur_size <= max_size Then
				' DST의 전체 길이에 대해 MATCHING 실패 또는 SRC의 나머지 전체 길이에 대해 MATCHING 실패를 판정
				Exit Do
			End If
			match_size = _GET_SRC_MATCH_SIZE(dst_indx, src_indx, cur_size)
			If match_size > max_size Then
				' SRC 매칭 최대 SPAN 검사
				max_indx = src_indx
				max_size = match_size
			End If
			If src_indx > src_end Then
				Exit Do
			End If
			' After each probe, the search moves on to the next src position.
			src_indx += 1
		Loop
		If max_indx = -1 Then
			' 매칭 실패
			cur_item.SET_OTHR()
		Else
			' 매칭 성공
			cur_item.SET_SAME(max_indx, max_size)
		End If
	End Sub
	' # === [ FU-LAW-개발공통-CL034 ] ===
	''' <summary>
	''' DST ~ SRC 매칭 INDX 둘레의 데이터 매칭 갯수를 구한다.
	''' </summary>
	''' <param name="dst_indx">참조된 DST INDX</param>
	''' <param name="src_indx">검색된 SRC INDX</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function _GET_SRC_MATCH_SIZE(ByVal dst_indx As Integer, ByVal src_indx As Integer, ByVal max_size As Integer) As Integer
		_GET_SRC_MATCH_SIZE = 0
		Dim base As Integer = 0
		For base = 0 To max_size - 1
			If m_dst_data.GET_BY_INDX(dst_indx + base).CompareTo(m_src_data.GET_BY_INDX(src_indx + base)) <> 0 Then
				' 매칭 중지
				Exit For
			End If
		Next
		' After Exit For, base holds the first mismatching offset. After a full loop, it equals
		' max_size, so this is the count of leading equal items.
		_GET_SRC_MATCH_SIZE = base
	End Function
End Class
