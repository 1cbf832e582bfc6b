' Turns the character data of document paragraphs (ocx_line_c) into lists of D2BlckData text
' blocks, and picks the analysis process to run for a law-editing request. D2SectData fills one
' ArrayList in one of two ways: the two list-based MAKE_DATA overloads add one
' whitespace-normalised block per paragraph through _MAKE_PARA_BLCK, and the single-line MAKE_DATA
' adds one block per blank-separated word through _BLCK_ENDI, _GET_BLCK_TEXT and _MAKE_CHRS_BLCK.
' Callers then read the blocks back by index or by the source or destination range of a D2Span.
' D2StrData wraps one D2SectData and sets its anchor position from the line before splitting the
' line into words. ProcessFactory builds an AnalyzerData from the request and returns the
' ProcessBase subclass chosen by analyzer type, work type or main data type, throwing for types it
' does not handle.
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Resource

''' <summary>
''' 조문, 항, 호 단위 블럭의 문단 데이터 클래스
''' </summary>
Public Class D2SectData
    Implements LawEditor.Biz.Structure.ID2List

    ''' <summary>
    ''' Blocks in the order they were built; every element is a D2BlckData, and the index-based
    ''' readers cast to that type. Nothing here removes entries, so each MAKE_DATA call appends to
    ''' what earlier calls stored.
    ''' </summary>
    Private m_blck_data As System.Collections.ArrayList

    ''' <summary>
    ''' 기준 문단 위치
    ''' </summary>
    Private m_anc_posi As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t

    ''' <summary>
    ''' 기준 문단위치
    ''' </summary>
    Public Property anc_posi() As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t
        Get
            Return m_anc_posi
        End Get
        Set(ByVal Value As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t)
            ' Copies the list, para and posi fields one at a time into the stored anchor instead
            ' of assigning the whole value.
            m_anc_posi.list = Value.list
            m_anc_posi.para = Value.para
            m_anc_posi.posi = Value.posi
        End Set
    End Property

    ''' <summary>
    ''' 생성자
    ''' </summary>
    Sub New()
        m_blck_data = New ArrayList()
    End Sub

    ''' <summary>
    ''' 항목의 크기
    ''' </summary>
    Public Function SIZE() As Integer Implements LawEditor.Biz.Structure.ID2List.SIZE
        SIZE = 0
        SIZE = m_blck_data.Count
    End Function

    ''' <summary>
    ''' 항목을 가져옴
    ''' </summary>
    ''' <param name="indx">주어진 인덱스</param>
    Public Function GET_BY_INDX(ByVal indx As Integer) As System.IComparable Implements LawEditor.Biz.Structure.ID2List.GET_BY_INDX
        GET_BY_INDX = Nothing
        ' There is no range check here, so an index outside 0..SIZE()-1 makes ArrayList.Item throw
        ' ArgumentOutOfRangeException. GET_D2_BLCK returns Nothing in that case instead.
        GET_BY_INDX = CType(m_blck_data.Item(indx), D2BlckData)
    End Function

    ''' <summary>
    ''' 로그파일로 데이터 덤프
    ''' </summary>
    Public Sub DEBUG_PARA_DATA(Optional ByVal frcd As Boolean = False)
        ' frcd forces the dump; otherwise it is written only when LawComGlobal.DEV_MODE_TYPE is
        ' above zero.
        If frcd Then
            _DEBUG_PARA_DATA(m_blck_data)
        Else
            If (LawComGlobal.DEV_MODE_TYPE > 0) Then
                _DEBUG_PARA_DATA(m_blck_data)
            End If
        End If
    End Sub

    ''' <summary>
    ''' D2BlckData 객체 리턴
    ''' </summary>
    ''' <param name="indx">주어진 인덱스</param>
    Public Function GET_D2_BLCK(ByVal indx As Integer) As D2BlckData
        GET_D2_BLCK = Nothing

        ' The While with an immediate Exit While acts as a bounds-checked If, so an index below
        ' zero or at or past the count leaves the result Nothing.
        While indx >= 0 And indx < m_blck_data.Count
            GET_D2_BLCK = CType(m_blck_data.Item(indx), D2BlckData)
            Exit While
        End While
    End Function

    ''' <summary>
    ''' D2BlckData 객체 리턴
    ''' </summary>
    ''' <param name="innn">주어진 인덱스 객체</param>
    ''' <param name="save_from">백터 첫번째 인덱스 블럭</param>
    ''' <param name="save_to">백터 마지막 인덱스 블럭</param>
    Public Function GET_D2_BLCK_DST(ByVal innn As LawEditor.Biz.Structure.D2Span, ByRef save_from As D2BlckData, ByRef save_to As D2BlckData) As Boolean
        Dim beg_indx As Integer = 0
        Dim end_indx As Integer = 0

        GET_D2_BLCK_DST = False
        ' The span covers data_size blocks starting at dst_indx. For dst_indx 3 and data_size 2
        ' the ends are blocks 3 and 4, and a data_size of 0 puts the end one before the start.
        beg_indx = innn.dst_indx
        end_indx = beg_indx + innn.data_size - 1
        ' Both outputs are cleared first, so on a False result either or both are Nothing rather
        ' than holding what the caller passed in.
        save_from = Nothing
        save_to = Nothing

        While beg_indx >= 0 And beg_indx < m_blck_data.Count
            save_from = CType(m_blck_data.Item(beg_indx), D2BlckData)
            Exit While
        End While
        While end_indx >= 0 And end_indx < m_blck_data.Count
            save_to = CType(m_blck_data.Item(end_indx), D2BlckData)
            Exit While
        End While

        ' True only when both end indices fell inside the list; the blocks between them are not
        ' checked.
        If save_from IsNot Nothing AndAlso save_to IsNot Nothing Then
            GET_D2_BLCK_DST = True
        End If
    End Function

    ''' <summary>
    ''' D2BlckData 객체 리턴
    ''' </summary>
    ''' <param name="innn">주어진 인덱스 객체</param>
    ''' <param name="save_from">백터 첫번째 인덱스 블럭</param>
    ''' <param name="save_to">백터 마지막 인덱스 블럭</param>
    Public Function GET_D2_BLCK_SRC(ByVal innn As LawEditor.Biz.Structure.D2Span, ByRef save_from As D2BlckData, ByRef save_to As D2BlckData) As Boolean
        Dim beg_indx As Integer = 0
        Dim end_indx As Integer = 0

        GET_D2_BLCK_SRC = False
        ' Same lookup as GET_D2_BLCK_DST but anchored on src_indx, so the two methods read the
        ' source and destination sides of one D2Span from the same block list.
        beg_indx = innn.src_indx
        end_indx = beg_indx + innn.data_size - 1
        save_from = Nothing
        save_to = Nothing

        While beg_indx >= 0 And beg_indx < m_blck_data.Count
            save_from = CType(m_blck_data.Item(beg_indx), D2BlckData)
            Exit While
        End While
        While end_indx >= 0 And end_indx < m_blck_data.Count
            save_to = CType(m_blck_data.Item(end_indx), D2BlckData)
            Exit While
        End While

        If save_from IsNot Nothing AndAlso save_to IsNot Nothing Then
            GET_D2_BLCK_SRC = True
        End If
    End Function

    ''' <summary>
    ''' 데이터 입력
    ''' </summary>
    ''' <param name="innn">주어진 리스트</param>
    ''' <param name="begp">주어진 시작 문단</param>
    ''' <param name="endp">주어진 마지막 문단</param>
    Public Overloads Function MAKE_DATA(ByVal innn As ArrayList, ByVal begp As ocx_line_c, ByVal endp As ocx_line_c) As Integer
        Dim is_inpl As Boolean = False
        Dim work_count As Integer = 0

        MAKE_DATA = -1
        work_count = 0

        ' With no start line, every line from the first is taken; otherwise taking begins only
        ' after begp is met.
        If begp Is Nothing Then
            is_inpl = True
        Else
            is_inpl = False
        End If

        For Each c1_line As ocx_line_c In innn
            ' begp only switches taking on and never becomes a block, and endp stops the loop
            ' before it is processed, so the range excludes both ends. If endp comes before begp,
            ' nothing is taken.
            If begp IsNot Nothing And c1_line Is begp Then
                is_inpl = True
            ElseIf endp IsNot Nothing And c1_line Is endp Then
                Exit For
            ElseIf is_inpl Then
                ' Only lines that give a non-empty block are counted, so the result can be smaller
                ' than the number of lines in the range.
                If _MAKE_PARA_BLCK(c1_line) > 0 Then
                    work_count = work_count + 1
                End If
            End If
        Next

        MAKE_DATA = work_count
    End Function

    ''' <summary>
    ''' 데이터 입력
    ''' </summary>
    ''' <param name="innn">주어진 리스트</param>
    ''' <param name="begp">주어진 시작 문단</param>
    ''' <param name="endp">주어진 마지막 문단</param>
    Public Overloads Function MAKE_DATA(ByVal innn As ArrayList, ByVal begp As Integer, ByVal endp As Integer) As Integer
        Dim work_count As Integer = 0

        MAKE_DATA = -1
        work_count = 0

        For Each c1_line As ocx_line_c In innn
            ' Lines are compared by paragraph number. For begp 2 and endp 5, lines with posi_para
            ' 3, 4 and 5 become blocks and the first line above 5 ends the loop, so later lines
            ' are not examined even if their posi_para is lower. An endp of -1 means no upper
            ' limit.
            If c1_line.posi_para > begp Then
                If endp <> -1 And c1_line.posi_para > endp Then
                    Exit For
                ElseIf _MAKE_PARA_BLCK(c1_line) > 0 Then
                    work_count = work_count + 1
                End If
            End If
        Next

        MAKE_DATA = work_count
    End Function

    ''' <summary>
    ''' 데이터 입력
    ''' </summary>
    ''' <param name="line">주어진 문단</param>
    Public Overloads Function MAKE_DATA(ByVal line As ocx_line_c) As Integer
        MAKE_DATA = -1
        ' Splits one line into word blocks rather than one paragraph block; the value is the total
        ' block count held after the split.
        MAKE_DATA = _MAKE_CHRS_BLCK(line)
    End Function

    ''' <summary>
    ''' 블럭의 마지막 인덱스를 리턴함
    ''' </summary>
    ''' <param name="innn">주어진 문단리스트</param>
    ''' <param name="begi">주어진 시작인덱스</param>
    Private Function _BLCK_ENDI(ByVal innn As LawEditor.FrameWork.HwpControl.ocx_line_c, ByVal begi As Integer) As Integer
        Dim result As Integer = 0
        Dim last_word_endi As Integer = 0
        Dim end_indx As Integer = 0

        result = -1
        last_word_endi = -1
        end_indx = -1

        '블럭 처음 부터 단어의 끝을 찾아간다.
        last_word_endi = -1
        ' Scanning starts from the index SKIP_HEAD_BLNK returns for begi; a negative value there
        ' skips the loop and the result stays -1.
        end_indx = innn.SKIP_HEAD_BLNK(begi)

        While end_indx >= 0
            Dim one_word As String = ""

            ' The start index is taken as the word end before scanning, so if the character there
            ' is a blank the result is that same index.
            last_word_endi = end_indx

            For w_indx As Integer = end_indx To innn.data.Count - 1
                Dim data_one As ocx_data_c = Nothing

                data_one = innn.data.Item(w_indx)

                ' A space or tab ends the word, and Exit While leaves both the For and the outer
                ' While, so the index just before the blank is returned. For data "ab c" scanned
                ' from 0 the result is 1; with no blank after the word, the last index of the line
                ' is returned.
                If data_one.data = ChrW(32) Or data_one.data = vbTab Then
                    Exit While
                ElseIf data_one.data = " " Then
                    Exit While
                Else
                    last_word_endi = w_indx
                End If
            Next

            Exit While
        End While

        If last_word_endi >= 0 Then
            result = last_word_endi
        End If

        _BLCK_ENDI = result
    End Function

    ''' <summary>
    ''' 주어진 블럭 데이터를 로깅함
    ''' </summary>
    ''' <param name="innn">주어진 블럭 리스트</param>
    Private Sub _DEBUG_PARA_DATA(ByVal innn As ArrayList)
        Dim onepd As D2BlckData = Nothing

        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_DEBUG_PARA_DATA() 시작")

        For Each onepd In innn
            LawEditor.FrameWork.Com.UtilLog.DateLog("문단내용[{0}]", onepd.data)
        Next

        LawEditor.FrameWork.Com.UtilLog.DateLog("_DEBUG_PARA_DATA() 완료")
    End Sub

    ''' <summary>
    ''' 주어진 블럭의 텍스트 리턴
    ''' </summary>
    ''' <param name="innn">주어진 문단</param>
    ''' <param name="begi">주어진 블럭 시작 데이터 인덱스</param>
    ''' <param name="endi">주어진 블럭 마지막 데이터 인덱스</param>
    ''' <param name="save">블럭 텍스트</param>
    Private Function _GET_BLCK_TEXT(ByVal innn As ocx_line_c, ByVal begi As Integer, ByVal endi As Integer, ByRef save As String) As Integer
        Dim chr_str As String = ""

        ' Inclusive on both ends; when endi is below begi the loop does not run, so save becomes
        ' empty and the function returns 0.
        For w_indx As Integer = begi To endi
            Dim data_one As ocx_data_c = CType(innn.data(w_indx), ocx_data_c)

            chr_str = chr_str + data_one.data.ToString
        Next

        save = chr_str
        _GET_BLCK_TEXT = save.Length
    End Function

    ''' <summary>
    ''' 문단 블럭을 만듬
    ''' </summary>
    ''' <param name="innn">주어진 문단</param>
    Private Function _MAKE_PARA_BLCK(ByVal innn As ocx_line_c) As Integer
        Dim result As Integer = 0
        Dim rnge As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_rnge_t

        result = -1
        result = -1

        '문단 범위 설정
        rnge.list = innn.posi.list
        rnge.para = innn.posi.para
        rnge.begp = 0
        rnge.endp = innn.posi_last

        Dim para_str As String = ""
        Dim word_endi As Integer = -1

        '앞쪽 빈 문자 제거
        For w_indx As Integer = 0 To innn.data.Count - 1
            Dim data_one As ocx_data_c = CType(innn.data(w_indx), ocx_data_c)

            If data_one.data = ChrW(13) Then
                Exit For
            ElseIf data_one.data = ChrW(32) Then
                Continue For
            ElseIf data_one.data = vbTab Then
                Continue For
            End If

            '문단 범위 설정
            rnge.begp = data_one.posi.posi
            word_endi = w_indx
            Exit For
        Next

        '실제값 취득
        While word_endi >= 0
            Dim change_ok As Boolean = False

            ' From that first character to the end of the data, each run of spaces and tabs
            ' becomes a single space, tracked by change_ok. Every other character, a carriage
            ' return included, is appended as it is.
            For indx As Integer = word_endi To innn.data.Count - 1
                Dim data_one As ocx_data_c = CType(innn.data(indx), ocx_data_c)

                If data_one.data = ChrW(32) Or data_one.data = vbTab Then
                    If change_ok = False Then
                        '변경
                        para_str = para_str + " "
                        change_ok = True
                    End If
                Else
                    para_str = para_str + data_one.data.ToString
                    change_ok = False
                End If

            Next

            ' Trim drops a trailing space and also a carriage return at the end. For example, "
            ' 제1조\t\t(목적)" becomes "제1조 (목적)".
            para_str = para_str.Trim
            Exit While
        End While

        ' The block keeps a reference to the source line in orgd and the line position in posi;
        ' unlike word blocks, no range is set.
        If para_str.Length > 0 Then
            Dim d2_blck As New D2BlckData(para_str)

            d2_blck.orgd = innn
            d2_blck.posi = innn.posi

            m_blck_data.Add(d2_blck)
        End If

        ' Returns the trimmed length, which is 0 for a blank line; the MAKE_DATA loops test this
        ' value to count added blocks.
        result = para_str.Length
        _MAKE_PARA_BLCK = result
    End Function

    ''' <summary>
    ''' 문자 단위 블럭을 만듬
    ''' </summary>
    ''' <param name="innn">주어진 문단</param>
    Private Function _MAKE_CHRS_BLCK(ByVal innn As ocx_line_c) As Integer
        Dim result As Integer = 0
        Dim last_indx As Integer = 0

        result = -1
        result = -1

        '블럭 처음 부터 단어의 끝을 찾아간다.
        result = innn.SKIP_HEAD_BLNK(0)

        While result >= 0
            last_indx = _BLCK_ENDI(innn, result)

            If last_indx < 0 Then
                Exit While
            Else
                Dim one_word As String = ""

                _GET_BLCK_TEXT(innn, result, last_indx, one_word)

                If one_word.Length > 0 Then
                    Dim one_data As LawEditor.FrameWork.HwpControl.ocx_data_c = CType(innn.data(result), ocx_data_c)
                    Dim last_data As LawEditor.FrameWork.HwpControl.ocx_data_c = CType(innn.data(last_indx), ocx_data_c)
                    Dim d2_rnge As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_rnge_t = Nothing
                    Dim d2_blck As D2BlckData = Nothing

                    ' The range pairs the line's list and paragraph with the in-paragraph
                    ' positions of the word's first and last characters. For a word at data
                    ' indices 2..3, begp and endp are the posi values of those two characters, not
                    ' the indices themselves.
                    d2_rnge.list = innn.posi.list
                    d2_rnge.para = innn.posi.para
                    d2_rnge.begp = one_data.posi.posi
                    d2_rnge.endp = last_data.posi.posi

                    d2_blck = New D2BlckData(one_word)
                    d2_blck.rnge = d2_rnge
                    m_blck_data.Add(d2_blck)
                End If
            End If

            ' The next search starts just past the word's last character.
            result = innn.SKIP_HEAD_BLNK(last_indx + 1)
        End While

        ' This is the count of the whole list, blocks from earlier calls included, not the number
        ' added by this call.
        result = m_blck_data.Count
        _MAKE_CHRS_BLCK = result
    End Function
End Class

''' <summary>
''' 문자열 블럭 데이터
''' </summary>
Public Class D2StrData

    Private m_text_data As LawEditor.Util.Analyzer.D2SectData

    ''' <summary>
    ''' 생성자
    ''' </summary>
    Sub New()
        m_text_data = New D2SectData()
    End Sub

    ''' <summary>
    ''' 문장 블럭 데이터
    ''' </summary>
    Public Property data() As LawEditor.Util.Analyzer.D2SectData
        Get
            Return m_text_data
        End Get
        Set(ByVal Value As LawEditor.Util.Analyzer.D2SectData)
            m_text_data = Value
        End Set
    End Property

    ''' <summary>
    ''' 입력 받은 INNN 라인의 데이터셋
    ''' </summary>
    ''' <param name="innn">라인 아티클</param>
    Public Function MAKE_DATA(ByVal innn As ocx_line_c) As Integer
        MAKE_DATA = -1
        MAKE_DATA = -1

        Try
            ' The anchor is set to the line's position before splitting, so the section records
            ' which paragraph its word blocks came from.
            data.anc_posi = innn.posi
            ' Returns the block count of the wrapped section after the split; exceptions from
            ' either step reach the caller.
            MAKE_DATA = data.MAKE_DATA(innn)
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
End Class

