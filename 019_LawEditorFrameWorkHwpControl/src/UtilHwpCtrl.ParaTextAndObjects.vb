' Wraps the embedded HWP control (AxHwpCtrl1) to find text and insert hyperlinks, apply page and
' paragraph setup, read paragraph, cell, table and block text, list the anchor positions of
' tables, drawing objects and equations, and insert or extract pictures. Most readers record the
' caret with GetPos, move it, read, and put it back with SetPos, so callers see the caret
' unchanged. Text reads pair InitScan, GetTextBySet and ReleaseScan, copying the "Text" item out
' of the "GetText" set. The object listers walk the control chain from HeadCtrl through Next and
' filter on ctrlid. Each loop that walks the document stops after about 10000 passes.
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Com
Partial Public NotInheritable Class UtilHwpCtrl

    ''' <summary>
    ''' 문서에 하이퍼 링크를 설정하기
    ''' </summary>
    ''' <param name="strTarget">하이퍼링크를 설정할 문자열</param>
    ''' <param name="urlTarget">하이퍼링크에 설정될 문자열</param>
    ''' <remarks></remarks>
    Public Sub setHyperLink(ByVal strTarget As String _
                            , ByVal urlTarget As String _
                            , Optional ByVal LinkGb As Integer = 1 _
                            , Optional ByVal bMoveToBegin As Boolean = True _
                            , Optional ByVal bExitIsNotExist As Boolean = False)

        ' With bMoveToBegin True (the default), MoveToBegin runs first, so the search below starts
        ' wherever that call leaves the caret. The method then searches downward for strTarget,
        ' checks that the match is in the starting paragraph, skips text already covered by a
        ' hyperlink, and inserts the link at the match.
        If bMoveToBegin Then MoveToBegin()

        Dim hwpAct As HWPCONTROLLib.HwpAction
        Dim hwpPset As HWPCONTROLLib.HwpParameterSet

        Dim pos_list As Integer, pos_para As Integer, pos_posi As Integer
        ' The starting list, paragraph and offset are kept so the result of the search can be
        ' checked against the starting paragraph, and so the caret can be put back for a second
        ' search.
        GetPos(pos_list, pos_para, pos_posi)

        Dim bFindText As Boolean

        bFindText = Me.findText(strTarget, _
                                UtilHwpCtrl.SEARCH_DIRECTION.down, _
                                UtilHwpCtrl.SEARCH_SCOPE.Top, "")


        ' With no match, or a match in another paragraph, the caret goes back to offset 0 of the
        ' starting paragraph and searches again, which also finds text that lies before the first
        ' caret offset. For example, with the caret at offset 40 of paragraph 3 and the target at
        ' offset 5 of paragraph 3, the first search lands further down and the retry starts from
        ' paragraph 3, offset 0. Because Or does not short-circuit, GetPara is called even when
        ' nothing was found.
        If Not bFindText Or Not (pos_para = GetPara()) Then
            '찾은 곳의 para 값이 다르면 초기화해서 진행
            SetPos(pos_list, pos_para, 0)

            bFindText = Me.findText(strTarget, _
                                SEARCH_DIRECTION.down, _
                                SEARCH_SCOPE.Top, "")


        ElseIf Not (strTarget = Me.GetText(True)) Then
            '찾고자 하는 값과 찾은 곳의 문자열이 같지 않으면
            SetPos(pos_list, pos_para, pos_posi)

            ' This branch runs when the match is in the same paragraph but GetText(True) differs
            ' from strTarget. The caret goes back to the exact starting position and searches once
            ' more. If the compared text still differs, the method returns without inserting
            ' anything.
            bFindText = Me.findText(strTarget, _
                                SEARCH_DIRECTION.down, _
                                SEARCH_SCOPE.Top, "")
            If Not (strTarget = Me.GetText(True)) Then
                '찾은 곳의 문자열이 찾고자 하는 문자열과 다르면 처리하지 않는다.
                Exit Sub
            End If
        End If


        ' The position is read again after the search, so pos_posi now refers to where the caret
        ' ended up. The overlap test below uses that value.
        Me.GetPos(pos_list, pos_para, pos_posi)

        ' bExitIsNotExist is checked only here. When it is False, a failed search still goes on to
        ' the overlap test and then inserts a link at the current caret.
        If bExitIsNotExist And Not bFindText Then
            Exit Sub
        End If

        Dim hwphyper As List(Of HwpCtrlPos)
        ' Existing hyperlinks in the match's list and paragraph are fetched, with -1 passed as the
        ' third argument.
        hwphyper = getHyperlinkPos(pos_list, pos_para, -1)
        For Each hp As HwpCtrlPos In hwphyper
            ' An existing link covers the caret when the caret offset lies between the link's Pos
            ' and Pos + 16 + strTarget.Length + 1. For example, a link at Pos 10 with a
            ' 3-character target gives the range 10 to 30. A caret at 25 is skipped, while one at
            ' 31 gets a new link, so the same text is not wrapped twice.
            If ((hp.Pos <= pos_posi) And ((hp.Pos + 16 + strTarget.Length + 1) >= pos_posi)) Then
                Exit Sub
            End If
        Next

        hwpAct = AxHwpCtrl1.CreateAction("InsertHyperlink")
        hwpPset = AxHwpCtrl1.CreateSet("HyperLink")

        ' GetDefault fills the set with the action's defaults before four items are overwritten.
        ' For example, urlTarget "A100" with LinkGb 1 gives the Command "A100;1;5;2". The last two
        ' fields are the same for every call.
        hwpAct.GetDefault(hwpPset)
        hwpPset.SetItem("Text", strTarget)
        hwpPset.SetItem("Command", urlTarget + ";" + CStr(LinkGb) + ";5;2")
        hwpPset.SetItem("NoLink", -1)
        hwpPset.SetItem("ShapeObject", False)
        hwpAct.Execute(hwpPset)
    End Sub


    ''' <summary>
    ''' 문서에 inline 타입의 하이퍼 링크를 설정하기
    ''' </summary>
    ''' <param name="strTarget">하이퍼링크를 설정할 문자열</param>
    ''' <param name="urlTarget">하이퍼링크에 설정될 문자열</param>
    ''' <remarks></remarks>
    Public Sub setHyperlinkInline(ByVal strTarget As String, ByVal urlTarget As String, Optional ByVal LinkGb As Integer = 1)

        ' Inserts a link at the current caret with no search and no overlap test, using the same
        ' four items as setHyperLink, so both produce the same Command format. The caller must
        ' place the caret on the text first, as setHyperLinkAll does.
        Dim hwpAct As HWPCONTROLLib.HwpAction
        Dim hwpPset As HWPCONTROLLib.HwpParameterSet
        hwpAct = AxHwpCtrl1.CreateAction("InsertHyperlink")
        hwpPset = AxHwpCtrl1.CreateSet("HyperLink")

        hwpAct.GetDefault(hwpPset)
        hwpPset.SetItem("Text", strTarget)
        hwpPset.SetItem("Command", urlTarget + ";" + CStr(LinkGb) + ";5;2")
        hwpPset.SetItem("NoLink", -1)
        hwpPset.SetItem("ShapeObject", False)
        hwpAct.Execute(hwpPset)

    End Sub

    ''' <summary>
    ''' 문서에 하이퍼 링크를 설정하기
    ''' </summary>
    ''' <param name="sText">하이퍼링크를 설정할 문자열</param>
    ''' <param name="sCommand">하이퍼링크에 설정될 문자열</param>
    ''' <remarks></remarks>
    Public Sub setHyperLinkAll(ByVal sText As String, ByVal sCommand As String)

        ' The "Org" values hold the last linked match and the "New" values hold the latest search
        ' result. Both start at zero.
        Dim nListOrg As Integer = 0, nParaOrg As Integer = 0, nPosOrg As Integer = 0
        Dim nListNew As Integer = 0, nParaNew As Integer = 0, nPosNew As Integer = 0

        ' Starts from the document start. Each pass searches downward and inserts a link only when
        ' the match moves past the previous one.
        Me.MoveToBegin()

        Do
            Me.findText(sText, _
                        UtilHwpCtrl.SEARCH_DIRECTION.down, _
                        UtilHwpCtrl.SEARCH_SCOPE.Top, "")

            Me.GetPos(nListNew, nParaNew, nPosNew)

            ' A match in a later paragraph is linked. So is a match further along in the same
            ' paragraph. Any other result, such as no movement or a jump back to an earlier
            ' paragraph, ends the loop. List numbers are not compared.
            If nParaOrg < nParaNew Then
                Me.GetPos(nListOrg, nParaOrg, nPosOrg)
                setHyperlinkInline(sText, sCommand)
            ElseIf nParaOrg = nParaNew And nPosOrg < nPosNew Then
                Me.GetPos(nListOrg, nParaOrg, nPosOrg)
                ' For example, a match at offset 20 in the same paragraph is recorded as 28. The
                ' next match in that paragraph must then be past offset 28 to be linked.
                nPosOrg = nPosOrg + 8 '링크크기 8만큼
                setHyperlinkInline(sText, sCommand)
            Else
                Exit Do
            End If

        Loop

        Me.MoveCurrentCaret()

    End Sub

    ''' <summary>
    ''' 용지종설정
    ''' </summary>
    ''' <param name="landscape"></param>
    ''' <remarks></remarks>
    Public Sub HwpCtrlPageSetup(Optional ByVal landscape As Integer = 0 _
                                , Optional ByVal applyTo As Byte = 2)

        ' Runs the PageSetup action with a set created by the action itself. Landscape goes into
        ' the nested PageDef item set created under hwpPset, so it is sent together with ApplyTo
        ' by the single Execute call.
        Dim hwpAct As HWPCONTROLLib.HwpAction
        Dim hwpPset As HWPCONTROLLib.HwpParameterSet

        hwpAct = AxHwpCtrl1.CreateAction("PageSetup")
        hwpPset = hwpAct.CreateSet()
        hwpAct.GetDefault(hwpPset)
        hwpPset.SetItem("ApplyTo", applyTo)

        Dim hwpParaSubSet As HWPCONTROLLib.HwpParameterSet = hwpPset.CreateItemSet("PageDef", "PageDef")
        hwpParaSubSet.SetItem("Landscape", landscape)
        hwpAct.Execute(hwpPset)
    End Sub

    ''' <summary>
    ''' Despite its name, this overload runs the ParagraphShape action and fills eight items from
    ''' psParaShape over the defaults. It then assigns a ViewProperties set with OptionFlag 25 and
    ''' runs ViewOptionGuideLine and ViewOptionParaMark.
    ''' </summary>
    Private Sub HwpCtrlPageSetup(ByVal pParaShape As psParaShape)

        Dim hwpAct As HWPCONTROLLib.HwpAction
        Dim hwpPset As HWPCONTROLLib.HwpParameterSet

        hwpAct = AxHwpCtrl1.CreateAction("ParagraphShape")
        hwpPset = AxHwpCtrl1.CreateSet("ParaShape")
        hwpAct.GetDefault(hwpPset)
        hwpPset.SetItem("LeftMargin", pParaShape.LeftMargin)
        hwpPset.SetItem("RightMargin", pParaShape.RightMargin)
        hwpPset.SetItem("Indentation", pParaShape.Indentation)
        hwpPset.SetItem("PrevSpacing", pParaShape.PrevSpacing)
        hwpPset.SetItem("NextSpacing", pParaShape.NextSpacing)
        hwpPset.SetItem("LineSpacingType", pParaShape.LineSpacingType)
        hwpPset.SetItem("LineSpacing", pParaShape.LineSpacing)
        hwpPset.SetItem("AlignType", pParaShape.AlignType)
        hwpAct.Execute(hwpPset)
        ' The view settings form a separate set that is assigned to the control's ViewProperties
        ' property. They are not part of the paragraph-shape action.
        Dim hwpParaSubSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("ViewProperties")
        hwpParaSubSet.SetItem("OptionFlag", 25)
        AxHwpCtrl1.ViewProperties = hwpParaSubSet
        AxHwpCtrl1.Run("ViewOptionGuideLine")
        AxHwpCtrl1.Run("ViewOptionParaMark")
    End Sub
    Public Sub calViewOptionParaMark()
        ' Runs only the ViewOptionParaMark command, without the other view settings applied by the
        ' private HwpCtrlPageSetup overload.
        AxHwpCtrl1.Run("ViewOptionParaMark")
    End Sub
    ''' <summary>
    ''' 현재 문서에서 선택된 문자열 해당하는 문자열을 HWP의 ParameterSet의 내용으로 반환하기
    ''' </summary>
    ''' <returns>선택된 내용 반환</returns>
    ''' <remarks></remarks>
    Public Function GetMessageSet() As String
        ' Reads the "String" item of the control's message set. If that item is Nothing, calling
        ' ToString on it raises a NullReferenceException.
        Dim MessagePSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.GetMessageSet()
        Return MessagePSet.Item("String").ToString
    End Function

    ''' <summary>
    ''' 현재 문단의 'sTxt'문자열 및 HWP 문서의 문자열로 반환하기
    ''' </summary>
    ''' <param name="sTxt"></param>
    ''' <returns>0/1 :텍스트가 스캔될 때의 소단위 문단리스트(보통 머리말이나 꼬리말, 각주 안에 있는 문자열을 분리하기 위해 사용</returns>
    ''' <remarks></remarks>
    Public Function GetTextPara(ByRef sTxt As String) As Integer
        ' Reads text with InitScan, GetTextBySet and ReleaseScan, and returns the GetTextBySet
        ' result. The callers in this class, GetParaText and isBlankLine, move to the paragraph
        ' start before calling it, and GetCellTexts calls it once per paragraph.
        AxHwpCtrl1.InitScan(0, 3, "", "", "", "")

        Dim hwpPset As HWPCONTROLLib.HwpParameterSet
        Dim hwpPset_result As Integer

        ' Parameter Seter
        hwpPset = AxHwpCtrl1.CreateSet("GetText")
        hwpPset_result = AxHwpCtrl1.GetTextBySet(hwpPset)

        ' Parameter Item
        sTxt = hwpPset.Item("Text")
        ' For major versions other than 2007, a non-blank heading string is put in front of the
        ' text with a space. For example, the heading "1." and the text "Purpose" give "1.
        ' Purpose". A blank heading leaves the text unchanged.
        If LawEditorProgramInfo.hwpProgramVersion_major <> 2007 Then
            Dim sHeadingString As String = AxHwpCtrl1.GetHeadingString()
            If sHeadingString IsNot Nothing AndAlso sHeadingString.Trim.Length > 0 Then
                sTxt = sHeadingString.Trim & " " & sTxt
            End If
        End If
        ' Each InitScan here is matched by this ReleaseScan before returning.
        AxHwpCtrl1.ReleaseScan()
        Return hwpPset_result
    End Function

    ''' <summary>
    ''' 현재 문단의 문자열 반환하기
    ''' </summary>
    ''' <param name="rList">리스트 값</param>
    ''' <param name="rpara">문단값</param>
    ''' <returns>현재 para의 문자열 반환</returns>
    ''' <remarks></remarks>
    Public Function GetParaText(ByVal rList As Integer, ByVal rpara As Integer) As String

        Dim prev_pos_LIST As Integer, prev_pos_PARA As Integer, prev_pos_POS As Integer
        Dim sRet As String = ""

        ' Records the caret, reads paragraph rpara of list rList from offset 0, then restores the
        ' caret. The status returned by GetTextPara is discarded, and sRet stays "" if nothing is
        ' read.
        GetPos(prev_pos_LIST, prev_pos_PARA, prev_pos_POS)

        SetPos(rList, rpara, 0)
        GetTextPara(sRet)
        SetPos(prev_pos_LIST, prev_pos_PARA, prev_pos_POS)
        Return sRet

    End Function

    ''' <summary>
    ''' 현재 문단의 문자열 반환하기
    ''' -para값이 있으면 해당 para의 문자열, 없으면 현재 문단의 문자열
    ''' </summary>
    ''' <returns>현재 para의 문자열 반환</returns>
    ''' <remarks></remarks>
    Public Function GetParaText(Optional ByVal para As Integer = -1) As String

        Dim sRet As String = ""
        Dim prev_pos_List As Integer
        Dim prev_pos_Para As Integer
        Dim prev_pos_Pos As Integer


        Try

            ' A para of -1 (the default) or any other negative value reads the caret's own
            ' paragraph. Otherwise the caret moves to that paragraph in the current list, keeping
            ' its offset. Either way, MoveParaBegin runs before the read.
            GetPos(prev_pos_List, prev_pos_Para, prev_pos_Pos)

            If para >= 0 Then
                SetPos(prev_pos_List, para, prev_pos_Pos)
            End If
            MoveParaBegin()
            GetTextPara(sRet)
            SetPos(prev_pos_List, prev_pos_Para, prev_pos_Pos)

        Catch ex As Threading.ThreadInterruptedException
            '쓰레드 진행중 강제종료 : 오류 발생하지 않도록 처리


        Catch ex As Threading.ThreadAbortException
            '쓰레드 진행중 강제종료 : 오류 발생하지 않도록 처리

        Catch ex As Exception
            ' Thread interrupts and aborts are caught without logging, other exceptions are
            ' logged, and in every case the method returns sRet, which stays "" if the read never
            ' ran.
            UtilLog.DateLog(ex)

        End Try



        Return sRet

    End Function

    Public Function GetFirstTextInCell() As String

        ' Walks table cells leftward with MoveTableLeftCell, keeping the last non-blank paragraph
        ' text it sees, and stops once a move leaves the list number unchanged. If nothing is
        ' found, a second pass steps right. The caret is restored at the end.
        Dim prev_POS_list, prev_pos_para, prev_pos_pos As Integer
        GetPos(prev_POS_list, prev_pos_para, prev_pos_pos)

        Dim costCount As Integer = 0
        Dim sRes As String = ""

        Dim before_pos_List As Integer
        Dim pos_LIST, pos_Para, pos_pos As Integer

        before_pos_List = 0

        Do
            ' pos_List starts at 0 because Integer locals default to zero. On the first pass this
            ' test fails because sRes is still empty. Later it ends the walk once the caret
            ' reaches list 0 with text already found.
            If pos_List = 0 And sRes.Trim.Length > 0 Then
                Exit Do
            End If

            If (Me.GetParaText.Trim.Length > 0) Then
                sRes = Me.GetParaText
            Else
                '첫번째 셀이면 제목행
                If pos_List = 0 And prev_pos_para > 0 Then

                    SetPos(0, prev_pos_para, 0)
                    MoveRight()
                    Me.GetTextPara(sRes)
                End If
            End If


            costCount = costCount + 1
            MoveTableLeftCell()

            GetPos(pos_List, pos_Para, pos_pos)
            '첫번째 페이지로 넘어갔거나 마지막 행이면 #번째 셀에서 빠져 나온다.
            '첫번째 셀로 다시 시작되면 #번째 셀에서 빠져 나온다.

            If before_pos_List = pos_List Or costCount > 10000 Then Exit Do

            before_pos_List = pos_List

        Loop
        '해당 테이블에 아무 값도 없을 경우 테이블행을 왼쪽으로 진행
        If sRes.Trim.Length = 0 Then
            costCount = 0
            ' The fallback starts from the original list, taking the paragraph and offset reached
            ' by the walk above, and moves right one step at a time. In list 0 it reads from just
            ' right of the starting paragraph's start. Elsewhere it stops at the first non-blank
            ' paragraph text.
            SetPos(prev_POS_list, pos_Para, pos_pos)

            Do
                GetPos(pos_List, pos_Para, pos_pos)

                If pos_List = 0 Then
                    SetPos(0, prev_pos_para, 0)
                    MoveRight()
                    Me.GetTextPara(sRes)
                Else
                    sRes = Me.GetParaText
                    If sRes.Trim.Length > 0 Then
                        Exit Do
                    End If
                End If

                If costCount > 10000 Then
                    Exit Do
                End If
                costCount = costCount + 1
                MoveRight()

            Loop
        End If

        ' The caret is put back at the position recorded on entry, whichever pass produced the
        ' result.
        SetPos(prev_POS_list, prev_pos_para, prev_pos_pos)

        Return sRes

    End Function

    Public Function GetFirstTextInTable() As String
        Dim sRet As String = ""

        Dim prev_pos_list, prev_pos_para, prev_pos_pos As Integer
        Dim pos_list, pos_para, pos_pos As Integer

        GetPos(prev_pos_list, prev_pos_para, prev_pos_pos)

        ' When hasObjectInLine(-1) is True, up to four caret moves are tried to get inside the
        ' object's list (list > 0): one step right; then start position, up and down; then
        ' paragraph begin, up and down; then one more down. The first move that lands in a list
        ' calls GetFirstTextInCell. If none does, the result is "".
        If Me.hasObjectInLine(-1) Then

            MoveRight()

            GetPos(pos_list, pos_para, pos_pos)

            If pos_list > 0 Then
                sRet = Me.GetFirstTextInCell
            Else
                Me.SetPos(prev_pos_list, prev_pos_para, prev_pos_pos)
                Me.MoveUp()
                Me.MoveDown()
                GetPos(pos_list, pos_para, pos_pos)
                If pos_list > 0 Then
                    sRet = Me.GetFirstTextInCell
                Else
                    Me.MoveParaBegin()
                    Me.MoveUp()
                    Me.MoveDown()
                    GetPos(pos_list, pos_para, pos_pos)
                    If pos_list > 0 Then
                        sRet = Me.GetFirstTextInCell
                    Else
                        Me.MoveDown()
                        GetPos(pos_list, pos_para, pos_pos)
                        If pos_list > 0 Then
                            sRet = Me.GetFirstTextInCell
                        End If
                    End If
                End If
            End If

        Else
            ' With no object on the line, the caret's paragraph text is returned instead.
            sRet = Me.GetParaText
        End If

        SetPos(prev_pos_list, prev_pos_para, prev_pos_pos)
        Return sRet
    End Function
    ''' <summary>
    ''' 현재 포지션에서 다음 para를 순서대로 하나의 문자열로 연결
    ''' </summary>
    ''' <param name="sTxt">하나의 문자열로 연결</param>
    ''' <returns>/1 : 텍스트가 스캔될 때의 대단위 문단리스트(보통 구역단위로 이루어지므로 구역문단리스트라고 부름), 0/1 :텍스트가 스캔될 때의 소단위 문단리스트(보통 머리말이나 꼬리말, 각주 안에 있는 문자열을 분리하기 위해 사용</returns>
    ''' <remarks></remarks>
    Public Function GetCellTexts(ByRef sTxt As String) As Integer
        ' Joins the text of consecutive paragraphs from the caret, with no separator, until
        ' MoveNextPara changes the list, leaves the paragraph number unchanged, or 10000 passes
        ' are exceeded. For example, paragraphs "ab" and "cd" in one cell give "abcd". The return
        ' value is the last GetTextPara status.
        Dim sReturnValue As String = ""
        Dim return_result As Integer
        Dim prev_pos_LIST, prev_pos_PARA As Integer
        Dim pos_LIST, pos_PARA As Integer
        Dim prev2_pos_LIST, prev2_pos_PARA As Integer

        Dim depth = 0

        GetPos(prev_pos_LIST, prev_pos_PARA)
        pos_LIST = prev_pos_LIST
        pos_PARA = prev_pos_PARA
        sTxt = ""

        Do
            return_result = Me.GetTextPara(sReturnValue)
            sTxt = sTxt & sReturnValue

            prev2_pos_LIST = pos_LIST
            prev2_pos_PARA = pos_PARA

            Me.MoveNextPara()
            GetPos(pos_LIST, pos_PARA)


            '구역이 변동되거나 para에 변화없으면 끝
            If prev2_pos_LIST <> pos_LIST OrElse prev2_pos_PARA = pos_PARA OrElse depth > 10000 Then
                Exit Do
            End If

            depth = depth + 1
        Loop

        ' Only the list and paragraph are restored. The offset becomes 0, not the caret's original
        ' offset.
        SetPos(prev_pos_LIST, prev_pos_PARA, 0)
        Return return_result

    End Function
    Public Function isBlankLine(Optional isTrim As Boolean = True) As Boolean

        Dim prev_pos_LIST As Integer, prev_pos_PARA As Integer, prev_pos_POS As Integer

        ' Reads the caret's paragraph from its start and restores the caret before testing the
        ' text.
        GetPos(prev_pos_LIST, prev_pos_PARA, prev_pos_POS)

        Dim paraText As String = ""

        MoveParaBegin()

        GetTextPara(paraText)

        SetPos(prev_pos_LIST, prev_pos_PARA, prev_pos_POS)

        ' A line counts as blank only when hasObjectInLine is False for its paragraph and its text
        ' is empty, ignoring surrounding spaces when isTrim is True. For example, "  " is blank
        ' with isTrim True but not with isTrim False.
        If paraText IsNot Nothing AndAlso Not hasObjectInLine(prev_pos_PARA) AndAlso ((isTrim And paraText.Trim.Length = 0) Or (Not isTrim And paraText.Length = 0)) Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Sub moveToNotBlank(ByVal isMoveToUp As Boolean, Optional isTrim As Boolean = True)
        Dim prev_pos_LIST As Integer, prev_pos_PARA As Integer, prev_pos_POS As Integer
        Dim paraList As New List(Of Integer)
        Dim infinityLoopCheck As Integer = 0

        ' On each pass, a blank paragraph moves the caret to the previous or next paragraph,
        ' depending on isMoveToUp, and the starting paragraph number is recorded. The loop ends
        ' only when both conditions hold: the paragraph has been recorded before and more than
        ' 10000 passes have run. MoveParaEnd then runs.
        Do While True
            GetPos(prev_pos_LIST, prev_pos_PARA, prev_pos_POS)


            If isBlankLine(isTrim) Then
                If isMoveToUp Then
                    MovePrevPara()
                Else
                    MoveNextPara()
                End If
            End If

            If paraList.Contains(prev_pos_PARA) AndAlso infinityLoopCheck > 10000 Then
                Exit Do
            End If

            infinityLoopCheck += 1

            paraList.Add(prev_pos_PARA)
        Loop

        MoveParaEnd()
    End Sub
    ''' <summary>
    ''' 텍스트블럭의 문자열을 얻기
    ''' </summary>
    ''' <param name="sTxt">문자열을 반환</param>
    ''' <returns>문자열 스캔시 text의 문자열 수 반환</returns>
    Public Function GetTextBlock(ByRef sTxt As String) As Integer
        ' Uses the same scan sequence as GetTextPara but passes &HFF as the second InitScan
        ' argument and adds no heading string. The return value is the GetTextBySet result.
        AxHwpCtrl1.InitScan(0, &HFF, "", "", "", "")

        Dim hwpPset As HWPCONTROLLib.HwpParameterSet
        Dim hwpPset_result As Integer


        ' Parameter Seter
        hwpPset = AxHwpCtrl1.CreateSet("GetText")
        hwpPset_result = AxHwpCtrl1.GetTextBySet(hwpPset)

        ' Parameter Item
        sTxt = hwpPset.Item("Text")

        AxHwpCtrl1.ReleaseScan()

        Return hwpPset_result
    End Function

    ''' <summary>
    ''' 현재 포지션에서 특정 위치의 텍스트를 순서대로 반환하기
    ''' </summary>
    ''' <param name="sTxt">문자열을 반환</param>
    ''' <param name="spara">삽입할 시작 위치의 문단번호</param>
    ''' <param name="spos">삽입할 시작 위치의 문단 내에서의 문자 번호 (UTF16 또는 바이트 단위, 디폴트는 UTF16)</param>
    ''' <param name="epara">마침 문단</param>
    ''' <param name="epos">마침 위치의 문단 내 문자 번호 (UTF16 또는 바이트 단위, 디폴트는 UTF16)</param>
    ''' <returns>문자열 스캔시 text의 문자열 수 반환</returns>
    ''' <remarks></remarks>
    Public Function GetTextSpecified(ByRef sTxt As String, ByVal spara As Integer, ByVal spos As Integer, ByVal epara As Integer, ByVal epos As Integer) As Integer
        ' The start and end paragraph and offset are passed straight to InitScan with 1 as the
        ' second argument, so the scan covers the given range instead of starting from the caret.
        AxHwpCtrl1.InitScan(0, 1, spara, spos, epara, epos)

        Dim hwpPset As HWPCONTROLLib.HwpParameterSet
        Dim hwpPset_result As Integer


        ' Parameter Seter
        hwpPset = AxHwpCtrl1.CreateSet("GetText")

        hwpPset_result = AxHwpCtrl1.GetTextBySet(hwpPset)


        ' Parameter Item
        sTxt = hwpPset.Item("Text")

        AxHwpCtrl1.ReleaseScan()

        Return hwpPset_result
    End Function

    Public Function GetDataPara() As String
        ' PictureLinkedToEmbedded runs on the live document before the selection is exported in
        ' HWP format through GetTextFile with "saveblock". An empty result is logged with Path and
        ' raised as an exception, so callers never receive "".
        AxHwpCtrl1.Run("PictureLinkedToEmbedded")

        Dim sRet As String
        sRet = CType(AxHwpCtrl1.GetTextFile("HWP", "saveblock"), String)
        If sRet = "" Then
            UtilLog.DateLog(String.Format("HWPControl GetData Error. file : {0}", Me.Path))
            Throw New System.Exception(String.Format("HWP 컨트롤로부터 데이터를 가져오지 못했습니다. file : {0}", Me.Path))
        End If

        Return sRet

    End Function

    Public Function SetPos(ByVal posi As ocx_posi_t) As Boolean
        ' Each Long field is narrowed to Integer with CType, which raises an OverflowException for
        ' values outside the Integer range.
        Return SetPos(CType(posi.list, Integer) _
                      , CType(posi.para, Integer) _
                      , CType(posi.posi, Integer))
    End Function

    ''' <summary>
    ''' 현재의 위치값을 설정된 값으로 이동합니다.
    ''' </summary>
    ''' <param name="nList">캐럿이 위치할 문서의 위치 리스트 번호</param>
    ''' <param name="nPara">문단부터 바이트 단위로의 위치 이 값이 -1이면 현재 위치한 문단을 의미 -2이면 현재 위치한 문단 바로 전 문단</param>
    ''' <param name="nPos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetPos(ByVal nList As Integer, ByVal nPara As Integer, ByVal nPos As Integer) As Boolean
        ' A negative offset is clamped to 0. nList and nPara are passed on unchanged, so the -1
        ' and -2 paragraph values described above still reach the control.
        If nPos < 0 Then nPos = 0
        Return AxHwpCtrl1.SetPos(nList, nPara, nPos)
    End Function

    Public Function getTbCtrlPos(ByRef pListList As List(Of Integer), ByRef pParaList As List(Of Integer), ByRef pPosList As List(Of Integer)) As Integer
        ' Walks every control from HeadCtrl and, for each "tbl", appends the List, Para and Pos of
        ' GetAnchorPos(0) to three parallel lists, so the same index in each list refers to the
        ' same table. The lists are appended to, not cleared. The return value is the number of
        ' tables added.
        Dim nTbCnt As Integer = 0
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = AxHwpCtrl1.HeadCtrl
        Dim oset, wset As HWPCONTROLLib.DHwpParameterSet
        Dim infinityLoopCheck As Integer = 0
        Do While Not oCtrlCode Is Nothing
            If oCtrlCode.ctrlid = "tbl" Then
                oset = CType(oCtrlCode.Properties, HWPCONTROLLib.DHwpParameterSet)
                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)

                pListList.Add(wset.Item("List"))
                pParaList.Add(wset.Item("Para"))
                pPosList.Add(wset.Item("Pos"))
                nTbCnt = nTbCnt + 1
            End If

            oCtrlCode = oCtrlCode.Next

            If infinityLoopCheck > 10000 Then Exit Do
            infinityLoopCheck += 1
        Loop
        Return nTbCnt

    End Function
    Public Function getTbCtrlPos(ByRef map As Dictionary(Of Integer, List(Of Integer))) As Integer
        ' Groups table paragraph numbers by list number, and anchor offsets are dropped. For
        ' example, tables at (0,3), (0,7) and (2,1) give {0: [3,7], 2: [1]} and a return of 3.
        ' Here the 10000 cap counts tables only.
        Dim nTbCnt As Integer = 0
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = AxHwpCtrl1.HeadCtrl
        Dim oset, wset As HWPCONTROLLib.DHwpParameterSet
        Dim infinityLoopCheck As Integer = 0
        Do While Not oCtrlCode Is Nothing
            If oCtrlCode.ctrlid = "tbl" Then
                oset = CType(oCtrlCode.Properties, HWPCONTROLLib.DHwpParameterSet)
                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)


                Dim listNum = CType(wset.Item("List"), Integer)
                Dim paraNum = CType(wset.Item("Para"), Integer)
                Dim poincNum = CType(wset.Item("Pos"), Integer)

                If map.ContainsKey(listNum) Then
                    Dim paralist = map(listNum)
                    paralist.Add(paraNum)
                Else
                    Dim paralist = New List(Of Integer)
                    paralist.Add(paraNum)
                    map.Add(listNum, paralist)
                End If

                nTbCnt = nTbCnt + 1

                If infinityLoopCheck > 10000 Then Exit Do
                infinityLoopCheck += 1
            End If

            oCtrlCode = oCtrlCode.Next


        Loop
        Return nTbCnt

    End Function

    ''' <summary>
    ''' 현재 행정문서의 표 위치를 얻는다.
    ''' </summary>
    Public Function getTbCtrlPos(ByRef ref_pos_list As List(Of HwpCtrlPos), Optional is_top_levl As Boolean = True) As Integer
        ' With is_top_levl True (the default), only tables anchored in list 0 are added and
        ' counted. With False, every table is added. The 10000 cap counts every table found,
        ' whether it is added or skipped.
        Dim nTbCnt As Integer = 0
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = Nothing
        Dim oset, wset As HWPCONTROLLib.DHwpParameterSet
        oCtrlCode = AxHwpCtrl1.HeadCtrl

        Dim infinityLoopCheck As Integer = 0

        Do While Not oCtrlCode Is Nothing
            If oCtrlCode.ctrlid = "tbl" Then
                oset = Nothing
                wset = Nothing
                Dim retmsgP As ocx_posi_t

                oset = CType(oCtrlCode.Properties, HWPCONTROLLib.DHwpParameterSet)
                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)
                retmsgP.list = CType(wset.Item("List"), Long)
                retmsgP.para = CType(wset.Item("Para"), Long)
                retmsgP.posi = CType(wset.Item("Pos"), Long)

                If is_top_levl Then
                    If retmsgP.list = 0 Then
                        ref_pos_list.Add(New HwpCtrlPos With {.List = retmsgP.list, .Para = retmsgP.para, .Pos = retmsgP.posi})
                        nTbCnt = nTbCnt + 1

                    End If
                Else
                    ref_pos_list.Add(New HwpCtrlPos With {.List = retmsgP.list, .Para = retmsgP.para, .Pos = retmsgP.posi})
                    nTbCnt = nTbCnt + 1

                End If

                If infinityLoopCheck > 10000 Then
                    Exit Do
                Else
                    infinityLoopCheck = infinityLoopCheck + 1
                End If

            End If
            oCtrlCode = oCtrlCode.Next
        Loop

        Return nTbCnt

    End Function
    Public Function getObjectParaList() As List(Of Integer)
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = Nothing
        Dim ref_para_list As List(Of Integer) = Nothing
        oCtrlCode = Nothing
        Dim infinityLoopCheck As Integer = 0
        ref_para_list = New List(Of Integer)
        Dim org_list As Integer, org_para As Integer, org_pos As Integer
        ' Collects the list-0 paragraph numbers of anchors for "tbl", "gso" and "eqed" controls.
        ' Resolving a sub-list anchor moves the caret, so the start position is saved here and
        ' restored before returning.
        Me.GetPos(org_list, org_para, org_pos)

        oCtrlCode = AxHwpCtrl1.HeadCtrl

        Do While Not oCtrlCode Is Nothing
            Dim wset As HWPCONTROLLib.DHwpParameterSet
            wset = Nothing
            Dim nPara As Integer
            Dim nList As Integer
            If oCtrlCode.ctrlid = "tbl" Or oCtrlCode.ctrlid = "gso" Or oCtrlCode.ctrlid = "eqed" Then
                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)
                nPara = CType(wset.Item("Para"), Integer)
                nList = CType(wset.Item("List"), Integer)
                ' An anchor inside a sub-list, such as a table cell, is replaced by the main-list
                ' paragraph reached by moving the caret left, for at most 101 steps. The caret is
                ' put back afterwards.
                If nList > 0 Then
                    SetPos(nList, nPara, CType(wset.Item("Pos"), Integer))
                    Dim infinitLoopCheck_ As Integer = 0
                    Do While True
                        MoveLeft()
                        Me.GetPos(nList, nPara)
                        If nList = 0 Or infinitLoopCheck_ > 100 Then Exit Do
                        infinitLoopCheck_ = infinitLoopCheck_ + 1
                    Loop
                End If

                ' Paragraph 0 is never reported. A paragraph holding several objects appears once
                ' per object, so duplicates are possible.
                If nList = 0 And nPara > 0 Then
                    ref_para_list.Add(nPara)
                End If

            End If

            oCtrlCode = oCtrlCode.Next

            If infinityLoopCheck > 10000 Then
                Exit Do
            Else
                infinityLoopCheck = infinityLoopCheck + 1
            End If
        Loop
        SetPos(org_list, org_para, org_pos)
        Return ref_para_list

    End Function

    Public Function getImgCtrlPos(ByRef ref_list_list As List(Of Integer), ByRef ref_para_list As List(Of Integer), ByRef ref_posi_list As List(Of Integer)) As Integer
        Dim nTbCnt As Integer = 0

        ' Same walk as the three-list getTbCtrlPos but filtered on "gso", appending the List, Para
        ' and Pos of each anchor to the parallel lists passed in.
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = AxHwpCtrl1.HeadCtrl
        Dim wset As HWPCONTROLLib.DHwpParameterSet

        Dim infinityLoopCheck As Integer = 0

        Do While Not oCtrlCode Is Nothing
            If oCtrlCode.ctrlid = "gso" Then

                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)
                ref_list_list.Add(wset.Item("List"))
                ref_para_list.Add(wset.Item("Para"))
                ref_posi_list.Add(wset.Item("Pos"))
                nTbCnt = nTbCnt + 1
            End If

            oCtrlCode = oCtrlCode.Next

            If infinityLoopCheck > 10000 Then Exit Do
            infinityLoopCheck += 1
        Loop
        Return nTbCnt
    End Function
    Public Function getImgCtrlPos(ByRef map As List(Of HwpCtrlPos), Optional isTopLavel As Boolean = False) As Integer
        Dim nTbCnt As Integer = 0

        ' Despite its name, map is a list. isTopLavel defaults to False here, so every "gso"
        ' anchor is added unless only list-0 anchors are requested. This default is the opposite
        ' of the table overload's.
        Dim oCtrlCode As HWPCONTROLLib.DHwpCtrlCode = AxHwpCtrl1.HeadCtrl
        Dim wset As HWPCONTROLLib.DHwpParameterSet

        Dim infinityLoopCheck As Integer = 0

        Do While Not oCtrlCode Is Nothing
            If oCtrlCode.ctrlid = "gso" Then

                wset = CType(oCtrlCode.GetAnchorPos(0), HWPCONTROLLib.DHwpParameterSet)
                Dim listNum As Integer = CType(wset.Item("List"), Integer)
                Dim paraNum As Integer = CType(wset.Item("Para"), Integer)
                Dim poincNum As Integer = CType(wset.Item("Pos"), Integer)


                If isTopLavel Then
                    '상위 리스트 문단만 추가
                    If listNum = 0 Then
                        map.Add(New HwpCtrlPos With {.List = listNum, .Para = paraNum, .Pos = poincNum})
                        nTbCnt = nTbCnt + 1
                    End If
                Else
                    map.Add(New HwpCtrlPos With {.List = listNum, .Para = paraNum, .Pos = poincNum})
                    nTbCnt = nTbCnt + 1
                End If

            End If

            oCtrlCode = oCtrlCode.Next

            If infinityLoopCheck > 10000 Then Exit Do
            infinityLoopCheck += 1
        Loop
        Return nTbCnt
    End Function

    Public Sub InsertPicture(ByVal sUrl As String)
        ' Inserts the picture with the same fixed arguments, including width 119.99 and height
        ' 93.42, whatever the image.
        AxHwpCtrl1.InsertPicture(sUrl, True, 1, False, False, 0, 119.99, 93.42)
    End Sub

    ''' <summary>
    ''' 텍스트 흐름에 포함되고, 현재 삽입된 그림의 크기로 다른 글자처럼 취급 개체에 대해서는 사이즈 따로 입력 안함
    '''     inline(text처럼 취급)순서만 주의하여 호출
    '''     InsertPictureInText => ReSizePicture(insertPcitre사이즈)
    '''     inline => insertPcitre
    ''' </summary>
    ''' <param name="sUrl"></param>
    ''' <remarks></remarks>
    Public Sub InsertPictureInText(ByVal sUrl As String, Optional width As Integer = -1, Optional height As Integer = -1)
        '임의의 사이즈 지정이 아니 경우 inline 사용
        If width > 0 And height > 0 Then
            ' Only when both width and height are positive is the picture inserted with 1 as the
            ' third argument and the given size. Any other combination, such as width 200 with
            ' height 0, uses 0 with -1, -1.
            AxHwpCtrl1.InsertPicture(sUrl, True, 1, False, False, 0, width, height)
        Else
            AxHwpCtrl1.InsertPicture(sUrl, True, 0, False, False, 0, -1, -1)
        End If

    End Sub

    Public Function getImageBinary(ByRef ImgFileSize As Integer, ByRef imbBinData As String)

        Dim retVal As Boolean
        Dim reader As Xml.XmlTextReader
        ' Selects the caret's paragraph, copies it into a new LEHwpEdit, saves that copy as
        ' HWPML2X to img\imgTmp.hml under the startup folder, and reads the Size and text of the
        ' BINDATA element whose Id is 1. Every call reuses the same file path, which the Finally
        ' block deletes.
        Dim pmock As LEHwpEdit = New LEHwpEdit

        Const tempfile As String = "\img\imgTmp.hml"
        Dim sTmp_file As String = Application.StartupPath & tempfile
        Try


            Me.SelectPara()
            pmock.UtilHwp.SetData(Me.GetSelectedData(), False)

            ' The img folder is created if it is missing, because SaveAs writes into it.
            If Not IO.Directory.Exists(Application.StartupPath & "\img") Then
                IO.Directory.CreateDirectory(Application.StartupPath & "\img")
            End If

            retVal = pmock.UtilHwp.SaveAs(sTmp_file, "HWPML2X", "")
            reader = New Xml.XmlTextReader(sTmp_file)
            ' Setting XmlResolver to Nothing stops the reader from fetching external references
            ' while it parses the saved file.
            reader.XmlResolver = Nothing
            reader.WhitespaceHandling = Xml.WhitespaceHandling.None

            reader.Read()
            Dim loopinfinityCheck As Integer = 0

            Do While reader.ReadState = Xml.ReadState.Interactive

                ' Only a BINDATA element with Id 1 is copied. Any other BINDATA element is passed
                ' over. The 10000 cap counts every node read, not only BINDATA elements.
                If (reader.Name = "BINDATA") And (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Dim bin_img_id As Integer = reader.GetAttribute("Id")
                    If bin_img_id = 1 Then

                        ImgFileSize = CInt(reader.GetAttribute("Size"))
                        ' ReadString returns the element's text content, which is the binary data
                        ' as written in the saved HWPML file.
                        imbBinData = reader.ReadString()
                    End If
                End If
                If loopinfinityCheck > 10000 Then Exit Do
                loopinfinityCheck += 1
                reader.Read()
            Loop

        Catch ex As Exception
            ' Failures are logged and rethrown. The Finally block then disposes the copy, closes
            ' the reader if one was opened, and deletes the temporary file.
            UtilLog.DateLog(ex)
            Throw
        Finally
            pmock.Dispose()
            If reader IsNot Nothing Then reader.Close()
            IO.File.Delete(sTmp_file)
        End Try
    End Function


End Class
