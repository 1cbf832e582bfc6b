' Turns 부칙 documents held as HWP data into LawAD entries on RevCoreData. toObject loads the
' current and the modified text into two separate LEHwpEdit controls and runs setAd on each, both
' times against one shared lawAdList. m_subw_type is set to OriginalJoMun before the first pass
' and to ModifiedJoMun before the second, because setAd reads it when adding items and when
' choosing which list to link at the end. setAd walks the paragraphs from top to bottom. Heading
' paragraphs set the current subtitle and standard date, and other paragraphs become LawPart items
' filed under those values.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' '부칙 편집 구조화 클래스
''' </summary>
''' <remarks></remarks>
Public Class ADDocumentParser : Inherits DocumentParser

    Private textCorrUtil As TextCorrectUtil

#Region "디폴트(생성자)"

    ''' <summary>
    ''' Copies the arguments onto the base fields. toObject overwrites m_subw_type before each pass,
    ''' so the workDetType given here only lasts until a parse starts.
    ''' </summary>
    Sub New(ByVal revCoreData As RevCoreData, ByVal workDetType As LawWorkDetType, ByVal viewType As LawViewType, ByVal showLoading As Boolean)
        MyBase.revCoreData = revCoreData
        MyBase.m_subw_type = workDetType
        MyBase.viewType = viewType
        MyBase.showLoading = showLoading
        Me.textCorrUtil = New TextCorrectUtil
    End Sub

#End Region


    ''' <summary>
    ''' 부칙 문서 (기존/수정) 문서를 RevCoreData로 저장함(TF원본에서 사용)
    ''' </summary>
    ''' <param name="originalHwpData"></param>
    ''' <param name="NewYN"></param>
    ''' <param name="setOnlyStructure"></param>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub toObject(ByRef originalHwpData As String, Optional ByVal NewYN As Boolean = False, Optional ByVal setOnlyStructure As Boolean = False)
        ' The same string is passed as both the current and the modified document, so both passes
        ' read identical text.
        toObject(originalHwpData, originalHwpData, NewYN, setOnlyStructure)
    End Sub

    ''' <summary>
    ''' 부칙 문서 (기존/수정) 문서를 RevCoreData로 저장함(조문 불러오기 창구에서 사용)
    ''' </summary>
    ''' <param name="originalHwpData"></param>
    ''' <param name="NewYN"></param>
    ''' <param name="setOnlyStructure"></param>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub toObject(ByRef originalHwpData As String, ByVal modifiedHwpData As String, Optional ByVal NewYN As Boolean = False, Optional ByVal setOnlyStructure As Boolean = False)

        ' Each pass gets its own control, so the two documents never share a cursor or content.
        Dim hwpCtrl As LEHwpEdit = New LEHwpEdit
        Dim hwpCtrlRev As LEHwpEdit = New LEHwpEdit

        Try

            hwpCtrl.UtilHwp.SetData(originalHwpData)

            ' One list collects the headings and items from both passes.
            Dim lawAdList As List(Of LawAD) = New List(Of LawAD)               '부칙기준일자

            ' This must be set before setAd runs, because setAd passes it to LawUtil.setAdLawPart
            ' and uses it to pick the list that setAdChildNode links.
            m_subw_type = LawWorkDetType.OriginalJoMun

            '원문
            setAd(hwpCtrl, lawAdList)

            '수정문
            hwpCtrlRev.UtilHwp.SetData(modifiedHwpData)
            m_subw_type = LawWorkDetType.ModifiedJoMun
            setAd(hwpCtrlRev, lawAdList)

            ' The list is published only after both passes finish; an exception from either pass
            ' skips this assignment.
            RevCoreData.m_ad_docs = lawAdList

        Finally
            ' Both controls are disposed even when parsing throws.
            hwpCtrl.Dispose()
            hwpCtrlRev.Dispose()
        End Try
    End Sub

