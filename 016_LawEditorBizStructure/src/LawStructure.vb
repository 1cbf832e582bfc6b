Imports LawEditor.FrameWork.Com


''' <summary>
''' 법령 부분 상세 정보
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawPartDtl

    Public Property m_item_mno As Integer    ' 개정문 부분 lawitem 주 번호
    Public Property m_item_sno As Integer    ' 개정문 부분 lawitem 보조 번호
    Public Property m_indx_type As FrameWork.com.LawPartType
    Public Property m_indx_symb As String = ""   ' 목차 번호
    Public Property m_indx_symb_desc As String = "" ' 목차 번호 설명
    Public Property m_is_indx_symb_prn As Boolean   ' 인쇄 표시 여부
    Public Property m_unfl_symb_desc As String = "" ' 본문 번호 설명

    Public Property m_is_new_yn As Boolean = False  ' 신설 / 종전 [True -> 신설조문]

    Public Property m_indx_else As String = ""  ' 편, 장, 절, 관, 부칙 등
    Public Property m_pos_list As Integer
    Public Property m_pos_para As Integer

    Public Property m_cell_uppr_indx As String = ""     ' 표셀 상단 열 
    Public Property m_cell_uppr_lawi As LawPart         ' 표셀 상단 열
    Public Property m_indt_size As Integer             ' 표셀 들여쓰기

    Public Property symbolTypeDesc As String = ""
    Public Property m_map_key As String = ""            ' 약칭등록용
    Public Property m_ctxt_cont As String = ""
    Public Property m_cont_type As LawCommonCd.NoSymbolType             ' 번호 기호 구분
    Public Property hasObject As Boolean = False        ' 오브젝트 유지 
    Public Property m_revi_hist_desc As String = ""     '이력정보 - 미사용
    Public Property ImgSaveCd As LawCommonCd.SaveImageType
    Public Property ImgVol As Integer 'Binary 파일을 변환시켜주는 형식
    Public Property ImgDt As String 'binary data를 조문단위로 나눈 것 
    Public Property BinData As String '조문 단위로 분리한 바이너리 파일을 한번에 파일로 떨구어주기위해서 만듬 

    ' 수식개체 정보
    Public Property FormulaCont As String
    Public Property FormulaMap As LawFormulaForm

End Class


''' <summary>
''' 개정문 부분 텍스트 분리 데이타
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class TextSplitData
    ''' <summary>
    '''  개정문 부분 글자 라인 문자열 : 표 없는 경우 한라인 단위로 텍스트를 추출문자열(표는 보류)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_cont_data As String = ""
    ''' <summary>
    ''' 문자열 분리지점 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_bndry_posi As Integer = 0
    ''' <summary>
    ''' ★개정문 (인덱스에 따른 구분 - 개정문, 개정프로그램,조문, 부칙, 첨부서류 이다.)은 개별문단에 따라 부분을 구분하는 값임)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_hdtl_type As LawRevPartArea = LawRevPartArea.RevisionSentence

    ''' <summary>
    ''' No initializer, so this is Nothing until assigned, unlike the string fields that start as
    ''' "".
    ''' </summary>
    Public Property m_word_prop_list As List(Of WordProps)
End Class