Public MustInherit Class ProcessFactory
    Public Shared Function AnalyzerUtilCreate(ByVal LawAnalyzerType As LawEditor.FrameWork.Com.LawAnalyzerType, _
            ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList, _
            ByVal LawViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData, _
            ByVal ViewType As LawEditor.FrameWork.Com.LawViewType, _
            ByVal WorkDetType As LawEditor.FrameWork.Com.LawWorkDetType) As ProcessBase
        Dim createdProcess As ProcessBase = Nothing
        Dim analyzerInfo As AnalyzerData = Nothing

        ' AnalyzerData gathers the request arguments and is handed to whichever process is
        ' created.
        analyzerInfo = New Analyzer.AnalyzerData _
            (LawAnalyzerType, workspaceDataList, LawViewMainLawData, ViewType, WorkDetType)

        'ProcessSearchはオプション欄で検索してバイパスへ実行をするので
        'ProcessBase入力されようとするLawViewUserIntentのcurrentItem値が決まらない
        If analyzerInfo.revCoreData.m_is_othr_tab Then
            analyzerInfo.ViewMainLawData.LawViewUserIntent = workspaceDataList.LawViewMainLawDataList.LawViewUserIntent
        End If

        Select Case LawAnalyzerType
            Case LawEditor.FrameWork.Com.LawAnalyzerType.FILE_NEW
                createdProcess = New LawEditor.Util.Analyzer.FileNew(analyzerInfo)
            Case LawEditor.FrameWork.Com.LawAnalyzerType.DEVIDE_PLAND
                createdProcess = New LawEditor.Util.Analyzer.DevidePlanDoc(analyzerInfo)
            Case LawEditor.FrameWork.Com.LawAnalyzerType.FORWARD_REVI
                Select Case WorkDetType
                    ' A forward revision is handled by BackwardRevision when the work is a HOGI or
                    ' HANGI revocation; every other work type gets ForwardRevision.
                    Case LawEditor.FrameWork.Com.LawWorkDetType.HOGI_REVOCATION _
                        , LawEditor.FrameWork.Com.LawWorkDetType.HANGI_REVOCATION
                        createdProcess = New LawEditor.Util.Analyzer.BackwardRevision(analyzerInfo)
                    Case Else
                        createdProcess = New LawEditor.Util.Analyzer.ForwardRevision(analyzerInfo)
                End Select
            Case LawEditor.FrameWork.Com.LawAnalyzerType.ALL_REVI
                createdProcess = New LawEditor.Util.Analyzer.AllRevision(analyzerInfo)
            Case LawEditor.FrameWork.Com.LawAnalyzerType.BATCH_REVI
                createdProcess = New LawEditor.Util.Analyzer.BatchRevision(analyzerInfo)
            Case LawEditor.FrameWork.Com.LawAnalyzerType.DOCU_COMP
                createdProcess = New LawEditor.Util.Analyzer.DocumentsComapre(analyzerInfo)
            ' PRECEDENT and DICTIONARY share CompareDoc.
            Case LawEditor.FrameWork.Com.LawAnalyzerType.PRECEDENT, LawEditor.FrameWork.Com.LawAnalyzerType.DICTIONARY
                createdProcess = New LawEditor.Util.Analyzer.CompareDoc(analyzerInfo)
            Case Else
                ' Any other analyzer type throws, OTHER_REVI included; the two-argument overload
                ' below is the one that builds OTHER_REVI.
                Throw New Exception("법령안 개정분석 :지원하지 않는 형식입니다. ")
        End Select

        AnalyzerUtilCreate = createdProcess
    End Function

    Public Shared Function AnalyzerUtilCreate(ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList, _
            ByVal LawTabeobLSID As String) As ProcessBase
        Dim createdProcess As ProcessBase = Nothing
        ' Looks up the law data for the given LSID in the workspace list. The analyzer data is
        ' then built with OTHER_REVI, LawViewType.NONE and LawWorkDetType.NOT_SET, and the LSID is
        ' also passed on to OtherLawRevision.
        Dim lawViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData = _
            workspaceDataList.GetLawViewMainDataTabeobItem(LawTabeobLSID)
        Dim analyzerInfo As AnalyzerData = _
            New Analyzer.AnalyzerData(LawEditor.FrameWork.Com.LawAnalyzerType.OTHER_REVI, workspaceDataList, lawViewMainLawData, _
                LawEditor.FrameWork.Com.LawViewType.NONE, LawEditor.FrameWork.Com.LawWorkDetType.NOT_SET)

        createdProcess = New LawEditor.Util.Analyzer.OtherLawRevision(analyzerInfo, LawTabeobLSID)
        AnalyzerUtilCreate = createdProcess
    End Function

    Public Shared Function AnalyzerPGUtilCreate(ByVal lawAnalyzerType As FrameWork.Com.LawAnalyzerType, _
                                                 ByVal workspaceDataList As Biz.Structure.View.LawViewMainList, _
                                                 ByVal lawViewMainLawData As Biz.Structure.View.LawViewMainLawData, _
                                                 ByVal ViewType As FrameWork.Com.LawViewType, _
                                                 ByVal WorkDetType As FrameWork.Com.LawWorkDetType) As ProcessBase

        ' Unlike AnalyzerUtilCreate, this path does not copy LawViewUserIntent for the other-tab
        ' case, and it handles only three analyzer types.
        Dim analyzerInfo As New AnalyzerData(lawAnalyzerType, workspaceDataList, lawViewMainLawData, ViewType, WorkDetType)

        Select Case lawAnalyzerType

            Case LawEditor.FrameWork.Com.LawAnalyzerType.FILE_NEW
                Return New FileNew(analyzerInfo)

            Case LawEditor.FrameWork.Com.LawAnalyzerType.DEVIDE_PLAND
                Return New DevidePlanDoc(analyzerInfo)

            Case LawEditor.FrameWork.Com.LawAnalyzerType.FORWARD_REVI
                ' FORWARD_REVI goes to PGRevision only when the workspace holds promulgation data;
                ' otherwise BackwardRevision is used, whatever the work type.
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.PromulgationData Then
                    Return New PGRevision(analyzerInfo)
                Else
                    Return New BackwardRevision(analyzerInfo)
                End If

            Case Else
                Throw New Exception("공포법령 개정분석 : 지원하지 않는 형식입니다.")
        End Select

    End Function

End Class
