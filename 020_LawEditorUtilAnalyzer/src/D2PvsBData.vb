' Splits a parsed HWP legislation document into four sections, body, addenda, reason for enactment
' or amendment, and main content, and keeps each in its own D2SectData. MAKE_DATA runs the section
' builders in a fixed order and adds up their counts. Section bounds come from two sources: text
' searches in the document (BEG_FIND, NEXT_FIND, END_FIND) and scans of the line list innn. For
' kind 0, the reason and main-content sections are instead cut from m_work_data, the lines of one
' table or text box gathered by _MAKE_WORK_DATA. That is why _MAKE_WORK_DATA must run before the
' builders that read m_work_data. Each helper that searches first moves the document cursor to the
' top of the file.
Imports LawEditor.FrameWork.HwpControl

Public Class D2PvsBData
    Private m_bon_data As New D2SectData          '본문내용
    Private m_addi_data As New D2SectData         '부칙
    Private m_rsn_data As New D2SectData          '제개정이유
    Private m_abs_data As New D2SectData          '주요내용
    ''' <summary>
    ''' Lines read out of the object that holds the reason heading for kind 0. _MAKE_WORK_DATA
    ''' appends them in reading order, and the two _POSI_*_RNGE_PUB helpers scan them for section
    ''' bounds.
    ''' </summary>
    Private m_work_data As New ArrayList

    ''' <summary>
    ''' The four section properties return and replace the same objects the _MAKE_* methods fill, so
    ''' an object set here before MAKE_DATA is the one that gets filled.
    ''' </summary>
    Public Property bon_data() As D2SectData
        Get
            Return m_bon_data
        End Get
        Set(ByVal value As D2SectData)
            m_bon_data = value
        End Set
    End Property

    Public Property addi_data() As D2SectData
        Get
            Return m_addi_data
        End Get
        Set(ByVal value As D2SectData)
            m_addi_data = value
        End Set
    End Property

    Public Property rsn_data() As D2SectData
        Get
            Return m_rsn_data
        End Get
        Set(ByVal value As D2SectData)
            m_rsn_data = value
        End Set
    End Property

    Public Property abs_data() As D2SectData
        Get
            Return m_abs_data
        End Get
        Set(ByVal value As D2SectData)
            m_abs_data = value
        End Set
    End Property

    '구조분석-문서기준
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <returns>정상[1]/역전[0]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function MAKE_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByVal innn As ArrayList) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = -1
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        '+-------------------------------------------------------------------+
        P_RV_INTG = -1
        '
        While Not docx Is Nothing
            '<<작업정보 대입>>
            If kind = 0 Then
                '
                _MAKE_WORK_DATA(docx, innn, kind)
                '
            End If
            '
            '
            LT_RV_INTG = _MAKE_BON_DATA(docx, kind, innn)
            '
            If LT_RV_INTG < 0 Then
                ' A negative count from any builder ends the run at once, skips the remaining
                ' sections, and returns -1. If docx is Nothing the loop body never runs and -1 is
                ' also returned. Every pass ends in Exit While, so the loop body runs at most
                ' once.
                P_RV_INTG = -1
                Exit While
            End If
            'Set
            P_RV_INTG = LT_RV_INTG
            '
            LT_RV_INTG = _MAKE_ADDI_DATA(docx, kind, innn)
            '
            If LT_RV_INTG < 0 Then
                ' Non-negative counts accumulate. For example, a body of 12 and addenda of 3 make
                ' 15 before the reason and main-content counts are added.
                P_RV_INTG = -1
                Exit While
            End If
            'Set
            P_RV_INTG += LT_RV_INTG
            '
            LT_RV_INTG = _MAKE_RSN_DATA(docx, kind, innn)
            '
            If LT_RV_INTG < 0 Then
                P_RV_INTG = -1
                Exit While
            End If
            'Set
            P_RV_INTG += LT_RV_INTG
            '
            LT_RV_INTG = _MAKE_ABS_DATA(docx, kind, innn)
            '
            If LT_RV_INTG < 0 Then
                P_RV_INTG = -1
                Exit While
            End If
            'Set
            P_RV_INTG += LT_RV_INTG
            '
            Exit While
            '
        End While

        ' The value returned is the body count plus the addenda, reason and main-content
        ' counts.
        Return P_RV_INTG
        '
    End Function

    '■구조분석 : 주요내용(문서기준)
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <returns>정상[주요내용 문단수]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _MAKE_ABS_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByVal innn As ArrayList) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = -1
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        ' For kind 0 these receive the first and last line objects of the section inside
        ' m_work_data. The last one stays Nothing if no closing line is found.
        Dim LT_RNGE_SVBG As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim LT_RNGE_SVED As LawEditor.FrameWork.HwpControl.ocx_line_c
        ' For kind 1 these hold document positions, and only their para numbers reach the section
        ' builder.
        Dim LT_BEGP_POSI As UtilHwpCtrl.ocx_posi_t
        Dim LT_ENDP_POSI As UtilHwpCtrl.ocx_posi_t
        '+-------------------------------------------------------------------+
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_ABS_DATA(주요내용-문서기준)[문서종류:{0}] 시작", kind)
        '
        P_RV_INTG = -1
        ' Starting at 0 means a section that cannot be located, or a kind other than 0 or 1,
        ' yields 0 rather than -1, so MAKE_DATA carries on to the next section.
        LT_RV_INTG = 0

        ' Each While here acts as a one-pass block. Its Exit While lines skip the rest, and the
        ' value of kind decides which block runs at all.
        While kind = 0
            'Call
            '구역 위치 구하기(정부입법)
            ''' -----------------------------------------------------------------------
            If _POSI_ABS_RNGE_PUB(docx, Me.m_work_data, LT_RNGE_SVBG, LT_RNGE_SVED) < 1 Then
                ' With m_work_data empty or holding no main-content heading the count stays 0.
                ' Otherwise the builder below is given the work lines and the two line objects as
                ' bounds, not paragraph numbers.
                Exit While
            End If
            'Set
            '문단데이터 생성[정부입법]
            LT_RV_INTG = Me.m_abs_data.MAKE_DATA(Me.m_work_data, LT_RNGE_SVBG, LT_RNGE_SVED)
            Exit While
        End While


        ' For kind 1 the heading is searched for in the document itself, and the end is found by
        ' scanning innn.
        While kind = 1
            'Call
            '주요내용 시작위치 구하기
            ''' -----------------------------------------------------------------------
            If _POSI_ABS_BEG_BILL(docx, LT_BEGP_POSI) = False Then
                ' With no main-content heading in list 0, the section is left empty and 0 is
                ' returned.
                Exit While
            End If
            'Call
            '주요내용 마감위치 구하기
            ''' -----------------------------------------------------------------------
            If _POSI_ABS_END_BILL(LT_BEGP_POSI, innn, LT_ENDP_POSI) = False Then
                'In
                '문서번호로 주요내용 마감위치 구하기
                If _POSI_DOC_NUMB(docx, kind, LT_ENDP_POSI) = False Then
                    ' This point is reached when no numbered line follows the heading and the
                    ' document-number position cannot be found either. In that case nothing is
                    ' built. When the document number is found, its paragraph becomes the end.
                    Exit While
                End If
            End If
            'Set
            '주요내용 문단데이터 생성
            LT_RV_INTG = Me.m_abs_data.MAKE_DATA(innn, LT_BEGP_POSI.para, LT_ENDP_POSI.para)
            ' Example: heading at para 40 and the first line like "1." at para 43 give an end of
            ' 42, so paragraphs 40 to 42 went to the builder.
            Exit While
        End While
        '
        '
        Me.m_abs_data.DEBUG_PARA_DATA(False) 'DEBUG
        '
        P_RV_INTG = LT_RV_INTG
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_ABS_DATA(주요내용-문서기준)[문서종류:{0}] 완료", kind)
        Return P_RV_INTG

    End Function


    '■구조분석 : 부칙(문서기준)
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <returns>정상[부칙 문단수]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _MAKE_ADDI_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByVal innn As ArrayList) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = -1
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        ' Becomes 1 only when a line reading 부칙, once all spaces are removed, is met at or after
        ' the head position. Only then is the addenda section built.
        Dim LT_FIND_INTG As Integer = -1
        Dim LT_BEGP_POSI As UtilHwpCtrl.ocx_posi_t
        '
        Dim LT_ENDP_POSI As UtilHwpCtrl.ocx_posi_t
        Dim intg As Integer
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim work As String
        '+-------------------------------------------------------------------+
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_ADDI_DATA(부칙-문서기준)[문서종류:{0}] 시작", kind)
        '
        P_RV_INTG = -1
        LT_FIND_INTG = 0
        LT_RV_INTG = 0
        '
        With LT_ENDP_POSI
            .para = -1
        End With

        ' _POSI_HEAD_INDI returns 0, 1 or 2. Any non-zero result supplies a head position (the
        ' amendment phrase or the document number) from which the scan starts.
        If _POSI_HEAD_INDI(docx, kind, LT_BEGP_POSI) > 0 Then
            LT_FIND_INTG = 0
            LT_ENDP_POSI = LT_BEGP_POSI
            '
            For Each litm In innn
                ' Lines in paragraphs before the head are ignored.
                If litm.posi_para >= LT_BEGP_POSI.para Then
                    If litm.GET_LINE_TEXT(work) >= 1 Then
                        ' Spaces are removed so that a spaced heading such as "부  칙" still equals
                        ' 부칙.
                        work = Replace(work, " ", "")
                        Select Case work
                            Case "부칙"
                                ' Example: head at para 30, text lines from 30 to 52, and 부칙 at
                                ' para 53. The builder is then given start para 52 and end -1.
                                LT_FIND_INTG = 1
                                Exit For
                            Case Else
                                ' Keeps the last text line before the 부칙 line, so the section
                                ' starts one line above it. If 부칙 is the first text line, the
                                ' section starts at the head position itself.
                                LT_ENDP_POSI = litm.posi
                        End Select
                    End If
                End If
            Next
        End If
        '
        If LT_FIND_INTG > 0 Then
            '부칙 문단데이터 생성
            LT_RV_INTG = Me.m_addi_data.MAKE_DATA(innn, LT_ENDP_POSI.para, -1)
            '
        End If
        '

        Me.m_addi_data.DEBUG_PARA_DATA(False) 'DEBUG
        '
        P_RV_INTG = LT_RV_INTG
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_ADDI_DATA(부칙-문서기준)[문서종류:{0}] 완료", kind)
        Return P_RV_INTG
        '
    End Function

    '■구조분석 : 본문(문서기준)
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <returns>정상[본문 문단수]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _MAKE_BON_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByVal innn As ArrayList) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = -1
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        Dim LT_BEGP_POSI As UtilHwpCtrl.ocx_posi_t
        Dim LT_ENDP_POSI As UtilHwpCtrl.ocx_posi_t
        '
        Dim LT_RNGE_POSI As UtilHwpCtrl.ocx_rnge_t
        '
        Dim LT_FIND_INTG As Integer
        Dim intg As Integer
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        '▽+20180223
        '
        Dim pntr As LawEditor.FrameWork.HwpControl.ocx_data_c
        Dim work As String
        ' Counts how many suffix groups the line's text ends with. Any count above 0 marks the
        ' line as the title and stops the scan.
        Dim find As Integer
        '△+20180223
        '
        '+-------------------------------------------------------------------+
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("MAKE_BON_DATA(본문-문서기준)[문서종류:{0}] 시작", kind)
        '
        P_RV_INTG = -1
        LT_RV_INTG = 0
        ' End para -1 is kept when _POSI_HEAD_INDI finds nothing, so the range handed to the
        ' builder is then -1 to -1.
        With LT_ENDP_POSI
            .para = -1
        End With
        ' The body range is held as paragraph numbers: begp is the first paragraph and endp the
        ' last.
        With LT_RNGE_POSI
            .begp = 0
            .endp = -1
        End With
        '
        LT_FIND_INTG = _POSI_HEAD_INDI(docx, kind, LT_BEGP_POSI)
        '
        If LT_FIND_INTG = 1 Then
            ' Head found from one hit only. The end marker starts at the head and moves down the
            ' lines below.
            LT_ENDP_POSI = LT_BEGP_POSI
            '
            For Each litm In innn
                ' Only lines in or after the head paragraph count. For kind 1 the scan stops at
                ' the first later paragraph, so only lines in the head paragraph itself are
                ' recorded.
                If litm.posi_para >= LT_BEGP_POSI.para Then
                    '▽+20180223
                    If kind = 1 And litm.posi_para > LT_BEGP_POSI.para Then Exit For
                    '
                    If kind = 0 Then
                        '▽+20180223
                        find = 0
                        '
                        If litm.GET_LINE_TEXT(work) >= 1 Then
                            '부령
                            If work.EndsWith("법률") Or work.EndsWith("법") Then
                                ' For kind 0 the title is the first text line ending in a statute
                                ' word such as 법률, 법, 시행령, 규칙, 규정, 직제, 지침, 예규, 고시 or 공고. The loop
                                ' leaves on that line before recording it.
                                find += 1
                            End If
                            '대통령령
                            If work.EndsWith("시행령") Or work.EndsWith("시행규칙") Or work.EndsWith("규칙") Or work.EndsWith("규정") Then
                                find += 1
                            End If
                            '총리령
                            If work.EndsWith("직제") Or work.EndsWith("지침") Or work.EndsWith("예규") Then
                                find += 1
                            End If
                            '대통령훈령
                            If work.EndsWith("고시") Or work.EndsWith("공고") Then
                                find += 1
                            End If
                        Else
                            ' Lines without text are skipped for kind 0 and never become the end
                            ' marker.
                            Continue For
                        End If
                        '
                        If kind = 0 And find > 0 Then Exit For
                        '△+20180223
                    End If
                    ' Example for kind 0: head at para 5 reading a document number, and para 6
                    ' ending in 시행령. The end stays at para 5, so the body starts there.
                    LT_ENDP_POSI = litm.posi
                End If
            Next
        End If
        '
        If LT_FIND_INTG > 1 Then
            ' With both the document number and the amendment phrase found, the head is the phrase
            ' position. The loop keeps the last line in a paragraph before the phrase and then
            ' steps back one more paragraph. Example: phrase at para 12 with lines at 10 and 11
            ' gives 11, then 10.
            LT_ENDP_POSI = LT_BEGP_POSI
            '
            For Each litm In innn
                If litm.posi_para >= LT_BEGP_POSI.para Then
                    Exit For
                End If
                LT_ENDP_POSI = litm.posi
            Next
            '
            LT_ENDP_POSI.para -= 1
        End If
        '
        '
        LT_RNGE_POSI.begp = LT_ENDP_POSI.para
        '
        If LT_FIND_INTG > 0 Then
            ' The body runs from the start found above to the last text line before a line reading
            ' 부칙 with spaces removed. With no such line it runs to the last text line of innn. If
            ' no text line lies at or after the start, endp stays -1.
            For Each litm In innn
                If litm.posi_para >= LT_RNGE_POSI.begp Then
                    Dim work_line As String = ""

                    If litm.GET_LINE_TEXT(work_line) >= 1 Then
                        ' The same space removal as in _MAKE_ADDI_DATA is used, so both sections
                        ' split on the same 부칙 line.
                        work_line = Replace(work_line, " ", "")
                        Select Case work_line
                            Case "부칙"
                                Exit For
                            Case Else
                                LT_RNGE_POSI.endp = litm.posi_para
                        End Select
                    End If
                End If
            Next
        End If
        '
        LT_RV_INTG = Me.m_bon_data.MAKE_DATA(innn, LT_RNGE_POSI.begp, LT_RNGE_POSI.endp)
        '
        '
        Me.m_bon_data.DEBUG_PARA_DATA(False) 'DEBUG
        '
        P_RV_INTG = LT_RV_INTG
        LawEditor.FrameWork.Com.UtilLog.DateLog("MAKE_BON_DATA(본문-문서기준)[문서종류:{0}] 완료", kind)
        Return P_RV_INTG
    End Function

    '■구조분석 : 제개정이유(문서기준)
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <returns>정상[제개정이유 문단수]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _MAKE_RSN_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByVal innn As ArrayList) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = -1
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        ' As in _MAKE_ABS_DATA, the line bounds serve kind 0 and the positions serve kind 1.
        Dim LT_RNGE_SVBG As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim LT_RNGE_SVED As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim LT_BEGP_POSI As UtilHwpCtrl.ocx_posi_t
        Dim LT_ENDP_POSI As UtilHwpCtrl.ocx_posi_t
        '+-------------------------------------------------------------------+
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_RSN_DATA(제개정이유-문서기준)[문서종류:{0}] 시작", kind)
        '
        P_RV_INTG = -1
        LT_RV_INTG = 0
        '

        While kind = 0
            'Call
            '구역 위치 구하기(정부입법)
            ''' -----------------------------------------------------------------------
            If _POSI_RSN_RNGE_PUB(docx, Me.m_work_data, LT_RNGE_SVBG, LT_RNGE_SVED) < 1 Then
                ' Only a result of 0 stops here. A result of 1 (reason heading) and a result of 2
                ' (reason and main-content heading) both go on to build the section.
                Exit While
            End If
            'Set
            '문단데이터 생성[정부입법]
            LT_RV_INTG = Me.m_rsn_data.MAKE_DATA(Me.m_work_data, LT_RNGE_SVBG, LT_RNGE_SVED)
            Exit While
        End While
        '
        While kind = 1
            'Call
            '제개정이유 시작위치 구하기(공포문 데이터)
            ''' -----------------------------------------------------------------------
            If _POSI_RSN_BEG_BILL(docx, LT_BEGP_POSI) = False Then
                ' Without a reason heading in list 0, the reason section stays empty and 0 is
                ' returned.
                Exit While
            End If
            'Call
            '제개정이유 마감위치 구하기
            ''' -----------------------------------------------------------------------
            If _POSI_RSN_END_BILL(LT_BEGP_POSI, innn, LT_ENDP_POSI) = False Then
                'In
                '문서번호로 제개정이유 마감위치 구하기
                If _POSI_DOC_NUMB(docx, kind, LT_ENDP_POSI) = False Then
                    ' This point is reached when there is no numbered line after the heading and
                    ' no document number either. When the document number is found instead, its
                    ' paragraph ends the reason section.
                    Exit While
                End If
            End If
            '
            'Set
            '제개정이유 문단데이터 생성
            LT_RV_INTG = Me.m_rsn_data.MAKE_DATA(innn, LT_BEGP_POSI.para, LT_ENDP_POSI.para)
            Exit While
        End While
        '
        Me.m_rsn_data.DEBUG_PARA_DATA(False) 'DEBUG
        '
        P_RV_INTG = LT_RV_INTG
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_RSN_DATA(제개정이유-문서기준)[문서종류:{0}] 완료", kind)
        Return P_RV_INTG
        '
    End Function

    '■구조분석 : 작업정보 생성(문서기준)
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <returns>정상[작업정보 문단수]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _MAKE_WORK_DATA(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal innn As ArrayList, ByVal kind As Integer) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        ' Stays at its default, whose list is 0, unless the search finds a heading outside list 0.
        ' The table-reading loop below runs only for a list above 0, so with no such heading -1 is
        ' returned.
        Dim LT_RNGE_BEGP As UtilHwpCtrl.ocx_posi_t
        Dim LT_FIND_STUR As UtilHwpCtrl.ocx_act_t

        Dim work_posi As UtilHwpCtrl.ocx_posi_t
        Dim LT_RNGE_ENDP As UtilHwpCtrl.ocx_posi_t
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim bwrk As LawEditor.FrameWork.HwpControl.ocx_objs_c
        Dim fwrk As LawEditor.FrameWork.HwpControl.ocx_objs_c
        '
        Dim llin As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim lrow As LawEditor.FrameWork.HwpControl.ocx_line_c          'DEBUG-table-line
        '
        Dim find_text As String
        Dim vals_ok As Boolean  '성공여부
        '+-------------------------------------------------------------------+
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_WORK_DATA(공포안 작업정보-문서기준)[문서종류:{0}] 시작", kind)
        '20180223 △+공포안의 주요내용[A1]을 '■'와 매칭할 때 잘못 연결되는 경우 보정 처리
        '-----------------------------------------------------------------------
        '
        docx.MoveFileTop()
        '
        '+---------------------------------------------
        find_text = "(((제정.*이유)|(개정.*이유)|(폐지.*이유))+)|(((제정.*이유)|(개정.*이유)|(폐지.*이유))+.*및.*주요내용))+"
        '+---------------------------------------------
        '
        With LT_FIND_STUR
            ' The pattern looks for a 제정, 개정 or 폐지 reason heading, alone or followed by 및 주요내용.
            ' Unlike _POSI_RSN_BEG_BILL, it has no 제안 branch and no leading dots.
            .find_text = find_text
            ' A list of -1 marks that no hit is recorded yet. The first hit is stored in
            ' posi_curr, and a later hit equal to it means the search has come round again, which
            ' ends the loop.
            .posi_curr.list = -1
            .posi_curr.para = -1
            .posi_curr.posi = -1
        End With
        '
        vals_ok = docx.BEG_FIND(LT_FIND_STUR, UtilHwpCtrl.SEARCH_DIRECTION.down)
        '
        Do While True
            vals_ok = docx.NEXT_FIND(LT_FIND_STUR, work_posi)
            If vals_ok = False Then Exit Do
            If LT_FIND_STUR.posi_curr.list = work_posi.list And LT_FIND_STUR.posi_curr.para = work_posi.para And LT_FIND_STUR.posi_curr.posi = work_posi.posi Then Exit Do
            'SET
            If LT_FIND_STUR.posi_curr.list < 0 Then LT_FIND_STUR.posi_curr = work_posi
            '
            If work_posi.list = 0 Then Continue Do
            ' Hits in list 0 are passed over, so only a heading in a list above 0 is taken.
            LT_RNGE_BEGP = work_posi
            Exit Do
        Loop
        '
        docx.END_FIND()
        '본문 영역의 표찾기
        '
        Do While LT_RNGE_BEGP.list > 0
            ' Runs at most once. PPPP_POS must give a position in list 0, and that position is
            ' what GET_OBJECT reads below.
            docx.SetPos(LT_RNGE_BEGP)
            '
            If docx.PPPP_POS(LT_RNGE_ENDP) = False Then
                Exit Do
            Else
                If LT_RNGE_ENDP.list <> 0 Then
                    Exit Do
                End If
            End If

            'work
            docx.SetPos(LT_RNGE_BEGP)
            ' A cell block (F5) then Cancel (Esc) moves the cursor from the heading, and the
            ' position reached becomes the anchor for both the reason and main-content
            ' sections. Both sections are cut from the lines of this one object.
            docx.TableCellBlock()
            docx.Cancel()
            docx.GetPos(work_posi)
            '+
            '20170621 +
            Me.m_rsn_data.anc_posi = work_posi
            Me.m_abs_data.anc_posi = work_posi
            '+

            'Call
            '데이터 판독
            bwrk = docx.GET_OBJECT(LT_RNGE_ENDP)
            ' No object at that position leaves m_work_data untouched and returns -1.
            If bwrk Is Nothing Then Exit Do
            ' Kind 2 is read with READ_TABLE and kind 3 with READ_TBOX. Any other kind adds no
            ' lines, but the count of m_work_data is still returned.
            If bwrk.kind = 2 Then docx.READ_TABLE(bwrk)
            If bwrk.kind = 3 Then docx.READ_TBOX(bwrk)
            'Line 정보대입
            If bwrk.kind = 2 Then
                ' For kind 2, lines are taken cell by cell in sub_list order. The range searches
                ' rely on this order, since they scan m_work_data from front to back.
                For Each fwrk In bwrk.sub_list
                    For Each llin In fwrk.line_data
                        ' Lines whose SIZE_REAL(0) is below 1 are dropped, so the range searches
                        ' never see them.
                        If llin.SIZE_REAL(0) >= 1 Then
                            Me.m_work_data.Add(llin)
                        End If
                    Next
                Next
            End If
            If bwrk.kind = 3 Then
                For Each llin In bwrk.line_data
                    If llin.SIZE_REAL(0) >= 1 Then
                        Me.m_work_data.Add(llin)
                    End If
                Next
            End If
            '
            LT_RV_INTG = Me.m_work_data.Count
            Exit Do
        Loop
        '
        LawEditor.FrameWork.Com.UtilLog.DateLog("_MAKE_WORK_DATA(공포안 작업정보-문서기준)[문서종류:{0}] 완료", kind)
        Return LT_RV_INTG
        '
    End Function


#Region "--주요내용--"
    '▣구조분석 : 주요내용 시작위치
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="save">위치자료[위치검색결과]</param>
    ''' <returns>정상[1]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _POSI_ABS_BEG_BILL(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Boolean
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Boolean = False
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Boolean = False
        Dim LT_RNGE_BEGP As UtilHwpCtrl.ocx_posi_t
        Dim LT_FIND_STUR As UtilHwpCtrl.ocx_act_t
        ' Left at its default when no heading is found, and that default is what save receives.
        Dim LT_RNGE_ENDP As UtilHwpCtrl.ocx_posi_t
        Dim find_text As String
        Dim vals_ok As Boolean
        '+-------------------------------------------------------------------+
        '초기화-문서
        docx.MoveFileTop()
        ''' <table date="20130109" description="차수변경">
        ''' 주요내용
        ''' </table>
        '검색문자열
        find_text = "(\.+\b*주요\b*내용)\b*"
        'Set
        With LT_FIND_STUR
            ' The pattern requires at least one dot before 주요 and 내용.
            .find_text = find_text
            .posi_curr.list = -1
            .posi_curr.para = -1
            .posi_curr.posi = -1
        End With
        '문서 끝에서 찾기
        vals_ok = docx.BEG_FIND(LT_FIND_STUR, UtilHwpCtrl.SEARCH_DIRECTION.down)
        '
        Do While True
            '다음찾기
            vals_ok = docx.NEXT_FIND(LT_FIND_STUR, LT_RNGE_BEGP)
            If vals_ok = False Then Exit Do
            If LT_FIND_STUR.posi_curr.list = LT_RNGE_BEGP.list And LT_FIND_STUR.posi_curr.para = LT_RNGE_BEGP.para And LT_FIND_STUR.posi_curr.posi = LT_RNGE_BEGP.posi Then Exit Do
            'SET
            If LT_FIND_STUR.posi_curr.list < 0 Then LT_FIND_STUR.posi_curr = LT_RNGE_BEGP
            'LI
            If LT_RNGE_BEGP.list >= 1 Then Continue Do
            'Set
            '본문영역 정상 찾았다면 결과 반환
            LT_RV_INTG = True
            ' The first hit in list 0 is taken. Hits in list 1 or above are skipped, and the
            ' search moves on until it wraps back to the first hit.
            LT_RNGE_ENDP = LT_RNGE_BEGP
            Exit Do
        Loop
        '찾기 종료
        docx.END_FIND()
        ' On failure save gets a default position, so callers must test the Boolean and not the
        ' position.
        save = LT_RNGE_ENDP
        Return LT_RV_INTG
    End Function

    '▣구조분석 : 주요내용 마감위치
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="begp">위치자료[시작위치]</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <param name="save">위치자료[위치검색결과]</param>
    ''' <returns>정상[시작위치 문단번호]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _POSI_ABS_END_BILL(ByVal begp As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t, ByVal innn As ArrayList, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Boolean
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Boolean = False
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Boolean = False
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim pntr As LawEditor.FrameWork.HwpControl.ocx_data_c
        Dim find_text As Boolean = False
        '-----
        Dim EJECT As Boolean = False
        Dim ESCAPE As Integer
        Dim POSI_1 As Boolean
        Dim POSI_2 As Integer
        Dim txt_char As Char
        Dim wCNT1 As Integer
        '+-------------------------------------------------------------------+
        '초기화-문서
        save = begp
        ' save already holds begp, so on failure it still carries the heading position unchanged.
        find_text = False
        'Loop-Start
        For Each litm In innn
            find_text = False
            '시작위치 다음행부터 찾기
            If litm.posi_para > begp.para Then
                'For-Each Char
                ESCAPE = -1
                ' The first pass finds the index of the first character that is not a space or
                ' tab. A carriage return before any such character leaves ESCAPE at -1, and the
                ' line is skipped.
                For wCNT1 = 0 To litm.data.Count - 1
                    pntr = litm.data.Item(wCNT1)
                    'NEXT
                    If pntr.data = ControlChars.Cr Then
                        Exit For
                    ElseIf pntr.data = " "c Then
                        Continue For 'Next
                    ElseIf pntr.data = vbTab Then
                        Continue For
                    End If
                    'End
                    ESCAPE = wCNT1
                    Exit For
                Next
                '-
                If ESCAPE >= 0 Then
                    'SET
                    EJECT = False
                    txt_char = " "c
                    '
                    For wCNT1 = ESCAPE To litm.data.Count - 1
                        pntr = litm.data.Item(wCNT1)
                        'CHAR-SET
                        txt_char = pntr.data
                        ESCAPE = wCNT1
                        ' ChrW(48) to ChrW(57) are the characters 0 to 9.
                        If txt_char >= ChrW(48) And txt_char <= ChrW(57) Then
                        Else
                            Exit For
                        End If
                    Next
                    '
                    'END-POINT
                    If txt_char = "."c Then
                        ' A line counts when that first non-digit is a dot. "12. ..." stops on the
                        ' dot and counts, and a line starting with a dot counts too. "가. ..." or
                        ' "(1)" does not count.
                        find_text = True
                    Else
                        'SKIP
                    End If
                    '
                End If
                'Set
                If find_text = True Then
                    ' The end is the paragraph just before the numbered line. Example: begp at
                    ' para 20 and the first "1." line at para 22 give save.para 21.
                    save.para = litm.posi_para - 1
                    Exit For
                End If
            End If
        Next
        'Set
        LT_RV_INTG = find_text
        '
        Return LT_RV_INTG
    End Function

    '▣구조분석 : 주요내용 구역위치 찾기
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="data">문단데이터[작업정보 문단데이터]</param>
    ''' <param name="svbg">위치자료[시작위치]</param>
    ''' <param name="sved">위치자료[종료위치]</param>
    ''' <returns>정상[구역찾기 결과]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    '시작위치|종료위치 데이터 수신
    Public Function _POSI_ABS_RNGE_PUB(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, _
                                   ByVal data As ArrayList, _
                                   ByRef svbg As LawEditor.FrameWork.HwpControl.ocx_line_c, _
                                   ByRef sved As LawEditor.FrameWork.HwpControl.ocx_line_c) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = 0
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = 0
        Dim work As String
        Dim find As Integer
        Dim indx As Integer
        Dim wCNT1 As Integer
        Dim wCNT2 As Integer
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim lend As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim wbgn_posi As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim wend_posi As LawEditor.FrameWork.HwpControl.ocx_line_c
        '+-------------------------------------------------------------------+

        svbg = Nothing
        ' Both bounds are reset, so the caller sees Nothing for any bound not found.
        sved = Nothing
        find = 0
        indx = -1
        '
        For wCNT1 = 0 To data.Count - 1
            ' Lines are tested in list order, and the first match wins.
            litm = data.Item(wCNT1)
            indx = wCNT1
            '
            If litm.GET_LINE_TEXT(work) >= 1 Then
                '주요내용
                If work.IndexOf("및") <= 0 And ((work.EndsWith("주요내용")) Or (work.EndsWith("주요내용>"))) Then
                    ' A start line must end in 주요내용 or 주요내용>, with 및 absent or only at index 0. A
                    ' heading like "개정이유 및 주요내용" is therefore never taken here.
                    find = 1
                    svbg = litm
                    Exit For
                End If
            End If
        Next
        '
        If find > 0 Then
            ' The end search begins on the line after the start. The end is the first line that
            ' begins with "<" and ends in " 제공>", with the space included.
            For wCNT2 = indx + 1 To data.Count - 1
                lend = data.Item(wCNT2)
                '공개제공
                If lend.GET_LINE_TEXT(work) >= 1 Then
                    If work.IndexOf("<") = 0 And work.StartsWith("<") And work.EndsWith(" 제공>") Then
                        ' sved may stay Nothing. The return value, 0 or 1, reflects only whether
                        ' the start was found.
                        sved = lend
                        Exit For
                    End If
                End If
            Next
        End If
        '
        P_RV_INTG = find
        '
        Return P_RV_INTG
    End Function

#End Region

#Region "--부칙--"
    '▣구조분석 : 부칙/별표 시작위치 찾기
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="kind">문서종류(0:정부입법,1:자치입법)</param>
    ''' <param name="save">위치자료[위치검색결과]</param>
    ''' <returns>정상[검색건수: 0,1,2=빈줄, 3=부칙, 4=별표]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _POSI_HEAD_INDI(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = 0
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = -1
        Dim LT_NUMB_BEGP As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        Dim LT_WORK_BEGP As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        Dim LT_RNGE_BEGP As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        Dim LT_FIND_STUR As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_act_t
        Dim LT_RNGE_ENDP As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        '
        Dim find_text As String
        Dim vals_ok As Boolean
        ' scnt counts the hits and becomes the return value. Only two steps can add 1 to it, so it
        ' is 0, 1 or 2.
        Dim scnt As Integer
        '+-------------------------------------------------------------------+
        '초기화-위치정보 대입
        LT_RV_INTG = -1
        ' NUMB_BEGP holds the document-number position and WORK_BEGP the result handed back. Both
        ' start as the default position.
        LT_NUMB_BEGP = LT_RNGE_BEGP
        LT_WORK_BEGP = LT_RNGE_BEGP
        '초기화-문서
        docx.MoveFileTop()
        '
        'Call '문서번호로 부칙/별표 시작위찾기
        vals_ok = _POSI_DOC_NUMB(docx, kind, LT_RNGE_BEGP)
        'TRUE
        If vals_ok = True Then
            ' A found document number adds 1 and becomes the base of the phrase search below.
            ' Otherwise the base stays at the default position.
            scnt = scnt + 1
            LT_NUMB_BEGP = LT_RNGE_BEGP
        End If
        ' The pattern matches a sentence with 전부 or 일부 ... 다음 ... 같이 ... 개정한다, or one ending in
        ' 폐지한다.
        find_text = "((전부.*다음.*같이.*개정한다)+)|((일부.*다음.*같이.*개정한다)+)|((.*폐지한다)+)"
        '▽빈줄찾기
        'WORK-START
        LT_WORK_BEGP = LT_NUMB_BEGP
        ' The phrase search starts at the base position, not at the top of the file.
        docx.SetPos(LT_WORK_BEGP)
        '찾기-속성
        With LT_FIND_STUR
            .find_text = find_text
            .posi_curr.list = -1
            .posi_curr.para = -1
            .posi_curr.posi = -1
        End With
        '문서 끝에서 찾기
        vals_ok = docx.BEG_FIND(LT_FIND_STUR, UtilHwpCtrl.SEARCH_DIRECTION.down)
        '다음찾기
        Do While Not (scnt < 0)
            ' scnt is never negative, so the loop ends only through one of its Exit Do lines.
            vals_ok = docx.NEXT_FIND(LT_FIND_STUR, LT_RNGE_BEGP)
            If vals_ok = False Then Exit Do
            If LT_FIND_STUR.posi_curr.list = LT_RNGE_BEGP.list And LT_FIND_STUR.posi_curr.para = LT_RNGE_BEGP.para And LT_FIND_STUR.posi_curr.posi = LT_RNGE_BEGP.posi Then Exit Do
            'SET
            If LT_FIND_STUR.posi_curr.list < 0 Then LT_FIND_STUR.posi_curr = LT_RNGE_BEGP
            '여기
            If LT_RNGE_BEGP.list <= 0 AndAlso LT_RNGE_BEGP.para >= LT_NUMB_BEGP.para AndAlso LT_RNGE_BEGP.para <= LT_NUMB_BEGP.para + 10 Then
                ' A phrase counts only in list 0 or below, and within 10 paragraphs at or after
                ' the base. Example: a base at para 20 accepts a hit at paras 20 to 30. A hit at
                ' para 31 is passed over, and the search continues.
                scnt = scnt + 1
                LT_WORK_BEGP = LT_RNGE_BEGP
                Exit Do
            End If
        Loop
        '찾기 종료
        docx.END_FIND()
        '결과 반환
        LT_RV_INTG = scnt
        ' save is the phrase position when the phrase is found, else the document-number position,
        ' else the default. A count of 1 can mean either hit alone.
        save = LT_WORK_BEGP
        Return LT_RV_INTG
    End Function

    '문서번호로 천별위치 확인하기
    Public Function _POSI_DOC_NUMB(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByVal kind As Integer, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Boolean
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Boolean = False
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Boolean = False
        Dim LT_RNGE_BEGP As UtilHwpCtrl.ocx_posi_t
        Dim LT_FIND_STUR As UtilHwpCtrl.ocx_act_t
        Dim LT_RNGE_ENDP As UtilHwpCtrl.ocx_posi_t
        Dim find_text As String
        Dim vals_ok As Boolean
        '+-------------------------------------------------------------------+
        '문서번호로 부칙/별표 위치 검색
        With LT_RNGE_ENDP
            ' This zeroed position is what save gets when no document number is found.
            .list = 0
            .para = 0
            .posi = 0
        End With
        '초기화-문서
        docx.MoveFileTop()
        '문서번호로 부칙 검색문자열
        If kind = 0 Then
            ' Both patterns list 법률, 부령, 대통령령, 총리령 and 대통령 훈령. The kind 0 pattern allows anything
            ' between 제 and 호, while the other one puts \b+ there.
            find_text = "(((\b*법률)+)|((.*부령)+)|((대통령령)+)|((총리령)+)|((대통령\b*훈령)+))+\b+제.*호\b*"
        Else
            find_text = "(((\b*법률)+)|((.*부령)+)|((대통령령)+)|((총리령)+)|((대통령\b*훈령)+))+\b+제\b+호\b*"
        End If
        '부칙찾기
        'WORK-START
        With LT_FIND_STUR
            .find_text = find_text
            .posi_curr.list = -1
            .posi_curr.para = -1
            .posi_curr.posi = -1
        End With
        '문서 끝에서 찾기
        vals_ok = docx.BEG_FIND(LT_FIND_STUR, UtilHwpCtrl.SEARCH_DIRECTION.down)
        '다음찾기
        Do While True
            vals_ok = docx.NEXT_FIND(LT_FIND_STUR, LT_RNGE_BEGP)
            If vals_ok = False Then Exit Do
            If LT_FIND_STUR.posi_curr.list = LT_RNGE_BEGP.list And LT_FIND_STUR.posi_curr.para = LT_RNGE_BEGP.para And LT_FIND_STUR.posi_curr.posi = LT_RNGE_BEGP.posi Then Exit Do
            'SET
            If LT_FIND_STUR.posi_curr.list < 0 Then LT_FIND_STUR.posi_curr = LT_RNGE_BEGP
            'LI
            If LT_RNGE_BEGP.list > 0 Then Continue Do
            'Set
            LT_RV_INTG = True
            ' Only a hit with a list of 0 or below is accepted. Hits in lists above 0 are skipped.
            LT_RNGE_ENDP = LT_RNGE_BEGP
            Exit Do
        Loop
        '찾기 종료
        docx.END_FIND()
        P_RV_INTG = LT_RV_INTG
        save = LT_RNGE_ENDP
        Return P_RV_INTG
    End Function

#End Region

#Region "--제개정이유--"
    '▣구조분석 : 제개정이유 시작위치 찾기
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="save">위치자료[위치검색결과]</param>
    ''' <returns>정상[1]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _POSI_RSN_BEG_BILL(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Boolean
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Boolean = False
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Boolean = False
        Dim LT_RNGE_BEGP As UtilHwpCtrl.ocx_posi_t
        Dim LT_FIND_STUR As UtilHwpCtrl.ocx_act_t
        Dim LT_RNGE_ENDP As UtilHwpCtrl.ocx_posi_t
        Dim find_text As String
        Dim vals_ok As Boolean
        '+-------------------------------------------------------------------+
        '초기화-문서
        docx.MoveFileTop()
        '
        '검색문자열
        find_text = "(((\.+\b*제안.*이유)|(\.+\b*제정.*이유)|(\.+\b*개정.*이유)|(\.+\b*폐지.*이유))+)|(((\.+\b*제안.*이유)|(\.+\b*제정.*이유)|(\.+\b*개정.*이유)|(\.+\b*폐지.*이유))+.*및.*주요내용))+"

        'Set
        With LT_FIND_STUR
            ' The pattern requires dots before a 제안, 제정, 개정 or 폐지 ... 이유 heading, alone or
            ' followed by 및 주요내용.
            .find_text = find_text
            .posi_curr.list = -1
            .posi_curr.para = -1
            .posi_curr.posi = -1
        End With
        '문서 끝에서 찾기
        vals_ok = docx.BEG_FIND(LT_FIND_STUR, UtilHwpCtrl.SEARCH_DIRECTION.down)
        '
        Do While True
            '다음찾기
            vals_ok = docx.NEXT_FIND(LT_FIND_STUR, LT_RNGE_BEGP)
            If vals_ok = False Then Exit Do
            If LT_FIND_STUR.posi_curr.list = LT_RNGE_BEGP.list And LT_FIND_STUR.posi_curr.para = LT_RNGE_BEGP.para And LT_FIND_STUR.posi_curr.posi = LT_RNGE_BEGP.posi Then Exit Do
            'SET
            If LT_FIND_STUR.posi_curr.list < 0 Then LT_FIND_STUR.posi_curr = LT_RNGE_BEGP
            'LI
            If LT_RNGE_BEGP.list >= 1 Then Continue Do
            'Set
            '본문영역 정상 찾았다면 결과 반환
            LT_RV_INTG = True
            ' As in _POSI_ABS_BEG_BILL, the first list-0 hit wins. The Boolean, not save, signals
            ' success, because save gets a default position on failure.
            LT_RNGE_ENDP = LT_RNGE_BEGP
            Exit Do
        Loop
        '찾기 종료
        docx.END_FIND()
        save = LT_RNGE_ENDP
        Return LT_RV_INTG
    End Function

    '▣구조분석 : 제개정이유 마감위치 찾기
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="begp">위치자료[시작위치]</param>
    ''' <param name="innn">문단데이터[본문 문단]</param>
    ''' <param name="save">위치자료[위치검색결과]</param>
    ''' <returns>정상[1]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    Public Function _POSI_RSN_END_BILL(ByVal begp As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t, ByVal innn As ArrayList, ByRef save As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t) As Boolean
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Boolean = False
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Boolean = False
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim pntr As LawEditor.FrameWork.HwpControl.ocx_data_c
        Dim find_text As Boolean = False
        '-----
        Dim EJECT As Boolean = False
        Dim ESCAPE As Integer
        Dim POSI_1 As Boolean
        Dim POSI_2 As Integer
        Dim txt_char As Char
        Dim wCNT1 As Integer
        'DEBUG
        Dim work As String
        '+-------------------------------------------------------------------+
        '초기화-문서
        save = begp
        ' The same two-pass scan as _POSI_ABS_END_BILL. Skip leading spaces and tabs, walk any
        ' digits, and accept the line if the next character is a dot. save keeps begp when no line
        ' qualifies.
        find_text = False
        'Loop-Start
        For Each litm In innn
            find_text = False
            '시작위치 다음행부터 찾기
            If litm.posi_para > begp.para Then
                'For-Each Char
                ESCAPE = -1
                For wCNT1 = 0 To litm.data.Count - 1
                    pntr = litm.data.Item(wCNT1)
                    'NEXT
                    If pntr.data = ControlChars.Cr Then
                        Exit For
                    ElseIf pntr.data = " "c Then
                        Continue For 'Next
                    ElseIf pntr.data = vbTab Then
                        Continue For
                    End If
                    'End
                    ESCAPE = wCNT1
                    Exit For
                Next
                '-
                If ESCAPE >= 0 Then
                    'SET
                    EJECT = False
                    txt_char = " "c
                    '
                    For wCNT1 = ESCAPE To litm.data.Count - 1
                        pntr = litm.data.Item(wCNT1)
                        'CHAR-SET
                        txt_char = pntr.data
                        ESCAPE = wCNT1
                        If txt_char >= ChrW(48) And txt_char <= ChrW(57) Then
                        Else
                            Exit For
                        End If
                    Next
                    '
                    'END-POINT
                    If txt_char = "."c Then
                        find_text = True
                    Else
                        'SKIP
                    End If
                    '
                End If
                'Set
                If find_text = True Then
                    ' Example: reason heading at para 8 and "1." at para 9 give save.para 8, so
                    ' the section is that single paragraph.
                    save.para = litm.posi_para - 1
                    Exit For
                End If
            End If
        Next
        'Set
        LT_RV_INTG = find_text
        '
        Return LT_RV_INTG
    End Function


    '▣구조분석 : 제개정이유/주요내용 구역 찾기
    ''' -----************************************SUB************************************-----
    ''' <summary>
    ''' 구조분석-문서기준
    ''' </summary>
    ''' <param name="docx">hwp한글문서</param>
    ''' <param name="data">문단데이터[작업정보 문단데이터]</param>
    ''' <param name="svbg">위치자료[시작위치]</param>
    ''' <param name="sved">위치자료[종료위치]</param>
    ''' <returns>정상[1]/오류[-1]</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----************************************SUB************************************ -----
    '시작위치|종료위치 데이터 수신
    Public Function _POSI_RSN_RNGE_PUB(ByVal docx As LawEditor.FrameWork.HwpControl.UtilHwpCtrl, _
                                   ByVal data As ArrayList, _
                                   ByRef svbg As LawEditor.FrameWork.HwpControl.ocx_line_c, _
                                   ByRef sved As LawEditor.FrameWork.HwpControl.ocx_line_c) As Integer
        'In
        '+-------------------------------------------------------------------+
        'Out
        '+-------------------------------------------------------------------+
        Dim P_RV_INTG As Integer = 0
        'Local
        '+-------------------------------------------------------------------+
        Dim LT_RV_INTG As Integer = 0
        Dim work As String
        Dim find As Integer '1=제개정이유, 2=주요내용
        Dim indx As Integer
        Dim wCNT1 As Integer
        Dim wCNT2 As Integer
        Dim litm As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim lend As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim wbgn_posi As LawEditor.FrameWork.HwpControl.ocx_line_c
        Dim wend_posi As LawEditor.FrameWork.HwpControl.ocx_line_c
        '+-------------------------------------------------------------------+

        svbg = Nothing
        ' Both bounds are reset, so a bound that is not found reaches the caller as Nothing.
        sved = Nothing
        find = 0
        indx = -1
        '20180223 ▽+제개정이유 '제안이유' 글자 포함 판단 문제 보완
        For wCNT1 = 0 To data.Count - 1
            litm = data.Item(wCNT1)
            indx = wCNT1
            '
            If litm.GET_LINE_TEXT(work) >= 1 Then
                '제안(개정)이유
                If work.IndexOf("이유") < 0 And work.IndexOf("제안") < 0 And work.IndexOf("제정") < 0 And work.IndexOf("개정") < 0 And work.IndexOf("폐지") < 0 Then
                    ' Lines containing none of 이유, 제안, 제정, 개정 or 폐지 are skipped before the ending
                    ' tests.
                    Continue For
                End If
                '
                If work.EndsWith("이유") Or work.EndsWith("이유>") Then
                    ' Tested before the 및 주요내용 case: a line ending in 이유 or 이유> gives 1. "개정이유 및
                    ' 주요내용" ends in 주요내용, so it falls through to the next test.
                    find = 1
                    svbg = litm
                    Exit For
                End If
                '
                '주요내용
                If work.EndsWith("및 주요내용") Or work.EndsWith("및 주요내용>") Then
                    ' Gives 2 only when the line ends in "및 주요내용" with the space, or that text
                    ' followed by ">".
                    find = 2
                    svbg = litm
                    Exit For
                End If
            End If
        Next
        '
        '20180223 △+
        If find > 0 Then
            For wCNT2 = indx + 1 To data.Count - 1
                lend = data.Item(wCNT2)
                '공개제공
                If lend.GET_LINE_TEXT(work) >= 1 Then
                    '주요내용
                    If find = 1 And (work.EndsWith("주요내용") Or work.EndsWith("주요내용>")) Then
                        ' For a result of 1, the section ends at the first later line ending in
                        ' 주요내용 or 주요내용>, and that heading line itself becomes sved.
                        sved = lend
                        Exit For
                    End If
                    '공개제공
                    If work.IndexOf("<") = 0 And work.StartsWith("<") And work.EndsWith(" 제공>") Then
                        ' For a result of 2, and for 1 when no main-content line comes first, a
                        ' line shaped like "< ... 제공>" ends the section. With neither kind of
                        ' line, sved stays Nothing and the return value still reports the start.
                        sved = lend
                        Exit For
                    End If
                End If
            Next
        End If
        '
        P_RV_INTG = find
        '
        Return P_RV_INTG
    End Function

#End Region

End Class