''' <summary>
''' 사용자 인텐트 추출 결과
''' </summary>
''' <remarks></remarks>
Public Class UserIntentDefinedData
    ''' <summary>
    ''' 사용자 인텐트가 추출된 개정문 색인 리스트
    ''' </summary>
    ''' <remarks></remarks>
    Public joIndexList As New List(Of UserIntentDetailInfo)

    ''' <summary>
    ''' 문자열을 숫자로 변환 
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overridable Function parseInt(ByVal str As String) As Integer
        Dim retInt As Integer
        ' Any failure, including Nothing, empty text or overflow, returns 0, so bad input cannot
        ' be told apart from "0".
        Try
            retInt = Integer.Parse(str)
        Catch ex As Exception
            retInt = 0
        End Try

        Return retInt
    End Function


    ''' <summary>
    ''' 번호 문자열 reset
    ''' </summary>
    ''' <param name="indexType"></param>
    ''' <param name="no"></param>
    ''' <param name="sn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overridable Function dgetIndexDesc(indexType As LawPartType, no As Integer, sn As Integer) As String
        Dim retStr As String = ""

        If indexType = LawPartType.JO Then

            ' Article labels are always produced. For example, no 12 with sn 2 gives "제12조의2", and
            ' with sn 0 gives "제12조". The other types give "" when no is 0 or less.
            retStr = "제" & CStr(no) & "조"

            If sn > 0 Then

                retStr = retStr & "의" & CStr(sn)

            End If

        ElseIf indexType = LawPartType.HA Then

            '자리수에 따라 숫자 변환

            If no > 0 Then

                retStr = LawUtil.convertEasyHangNo(no)

            End If

        ElseIf indexType = LawPartType.HO Then

            If no > 0 Then
                retStr = no & ""
            End If

            If sn > 0 Then

                retStr = retStr & "의" & CStr(sn)

            End If
        ElseIf indexType = LawPartType.MO Then

            If no > 0 Then

                retStr = LawUtil.convertNoMock(no)

            End If

        ElseIf indexType = LawPartType.DOT_INDEX Then

            If no > 0 Then
                retStr = no & ")"
            End If
        ElseIf indexType = LawPartType.JMOK_DOT_INDEX Then

            If no > 0 Then

                retStr = LawUtil.convertNoMock(no) & ")"

            End If
        End If

        Return retStr

    End Function

    ''' <summary>
    ''' 개정문 부분 색인 데이타 추출
    ''' </summary>
    ''' <param name="userdata"></param>
    ''' <param name="no">번호 데이타</param>
    ''' <param name="sn"></param>
    ''' <param name="indexType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function getNodeInfo(ByVal userdata As UserIntentDetailInfo, no As Integer, sn As Integer, indexType As LawPartType) As UserIntentDetailInfo

        For idx As Integer = 0 To userdata.childList.Count - 1

            Dim temp As UserIntentDetailInfo = userdata.childList.Item(idx)
            ' The label is built from the parent's indexType, and the same no and sn are used at
            ' every depth. The Integers reach the string overload as text.
            Dim tempidx As String = getIndexDesc(userdata.indexType, no, sn)

            ' Dots and closing parentheses are stripped on both sides, so "2." matches "2". A
            ' paragraph child with an empty indexValue also matches when the label equals the
            ' first entry of INDEX_GIHO_LIST_HANG.
            If (Replace(Replace(temp.indexValue, ".", ""), ")", "") = Replace(Replace(tempidx, ".", ""), ")", "") = True Or
                    (temp.indexType = LawPartType.HA And tempidx = PatternDefined.INDEX_GIHO_LIST_HANG(0) And
                     temp.indexValue = "")) Then

                ' This is a substring test on the text forms of the two types, not an equality
                ' check, though equal types always pass. On a pass with an intent parent, only an
                ' intent child is returned, and any other child ends the search. With a non-intent
                ' parent the loop goes on to the next child.
                If InStr(CStr(indexType), CStr(temp.indexType)) > 0 Then '현재 지정된 인덱스 타입과 분석된 인덱스 타입이 같거나 크면
                    If userdata.isIntentNode = True Then
                        If temp.isIntentNode = True Then
                            Return temp
                        Else
                            Exit For
                        End If
                    End If
                Else
                    ' Below the target level the search enters the first matching child only. If
                    ' that branch returns Nothing, later siblings are not tried.
                    If temp.childList.Count > 0 Then
                        Return getNodeInfo(temp, no, sn, indexType)
                    Else
                        If temp.isIntentNode = True Then
                            Return temp
                        Else
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        ' Reached when no child matches, or when a match is not returned as an intent node.
        Return Nothing
    End Function

    ''' <summary>
    ''' 번호 문자열 reset
    ''' </summary>
    ''' <param name="indexType"></param>
    ''' <param name="no_str"></param>
    ''' <param name="sn_str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overridable Function getIndexDesc(indexType As LawPartType, no_str As String, sn_str As String) As String
        Dim retStr As String = ""

        Dim no As Integer = 0
        Dim sn As Integer = 0


        Dim reg As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("[\d]$")
        ' no_str and sn_str must not be Nothing, because Trim is called on them. The pattern only
        ' requires the last character to be a digit. Text that fails leaves the number at 0, and
        ' every branch but the article one then yields "".
        If reg.Match(no_str.Trim()).Success = True Then
            no = UtilString.toInt(no_str)
        End If
        If reg.Match(sn_str.Trim()).Success = True Then
            sn = UtilString.toInt(sn_str)
        End If

        If indexType = LawPartType.JO Then

            ' A failed parse still gives an article label, "제0조".
            retStr = "제" & CStr(no) & "조"

            If sn > 0 Then

                retStr = retStr & "의" & CStr(sn)

            End If

        ElseIf indexType = LawPartType.HA Then    '자리수에 따라 숫자 변환

            ' Only the no > 0 test uses the parsed value. The branches below build the label from
            ' the raw no_str and sn_str text.
            If no > 0 Then
                retStr = LawUtil.convertEasyHangGiho(CInt(no_str))
            End If

        ElseIf indexType = LawPartType.HO Then

            If no > 0 Then
                ' Copied as given, so a leading zero or trailing space in no_str stays in the
                ' label.
                retStr = no_str & ""
            End If

            If sn > 0 Then

                retStr = retStr & "의" & sn_str

            End If
        ElseIf indexType = LawPartType.MO Then

            If no > 0 Then

                retStr = LawUtil.convertNoMock(CInt(no_str))

            End If

        ElseIf indexType = LawPartType.DOT_INDEX Then

            If no > 0 Then
                retStr = no_str & ")"
            End If
        ElseIf indexType = LawPartType.JMOK_DOT_INDEX Then

            If no > 0 Then

                retStr = LawUtil.convertNoMock(CInt(no_str)) & ")"

            End If
        End If

        Return retStr

    End Function

End Class

''' <summary>
''' 사용자 인텐트 상세 정보
''' </summary>
''' <remarks></remarks>
Public Class UserIntentDetailInfo
    ''' <summary>
    ''' true일때 하위 리스트에 존재하는 것만 추출
    ''' </summary>
    ''' <remarks></remarks>
    Public isIntentNode As Boolean = False

    ''' <summary>
    ''' 인덱스 타입 [항,호...]
    ''' </summary>
    ''' <remarks></remarks>
    Public indexType As LawPartType

    ''' <summary>
    ''' 인텍스 번호 [2.,나....]
    ''' </summary>
    ''' <remarks></remarks>
    Public indexValue As String = ""

    ''' <summary>
    ''' 인덱스 순서
    ''' </summary>
    ''' <remarks></remarks>
    Public seq As Integer = 0

    ''' <summary>
    ''' true일때 추출단어 [타겟단어]
    ''' </summary>
    ''' <remarks></remarks>
    Public def_word As New List(Of String)
    ''' <summary>
    ''' true일때 지우지않고 전까지의 문자열 추출
    ''' </summary>
    ''' <remarks>COM_LIST_UNIT내에서 아무 포맷도 없을경우 &lt; &gt;사이의 데이타를 추출하기위해 만듬</remarks>
    Public before_word As New List(Of String)

    ''' <summary>
    ''' 하위 노드 리스트
    ''' </summary>
    ''' <remarks></remarks>
    Public childList As New List(Of UserIntentDetailInfo)

End Class