#Region "toObject -- Common.TreeAttachedParse"

    ''' <summary>
    ''' Runs the same two passes on a single input used as both texts. The results reach the caller
    ''' through lawAdList and RevCoreData.m_ad_docs.
    ''' </summary>
    Public Overloads Function toObject(ByVal sHwpData As String, ByRef lawAdList As List(Of LawAD)) As List(Of LawPart)

        Dim hwpCtrl As LEHwpEdit = New LEHwpEdit
        Dim hwpCtrlRev As LEHwpEdit = New LEHwpEdit
        Dim sHwpDataRev As String = sHwpData

        Try

            hwpCtrl.UtilHwp.SetData(sHwpData)

            m_subw_type = LawWorkDetType.OriginalJoMun
            setAd(hwpCtrl, lawAdList)

            hwpCtrlRev.UtilHwp.SetData(sHwpDataRev)
            m_subw_type = LawWorkDetType.ModifiedJoMun
            setAd(hwpCtrlRev, lawAdList)

            RevCoreData.m_ad_docs = lawAdList
        Finally
            hwpCtrl.Dispose()
            hwpCtrlRev.Dispose()
        End Try

        Return Nothing

    End Function
#End Region

#Region "부칙 구조화 처리"

    ''' <summary>
    ''' 부칙 문서를 구조화한다.(개정부칙 저장)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setAd(ByVal hwpCtrl As LEHwpEdit, ByRef lawAdList As List(Of LawAD))

        ' If this is positive after NEW_CTXT_ITEM, it is recorded as an error on the item and then
        ' reset, so each paragraph starts from zero.
        Dim CHILD_LVL As Integer = 0

        '추가
        Dim lawObject As LawPart = New LawPart
        ' adSubtt and standardDate persist across paragraphs. Every item is filed under the values
        ' of the most recent heading.
        Dim adSubtt As String = ""
        Dim standardDate As String = ""

        Dim lastValidPosi As Integer  '맨마지막 위치
        Dim lastValidPara As Integer  '맨마지막 위치
        Dim lastValidList As Integer  '맨마지막 위치

        Dim validPosi As Integer
        Dim validPara As Integer
        Dim validList As Integer

        Dim nPositive As Integer = 0
        Dim nParaNo As Integer     '획금 파라메타 번호
        Dim nListNo As Integer     '헉득 리스트 번호
        Dim nText As String = ""        '추가)

        Dim prevText As String = ""
        Dim bSetLvlFlag As Boolean = False
        Dim sortIndex As Integer = 0
        Dim itemLevel As Integer = 0

        Try

            Dim oldData As String = hwpCtrl.UtilHwp.GetData(False)

            hwpCtrl.UtilHwp.SetData(oldData, False)

            '구조화 작성을 위한 마지막 위치정보를 추출 한다.
            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
            ' The bottom paragraph number serves as the progress-bar maximum and as the base of
            ' the runaway-loop guard.
            hwpCtrl.UtilHwp.GetPos(lastValidList, lastValidPara, lastValidPosi)

            '구조화 작성을 위한 첫번째 위치정보를 추출 한다.
            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)
            hwpCtrl.UtilHwp.GetPos(validList, validPara, validPosi)

            ' Starting at -1 lets the loop enter for the top paragraph.
            Dim nPreList As Long = -1

            If showLoading And LoadingHelper.bFirstShow = True Then

                LoadingHelper.ProgressBarInitSecond(0, lastValidPara, 1)
                LoadingHelper.LoadingMessage(, "개정문 문서를 분석하고 있습니다.")
            End If
            '문단번호를 구해야 한다.

            Dim bIsFirst As Boolean = False
            Dim loopCount As Integer = 0

            ' The loop ends once moving to the next paragraph no longer changes the paragraph
            ' number.
            While validPara <> nPreList


                If showLoading And LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep()
                End If

                Try

                    ' bIsFirst is set before the body and cleared at its end, so it is still set
                    ' here only after a Continue While. This block performs the cursor advance
                    ' that those early exits skipped.
                    If bIsFirst Then

                        bIsFirst = False

                        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
                        hwpCtrl.UtilHwp.GetPos(nListNo, nParaNo, nPositive)

                        nPreList = validPara

                        hwpCtrl.UtilHwp.GetPos(validList, validPara, validPosi)

                    End If

                    ' Guards against a cursor that never stops advancing. For example, with
                    ' lastValidPara 50, the loop runs with loopCount 0 through 150 (151
                    ' iterations) and exits when loopCount reaches 151.
                    If loopCount > lastValidPara + 100 Then
                        Exit While
                    End If

                    loopCount = loopCount + 1

                    bIsFirst = True


                    hwpCtrl.UtilHwp.GetTextPara(nText)

                    '빈문단 제거 공백제거후에 체크해야함 함수 비교
                    If nText.Trim() <> "" Then


                        ' After blank removal, a bare 부칙 heading clears the subtitle and date and
                        ' registers an empty heading with the True flag.
                        If UtilString.removeBlank(nText).Trim().Equals("부칙") Then
                            adSubtt = ""
                            standardDate = ""
                            LawUtil.setAdList(lawAdList, "", "", adSubtt, standardDate, True)
                            lawObject = Nothing

                        ElseIf UtilString.removeBlank(nText).Trim().StartsWith("부칙") Or UtilString.removeBlank(nText).Trim().StartsWith("附則") Then

                            If nText.Contains("<") Or nText.Contains("(") Then

                                Dim idxOpenParent = -1
                                Dim idxComma = -1
                                Dim idxCloseParent = -1

                                ' Angle brackets take precedence over parentheses. The open
                                ' bracket is the first one, while the comma and the close bracket
                                ' are the last ones in the text.
                                If nText.Contains("<") Then

                                    idxOpenParent = nText.IndexOf("<")
                                    idxComma = nText.LastIndexOf(",")
                                    idxCloseParent = nText.LastIndexOf(">")

                                ElseIf nText.Contains("(") Then

                                    idxOpenParent = nText.IndexOf("(")
                                    idxComma = nText.LastIndexOf(",")
                                    idxCloseParent = nText.LastIndexOf(")")

                                End If

                                ' A comma lying after the closing bracket is not part of the
                                ' bracketed block, so it is ignored.
                                If idxComma > idxCloseParent Then
                                    idxComma = -1
                                End If


                                Dim dtmDate As Date = Nothing

                                ' Trace for "부칙 <법률 제12345호, 2014.1.1>": adSubtt becomes "법률
                                ' 제12345호", and the date is searched only in "2014.1.1".
                                If idxComma >= 0 Then

                                    adSubtt = nText.Substring(idxOpenParent + 1, idxComma - idxOpenParent - 1).Trim()

                                    Dim spec = nText.Substring(idxComma + 1, idxCloseParent - idxComma - 1).Trim()

                                    If spec.Length > 0 Then

                                        Dim matchList = FrameWork.Com.UtilString.getMatches(spec, PatternDefined.DATE_YMD_PATTERN_LIST)

                                        Try

                                            If matchList.Count > 0 Then
                                                ' The first match is converted to Date. A failed
                                                ' conversion is logged, and dtmDate keeps its
                                                ' default.
                                                dtmDate = matchList.Item(0)
                                            End If

                                        Catch ex As Exception
                                            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                                        End Try

                                    End If

                                Else
                                    ' With no usable comma, the whole heading is searched for a
                                    ' date, and the subtitle is taken from the first 제…호 match.
                                    Dim matchList = FrameWork.Com.UtilString.getMatches(nText, PatternDefined.DATE_YMD_PATTERN_LIST)

                                    If matchList.Count > 0 Then
                                        Try
                                            dtmDate = matchList.Item(0)
                                        Catch ex As Exception
                                            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                                        End Try
                                    End If

                                    '제1호 비교
                                    Dim regja1 = New System.Text.RegularExpressions.Regex("제\d*호")
                                    If regja1.IsMatch(nText) Then
                                        Dim m = regja1.Match(nText)
                                        adSubtt = m.Value
                                    End If
                                End If

                                Dim nAttachDivision = ""
                                Dim nOtherDivision = ""

                                ' Splits off the text before " 제" as the division. Continuing the
                                ' trace, nAttachDivision becomes "법률" and adSubtt becomes
                                ' "제12345호".
                                If adSubtt.IndexOf(" 제") > 0 Then
                                    nAttachDivision = adSubtt.Substring(0, adSubtt.IndexOf(" 제")).Trim()
                                    adSubtt = adSubtt.Substring(adSubtt.IndexOf(" 제")).Trim()
                                End If

                                Try
                                    If adSubtt.Trim.StartsWith("제") AndAlso adSubtt.Trim.EndsWith("호") Then

                                        ' Normalizes the number, so "제012호" becomes "제12호". If the
                                        ' digits are empty or not numeric, CInt throws and the
                                        ' empty Catch leaves adSubtt unchanged.
                                        adSubtt = "제" & CInt(adSubtt.Replace("제", "").Replace("호", "")) & "호"

                                    End If
                                Catch
                                End Try

                                ' When no date was found, dtmDate is the default Date, which
                                ' formats as "00010101".
                                standardDate = dtmDate.ToString("yyyyMMdd")

                                ' Registers the heading's division, subtitle and date in the list.
                                ' The parent is cleared so the heading's items start fresh.
                                LawUtil.setAdList(lawAdList, nAttachDivision, nOtherDivision, adSubtt, standardDate)
                                lawObject = Nothing

                            End If

                        Else

                            '개체 생성
                            Dim article = IndexParser.NEW_CTXT_ITEM(nText, lawObject, LawMainDataWorkType.Work, CHILD_LVL)

                            If article Is Nothing Then
                                Continue While
                            End If
                            ' Unnumbered text right after a 부칙 heading is that 부칙's text, not the document's title
                            ' that NEW_CTXT_ITEM takes a line with no item before it for.
                            If lawObject Is Nothing Then article.m_cont_type = LawCommonCd.NoSymbolType.Contents

                            '인덱스 : 번호 있는 항목
                            If (article.m_indx_type = LawPartType.NULL) AndAlso nText.Trim.EndsWith("생략") AndAlso UtilString.hasMatches(nText, PatternDefined.PTTN_CTXT_INDX_CONJECTION) Then

                                Dim patternVal = UtilString.getFirstMatch(nText, PatternDefined.PTTN_CTXT_INDX_CONJECTION)
                                Dim preText = nText.Substring(0, nText.IndexOf(patternVal))

                                If preText.Trim.Length > 0 Then
                                    '개체 생성
                                    article = IndexParser.NEW_CTXT_ITEM(preText, lawObject, LawMainDataWorkType.Work, CHILD_LVL)

                                    If article Is Nothing Then
                                        Continue While
                                    End If

                                    article.m_ctxt_cont = nText.Trim

                                End If

                            End If

                            ' Stores where the paragraph sits in the HWP document. Children get
                            ' the same position, so a link to any of them lands on this paragraph.
                            article.m_pos_list = validList
                            article.m_pos_para = validPara
                            article.m_pos_posi = validPosi

                            ' sortIndex rises once per item that survives parsing, which keeps the
                            ' items in document order.
                            article.m_sort_indx = sortIndex

                            '조문 항 차수 호 차수 정보 조절
                            article.m_item_levl = itemLevel

                            '2016.11.10 추가: 링크로 갈 수 있도록 개정.
                            If article.m_child_list IsNot Nothing AndAlso article.m_child_list.Count > 0 Then
                                For Each item In article.m_child_list
                                    item.m_pos_list = validList
                                    item.m_pos_para = validPara
                                    item.m_pos_posi = validPosi
                                Next

                            End If

                            If CHILD_LVL > 0 Then
                                article.m_law_util.setError(CHILD_LVL)
                            End If

                            CHILD_LVL = 0

                            '항목이 아무것도 없을 때 : 코드를 무번호로 변환
                            If (standardDate.Equals("") And adSubtt.Equals("")) AndAlso article.m_indx_else IsNot Nothing AndAlso article.m_indx_else.Equals("") Then
                                article.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                                article.m_indx_else = nText
                            End If

                            ' Only no-symbol and index items are filed into the list. Items of any
                            ' other context type are dropped but still consume a sort index.
                            If (article.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode) Then
                                '무번호 항목
                                LawUtil.setAdLawPart(lawAdList, article, adSubtt, standardDate, MyBase.m_subw_type)
                                prevText = nText
                            ElseIf (article.m_ctxt_type = LawCommonCd.ContextType.IndexCode) Then
                                '번호항목

                                LawUtil.setAdLawPart(lawAdList, article, adSubtt, standardDate, MyBase.m_subw_type)

                                If (0 And article.m_indx_type = LawPartType.MO) Then
                                    '별도의 subItem 생성하여야 한다.
                                    Dim AD As LawAD = New LawAD
                                    sortIndex = sortIndex + 1

                                    lawObject = article

                                    Dim strValue As String = nText


                                    Dim subItem As LawPart = Nothing

                                    If Me.revCoreData IsNot Nothing AndAlso Me.revCoreData.workspaceDataList IsNot Nothing Then
                                        subItem = IndexParser.NEW_CTXT_ITEM(strValue, lawObject, RevCoreData.workspaceDataList.LawMainDataType)
                                    Else
                                        subItem = IndexParser.NEW_CTXT_ITEM(strValue, lawObject, LawMainDataWorkType.Work)
                                    End If

                                    If article Is Nothing Then
                                        Continue While
                                    End If

                                    '2016.11.10 추가: 링크로 갈 수 있도록 개정.
                                    subItem.m_pos_list = validList
                                    subItem.m_pos_para = validPara
                                    subItem.m_pos_posi = validPosi

                                    strValue = strValue.Replace(article.m_ctxt_cont, "")


                                    If Not (Trim(strValue) = "") Then
                                        Dim newHangNoStr = Left(Trim(strValue), 1)

                                        If LawUtil.convertEasyHangNo(newHangNoStr) <= -1 Then
                                            strValue = PatternDefined.INDEX_GIHO_LIST_HANG(0) & strValue
                                        End If
                                    Else
                                        strValue = PatternDefined.INDEX_GIHO_LIST_HANG(0) & strValue
                                    End If

                                    LawUtil.setAdLawPart(lawAdList, subItem, adSubtt, standardDate, MyBase.m_subw_type)

                                    lawObject = subItem
                                    prevText = strValue

                                Else
                                    ' For a LawPartType.MO item that has children, its last child
                                    ' becomes the parent for the next paragraph; otherwise the
                                    ' item itself does.
                                    If article.m_indx_type = LawPartType.MO AndAlso article.m_child_list IsNot Nothing AndAlso article.m_child_list.Count > 0 Then
                                        lawObject = article.m_child_list.Item(article.m_child_list.Count - 1)
                                    Else
                                        lawObject = article
                                    End If
                                    prevText = nText
                                End If

                            End If


                            sortIndex = sortIndex + 1


                        End If

                    End If

                    bIsFirst = False

                    hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
                    hwpCtrl.UtilHwp.GetPos(nListNo, nParaNo, nPositive)

                    nPreList = validPara

                    hwpCtrl.UtilHwp.GetPos(validList, validPara, validPosi)

                Catch ex As Exception
                    ' Any error inside a paragraph propagates and ends the whole pass.
                    Throw ex
                End Try

            End While

        Catch ex As System.Threading.ThreadInterruptedException
            ' ThreadAbortException is caught without rethrow, so after an abort setAdChildNode
            ' still runs on what was collected.
            Throw
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the list that matches the current pass is linked, NowLawPartList for current
        ' and RevLawPartList for modified. An interrupt is passed on and does not reach this
        ' call.
        setAdChildNode(lawAdList, m_subw_type)

    End Sub


    ''' <summary>
    ''' Links the children of each LawAD's list for the given pass. Any WorkType other than
    ''' OriginalJoMun or ModifiedJoMun links nothing.
    ''' </summary>
    Public Sub setAdChildNode(ByVal lawAdList As List(Of LawAD), ByVal WorkType As LawWorkDetType)

        For Each AD As LawAD In lawAdList

            If WorkType = LawWorkDetType.OriginalJoMun Then
                setChildNode(AD.NowLawPartList)
            ElseIf WorkType = LawWorkDetType.ModifiedJoMun Then
                setChildNode(AD.RevLawPartList)
            End If

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Returns the input unchanged, so no coloring or styling is applied to 부칙 data.
    ''' </summary>
    Public Overrides Function updateColoring(Optional ByVal sHwpData As String = "", Optional ByVal bStyling As Boolean = False, Optional ByVal initStyle As Boolean = True) As String

        Return sHwpData

    End Function

End Class
