Imports System.Runtime.InteropServices

Imports System.Xml
Imports System.Threading
Imports System.ComponentModel
Imports LawEditor.FrameWork.Com


Partial Public NotInheritable Class UtilHwpCtrl

    ''' <summary>
    ''' Every member except ViewZoom uses the control without checking it, so it must be assigned
    ''' before any call.
    ''' </summary>
    Friend AxHwpCtrl1 As AxHWPCONTROLLib.AxHwpCtrl

    Private m_ocx_list As ocx_list_c
    ''' <summary>
    ''' MM를 HWP유닛으로 변환하기 위한 변수 - HWP 유닛은 1/7200 Inch 이다
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MMTOHWPUNIT As Double = 283.465


    Private Property _disp() As Object
    Public Event EventSaveAs As DelegateSaveAs(Of LawEditor.FrameWork.Com.HWPWorkType)

    ''' <summary>
    ''' Each code list is a Long array typed as Object and ends with a 0 entry. Keep the 0 last when
    ''' adding codes.
    ''' </summary>
    Private HWP_CODE_MID_DOT As Object = New Long() {&H318D, &HB7, &H2D9, &H2DA, &H387, &H6F0, &H970, &H1040, &H2022, &H2027, 0}
    Private HWP_CODE_SCKL_LLLL As Object = New Long() {&H300C, &H300E, &HA854, &HFF62, &H250C, &H250D, &H250E, &H250F, 0}
    Private HWP_CODE_SCKL_RRRR As Object = New Long() {&H300D, &H300F, &H2518, &H2519, &H251A, &H251B, &H255B, &H255C, &H255D, &HFF63, 0}

    Private HWP_CODE_SQUT_LLLL As Object = New Long() {&H2018, &H2035, 0}
    Private HWP_CODE_SQUT_RRRR As Object = New Long() {&H2019, &H2032, 0}
    Private HWP_CODE_DQUT_LLLL As Object = New Long() {&H201C, &H201F, &H2036, 0}
    Private HWP_CODE_DQUT_RRRR As Object = New Long() {&H201D, &H2033, 0}

    Public Property DefaultTempletPageDef As psPageDef

    Private _ShowToolBar As Boolean = False

    ''' <summary>
    ''' These are Shared, so every instance works with the same find/replace parameter set and
    ''' action.
    ''' </summary>
    Public Shared FindReplacePSet As HWPCONTROLLib.HwpParameterSet
    Public Shared ExecFindAction As HWPCONTROLLib.HwpAction

    ''' <summary>
    ''' 스크롤 바의 위치 값를 읽어서 설정한다.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScrollPosInfo As Object
        Get
            ' Callers change this parameter set and then assign it back, as the scroll methods
            ' below do.
            Return AxHwpCtrl1.ScrollPosInfo
        End Get
        Set(ByVal v As Object)
            AxHwpCtrl1.ScrollPosInfo = v
        End Set
    End Property

    ''' <summary>
    ''' HWP 화면 줌 비율 조정
    ''' </summary>
    ''' <param name="nRatio">조절할 변경 비율(10 - 500)</param>
    ''' <remarks></remarks>
    Public Function ViewZoom(ByVal nRatio As Integer, Optional ByVal ZoomType As Integer = 0) As Boolean
        If AxHwpCtrl1 Is Nothing Then Return False
        Dim oAction As HWPCONTROLLib.HwpAction = DirectCast(AxHwpCtrl1.CreateAction("ViewZoom"), HWPCONTROLLib.HwpAction)
        Dim pSet As HWPCONTROLLib.HwpParameterSet = DirectCast(oAction.CreateSet(), HWPCONTROLLib.HwpParameterSet)

        If ZoomType = 0 Then  '1:쪽 2:폭,3:본문(rhk)
            ' Only a custom ratio is range-checked, and an out-of-range ratio returns False
            ' without executing. For the other zoom types, nRatio is ignored.
            If (nRatio < 10 Or nRatio > 500) Then
                Return False
            End If
            pSet.SetItem("ZoomType", ZoomType)
            pSet.SetItem("ZoomRatio", nRatio)
        Else
            pSet.SetItem("ZoomType", ZoomType)
        End If
        oAction.Execute(pSet)
        Return True
    End Function

    ''' <summary>
    ''' 표시되고 있는 화면 설정
    ''' </summary>
    ''' <param name="nCnt">25</param>
    ''' <remarks></remarks>
    Public Sub ShowPaperLayout(Optional ByVal nCnt As Integer = 25)
        Dim pSet As HWPCONTROLLib.HwpParameterSet
        pSet = AxHwpCtrl1.ViewProperties
        pSet.SetItem("OptionFlag", nCnt)
        ' The changed set is assigned back so the control applies the new OptionFlag.
        AxHwpCtrl1.ViewProperties = pSet
    End Sub

    ''' <summary>
    ''' 툴바 타입 설정하는 루틴
    ''' </summary>
    ''' <param name="toolbartype"></param>
    ''' <remarks>상태바가 있을때와 없을때의 화면에 따라 Page 수가 변동 되어 문제 발생. 상태바와 Page수 변경은 함수를 따로 만들어 분리함</remarks>
    Public Sub SetToolBar(Optional ByVal toolbartype As ToolBarType = ToolBarType.Base)
        ' ThreadInterruptedException is swallowed, so the method just returns. A
        ' ThreadAbortException is raised again by the runtime when its handler ends, and other
        ' errors are rethrown. The other methods here use the same pattern.
        Try
            ' &HFFFFFFFF is the Integer -1 in Visual Basic.
            AxHwpCtrl1.ShowToolBar(&HFFFFFFFF)
            AxHwpCtrl1.ShowStatusBar(&HFFFFFFFF)
            AxHwpCtrl1.SetToolBar(&HFFFFFFFF, "TOOLBAR_MENU")

            ' Only Base adds toolbars. Any other type leaves just the menu bar set above.
            Select Case toolbartype
                Case ToolBarType.Base
                    AxHwpCtrl1.SetToolBar(0, "FileOpen, FilePreview, Print, Separator, Undo, Redo, Separator, Cut, Copy, " & _
                                             " Paste, Separator, ParaNumberBullet, MultiColumn, SpellingCheck, HwpDic, Separator, TableDrawPen, TableEraser")
                    AxHwpCtrl1.SetToolBar(1, "StyleCombo, CharShapeLanguage, CharShapeTypeFace, CharShapeHeight, Separator, " & _
                                           " CharShapeBold, CharShapeItalic, CharShapeUnderline, Separator, ParagraphShapeAlignJustify, " & _
                                           " ParagraphShapeAlignLeft, ParagraphShapeAlignCenter, ParagraphShapeAlignRight, Separator, ViewZoomRibon")

            End Select


            ' Opening, saving as, find and replace from the control's menus and shortcuts are
            ' routed to these replacement actions.
            AxHwpCtrl1.ReplaceAction("FileOpen", "HwpCtrlFileOpen")
            AxHwpCtrl1.ReplaceAction("FileSaveAs", "CusHwpCtrlFileSaveAs")
            AxHwpCtrl1.ReplaceAction("FindDlg", "HwpCtrlFindDlg")
            AxHwpCtrl1.ReplaceAction("ReplaceDlg", "HwpCtrlReplaceDlg")

            AxHwpCtrl1.Run("ViewOptionParaMark")
            AxHwpCtrl1.Run("ViewOptionGuideLine")

            AxHwpCtrl1.IsModified = 0  '포커스를 외부로 내보냈다가 들어오면 수정 댓글을 메시지 박스를 띄우는 것을 막는다.
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 스크롤 바를 윗 부분 BODY 첫라인시작으로 이동, 표일 경우 처음 셀의 첫라인으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveScrollUp()
        AxHwpCtrl1.Run("MoveSectionUp")
    End Sub

    ''' <summary>
    ''' 스크롤 바를 아래 부분 BODY 마지막 라인 끝으로 이동, 표일 경우 마지막 셀 첫라인 끝으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveSectionDown()
        AxHwpCtrl1.Run("MoveSectionDown")
    End Sub

    ''' <summary>
    ''' 단락의 처음으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveColumnBegin()
        AxHwpCtrl1.Run("MoveColumnBegin")
    End Sub

    ''' <summary>
    ''' 단락 마지막으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveColumnEnd()
        AxHwpCtrl1.Run("MoveColumnEnd")
    End Sub

    ''' <summary>
    ''' 문서의 처음으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveListBegin()
        AxHwpCtrl1.Run("MoveListBegin")
    End Sub

    ''' <summary>
    ''' 문서의 마지막으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveListEnd()
        AxHwpCtrl1.Run("MoveListEnd")
    End Sub

    ''' <summary>
    ''' 커서를 앞으로 한 글자 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveLeft()
        AxHwpCtrl1.Run("MoveLeft")
    End Sub


    ''' <summary>
    ''' 커서를 한 글자 뒤로 이동(한 글자 오른쪽으로)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveRight()
        AxHwpCtrl1.Run("MoveRight")
    End Sub


    ''' <summary>
    ''' 커서를 위로 한줄 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveUp()
        AxHwpCtrl1.Run("MoveUp")
    End Sub


    ''' <summary>
    ''' 커서를 아래로 한 줄 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveDown()
        AxHwpCtrl1.Run("MoveDown")
    End Sub

    ''' <summary>
    ''' 문서의 처음 위치로 커서를 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveToBegin()
        AxHwpCtrl1.Run("MoveTopLevelBegin")
    End Sub


    ''' <summary>
    ''' 문서의 마지막 위치로 커서를 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveToEnd()
        AxHwpCtrl1.Run("MoveTopLevelEnd")
    End Sub

    ''' <summary>
    ''' 한 화면 위로 이동, 마지막 줄은 화면 첫 줄로 옴
    ''' </summary>
    ''' <remarks> </remarks>
    Public Sub MovePageUp()
        AxHwpCtrl1.Run("MovePageUp")
    End Sub

    ''' <summary>
    ''' 한 화면 아래로 이동, 마지막 줄은 화면 첫 줄로 옴
    ''' </summary>
    ''' <remarks> </remarks>
    Public Sub MovePageDown()
        AxHwpCtrl1.Run("MovePageDown")
    End Sub

    ''' <summary>
    ''' 단락의 처음으로 이동 - 표일 경우 첫번째 셀의 첫번째 단락으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveParaBegin()
        AxHwpCtrl1.Run("MoveParaBegin")
    End Sub

    ''' <summary>
    ''' 단락의 마지막으로 이동, 표일 경우 마지막 셀의 마지막 단락 끝으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveParaEnd()
        AxHwpCtrl1.Run("MoveParaEnd")
    End Sub


    ''' <summary>
    ''' <param name="toUp">이 값이 True 이면 본문 위쪽으로 올라가면서 본문이 나올때까지 찾는다. False이면 아래로 찾는다.</param>
    ''' 현재 문서의 본문 위치로  이동시킨다.
    ''' </summary>
    Public Sub MoveContentEnd(Optional ByVal toUp As Boolean = False)
        Dim strLine As String = GetParaText(-1).Trim
        Dim nCnt As Integer = 0
        While strLine.Length = 0 AndAlso hasObjectInLine(-1) = False
            If toUp = True Then
                MovePrevPara()
            Else
                MoveNextPara()
            End If
            strLine = GetParaText(-1).Trim
            ' This is checked after the move, so the loop moves at most 12 paragraphs before
            ' giving up. The caret then goes to the end of wherever it stopped, whether or not
            ' that paragraph has content.
            If nCnt > 10 Then
                Exit While
            End If
            nCnt = nCnt + 1
        End While

        Me.MoveParaEnd()
    End Sub

    ''' <summary>
    ''' 행 첫 줄로 이동(화면에 출력되는 대로 이동)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveLineUp()
        AxHwpCtrl1.Run("MoveLineUp")
    End Sub

    Public Sub MoveLineDown()
        AxHwpCtrl1.Run("MoveLineDown")
    End Sub

    ''' <summary>
    ''' 행의 처음으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveLineBegin()
        AxHwpCtrl1.Run("MoveLineBegin")
    End Sub


    ''' <summary>
    ''' 행의 끝으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveLineEnd()
        AxHwpCtrl1.Run("MoveLineEnd")
    End Sub

    ''' <summary>
    ''' 커서 원 위치 유지
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveCurrentCaret()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveCurrentCaret, 0, 0)
    End Sub

    ''' <summary>
    ''' 문서의 처음 위치로 커서를 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveFileTop()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveTopOfFile, 0, 0)
        Me.MoveToBegin()
    End Sub

    ''' <summary>
    ''' 문서의 마지막 위치로 커서를 이동(한/글에서 자동 저장 설정 할 때)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveFileBottom()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveBottomOfFile, 0, 0)
        '' 액틴 봉부터는 문서의 맨 끝을 이동했을 때 HWP 버전 5.0.2.8 이나 부터 제어 방식이 약간 틀리다.
        '' 옛날 방식에서는 문서의 첫번째 단락을 가르켰지만 현재 방식은 문서 끝을 이동했을 경우에는 마지막 문단의 맨 끝을 가르켜 제어가 된다.
        Me.MoveParaEnd()
    End Sub

    ''' <summary>
    ''' 입력된 개정이력의 끝(본문 마지막)으로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveFileEnd(Optional ByVal exceptRevHisory As Boolean = False)
        ' After the jump to the bottom, the scan runs upward. Trailing blank paragraphs are
        ' skipped, and so are revision-history ones when exceptRevHisory is set.
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveBottomOfFile, 0, 0)
        '' 액틴 봉부터는 문서의 맨 끝을 이동했을 때 HWP 버전 5.0.2.8 이나 부터 제어 방식이 약간 틀리다.
        '' 옛날 방식에서는 문서의 첫번째 단락을 가르켰지만 현재 방식은 문서 끝을 이동했을 경우에는 마지막 문단의 맨 끝을 가르켜 제어가 된다.
        '' 따라서 위의 함수는 화면상 의미에 맞지 않게 수정해서 사용한다.

        Me.MoveParaToContents(False, exceptRevHisory)

    End Sub


    ''' <summary>
    ''' 선택 영역 공백 삭제(양끝, 탭)
    ''' </summary>
    ''' <remarks> </remarks>
    Public Sub trimHwp(Optional ByVal trimLeft As Boolean = True, Optional ByVal trimright As Boolean = True)
        Try
            Dim strLine As String = UtilString.NTrim(Me.GetParaText(-1), False)

            Dim nPara As Integer, nLine As Integer, nPos As Integer, nPos1 As Integer
            ' nPara, nLine and nPos hold the caret as it was before trimming. Only nPos changes
            ' below, and the caret is restored from all three at the end.
            Me.GetPos(nPara, nLine, nPos)

            Me.MoveParaBegin()
            Me.GetPos(nPara, nLine, nPos1)
            If trimright = True Then

                Dim space_len As Integer
                space_len = UtilString.getBlank(strLine, False).Length
                If space_len > 0 Then
                    ' Right trim runs before left trim so the offsets of the leading blanks stay
                    ' valid, since both are taken from strLine, which is read once before any
                    ' edit.
                    Me.SetPos(nPara, nLine, nPos1 + UtilString.TrimRight(strLine).Length)
                    ' The "[" marks where the text ends. The block from here to the paragraph end
                    ' then holds this marker, the trailing blanks and the "]" added below, so one
                    ' Delete removes all three.
                    Me.InsertText("[")

                    Me.MoveParaEnd()
                    Me.InsertText("]")
                    If Me.SelectBlock(nLine, nPos1 + UtilString.TrimRight(strLine).Length, nLine, -1) Then
                        Me.Delete()
                        ' A caret that sat inside the trailing blanks is pulled back to the new
                        ' end of the text.
                        If nPos > UtilString.TrimRight(strLine).Length Then
                            nPos = UtilString.TrimRight(strLine).Length
                        End If

                    End If
                End If
            End If
            If trimLeft = True Then
                Dim intEmptyArea As Integer = UtilString.getBlank(strLine, True).Length

                If intEmptyArea > 0 AndAlso Not (trimright = True AndAlso UtilString.TrimRight(strLine).Length = 0) Then
                    ' The "]" goes just after the leading blanks, then the "[" goes at the
                    ' paragraph start, which shifts the blanks one place right.
                    Me.SetPos(nPara, nLine, nPos1 + intEmptyArea)
                    Me.InsertText("]")
                    Me.MoveParaBegin()
                    Me.InsertText("[")
                    ' For example, with three leading blanks and nPos1 = 0 the block spans 0 to 5:
                    ' the two markers plus the three blanks.
                    If Me.SelectBlock(nLine, nPos1, nLine, nPos1 + intEmptyArea + 2) Then   '// +2 '[]'
                        Me.Delete()
                        ' The caret keeps its place in the text by moving left by the number of
                        ' blanks removed.
                        nPos = nPos - intEmptyArea
                        If nPos < 0 Then
                            nPos = 0
                        End If

                    End If
                End If
            End If
            Me.SetPos(nPara, nLine, nPos)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' 문서 빈 줄 삭제하는 기능
    ''' </summary>
    ''' <param name="trimFore">앞의 빈 줄 지우기</param>
    ''' <param name="trimTail">맨뒤의 빈줄 지우기</param>
    ''' <remarks></remarks>
    Public Sub NTrim(Optional ByVal trimFore As Boolean = True, Optional ByVal trimTail As Boolean = True)
        Try
            Dim cntTrim As Integer = 0

            Dim nPara, nPos, nOffset, nRight As Integer
            ' nPos holds the caret's paragraph so the caret can be put back after paragraphs are
            ' removed.
            Me.GetPos(0, nPos, 0)


            Me.MoveFileBottom()
            ' nPara is the last paragraph's index. It is lowered with each deletion so the
            ' top-down pass knows where the text ends.
            Me.GetPos(0, nPara, 0)
            If trimTail = True Then
                Me.MoveParaBegin()
                Dim the_para As Integer
                While Me.GetParaText(-1).Trim.Length = 0 And Me.hasObjectInLine(-1) = False  '문서 마지막줄에 글티박스 사용시 문단 이전에 강제로 개행하는 경우 생성되는 빈라인 삭제X
                    ' nRight is the start position of the blank paragraph, taken before stepping
                    ' back to the paragraph above.
                    Me.GetPos(0, the_para, nRight)

                    Me.MovePrevPara()
                    Me.MoveParaEnd()
                    Me.GetPos(0, the_para, nOffset)
                    ' This is checked before deleting, so at most 21 paragraphs go. The loop also
                    ' stops without merging once the paragraph above is the first one.
                    If cntTrim > 20 Or the_para = 0 Then
                        Exit While
                    End If
                    ' Selecting from the end of the paragraph above to the start of the blank one
                    ' covers only the paragraph break, so deleting it removes the blank paragraph.
                    Me.SelectBlock(the_para, nOffset, the_para + 1, nRight)
                    Me.Delete()

                    nPara = nPara - 1
                    cntTrim = cntTrim + 1
                    Me.MoveParaBegin()
                End While
            End If

            If trimFore = True Then
                cntTrim = 0
                Me.MoveFileTop()
                Me.MoveParaBegin()
                Dim the_para As Integer
                While Me.GetParaText(-1).Trim.Length = 0 And Me.hasObjectInLine(-1) = False  '문서 마지막줄에 글티박스 사용시 문단 이전에 강제로 개행하는 경우 생성되는 빈라인 삭제X
                    Me.GetPos(0, the_para, 0)
                    ' Stopping at nPara keeps the last paragraph, so a document made only of blank
                    ' lines is never emptied. The cap again allows at most 21 deletions.
                    If cntTrim > 20 Or the_para = nPara Then
                        Exit While
                    End If
                    ' The block runs from the start of this paragraph to the start of the next, so
                    ' the blank paragraph and its break go together.
                    Me.SelectBlock(the_para, 0, the_para + 1, 0)

                    Me.Delete()
                    If nPara > 0 Then
                        nPara = nPara - 1
                    End If
                    ' Each removal above the caret shifts its paragraph up by one. nPos follows it
                    ' and never drops below 0.
                    If nPos > 0 Then
                        nPos = nPos - 1
                    End If

                    cntTrim = cntTrim + 1
                    Me.MoveParaBegin()
                End While
            End If

            ' Tail deletions do not touch nPos, so it is clamped to the last remaining paragraph.
            If nPos > nPara Then
                nPos = nPara
            End If
            Me.SetPos(0, nPos, 0)
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 빈줄을 트리밍하여 제외한 첫번째 라인으로 이동한다.(개정이력은 제외시켰다.)커서
    ''' </summary>
    '''<param name="moveToDown">커서로 문단을 만들어내는 기준으로 이동한다.</param>
    '''<param name="exceptRevHisory">이 값이 참이면 개정이력 관련 문단도 빈줄로 간주해 진행한다.</param>
    ''' <remarks></remarks>
    Public Sub MoveParaToContents(Optional ByVal moveToDown As Boolean = True, Optional ByVal exceptRevHisory As Boolean = False)
        Try

            Dim strLine As String = ""
            Dim nBefPara As Integer = -1, nPara As Integer
            Dim nCnt As Integer = 0
            While True
                Me.GetPos(0, nPara, 0)
                Me.MoveParaBegin()
                Me.GetTextPara(strLine)
                ' With exceptRevHisory set, a paragraph whose trimmed text starts with "[" is
                ' passed over like a blank one.
                If exceptRevHisory = True AndAlso strLine.Trim.StartsWith("[") = True Then
                ElseIf strLine.Trim.Length > 0 Or Me.hasObjectInLine(-1) = True Then  '글상자만 포함된 문단
                    ' A paragraph holding an object leaves the caret at the start of the next
                    ' paragraph, not at its own end.
                    If Me.hasObjectInLine(-1) = True Then
                        Me.MoveNextPara()
                        '글상자만 존재하는 line 다음 라인을 대표 커서로
                        Return
                    Else
                        Me.MoveParaEnd()
                        Return
                    End If
                End If
                nCnt = nCnt + 1
                ' An unchanged paragraph index means the last move hit the document edge. nBefPara
                ' starts at -1, so the first pass never matches it. At most 20 paragraphs are
                ' examined.
                If nBefPara = nPara Or nCnt >= 20 Then Exit While
                nBefPara = nPara
                If moveToDown Then Me.MoveNextPara() Else Me.MovePrevPara()
            End While
            ' When no content is found, the caret ends at the end of the last paragraph examined.
            Me.MoveParaEnd()
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' IOptdCtrl에서 사용자 정의 함수로 변경
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveScrollBegin()
        Try
            Dim pSet As HWPCONTROLLib.HwpParameterSet 'HwpParameterSet
            pSet = Me.ScrollPosInfo
            ' Only the horizontal position is reset. The vertical scroll stays where it is.
            pSet.SetItem("HorzPos", 0)
            Me.ScrollPosInfo = pSet
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' 화면 가로 스크롤
    ''' </summary>
    ''' <param name="loc">스크룰하는 위치.</param>
    ''' <remarks></remarks>
    Public Sub MoveScroll(ByVal loc As Object)
        Try
            Dim pSet As HWPCONTROLLib.HwpParameterSet
            pSet = Me.ScrollPosInfo
            pSet.SetItem("HorzPos", loc)
            Me.ScrollPosInfo = pSet
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' 화면 세로 스크롤
    ''' </summary>
    ''' <param name="loc">스크룰하는 위치.</param>
    ''' <remarks></remarks>
    Public Sub MoveScrollVert(ByVal loc As Object)
        Try
            Dim pSet As HWPCONTROLLib.HwpParameterSet
            pSet = Me.ScrollPosInfo
            pSet.SetItem("VertPos", loc)
            Me.ScrollPosInfo = pSet
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 화면 세로 스크롤 비율
    ''' </summary>
    ''' <param name="rate">스크롤하는 위치 으로 전체 비율에서 값을 %로 입력</param>
    ''' <remarks></remarks>
    Public Sub MoveScrollRate(ByVal rate As Object)
        Dim pSet As HWPCONTROLLib.HwpParameterSet
        pSet = Me.ScrollPosInfo
        pSet.SetItem("VertPos", rate / 100 * getScrollVPosMax)
        Me.ScrollPosInfo = pSet

    End Sub
    ''' <summary>
    ''' 스크롤 바의 수평위치를 알아낸다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getScrollHPos() As Integer
        Dim pSet As HWPCONTROLLib.HwpParameterSet 'HwpParameterSet
        pSet = Me.ScrollPosInfo
        Return CInt(pSet.Item("HorzPos"))
    End Function
    ''' <summary>
    ''' 스크롤 바의 수평위치 최대값을 알아낸다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getScrollHPosMax() As Integer
        Dim pSet As HWPCONTROLLib.HwpParameterSet
        pSet = Me.ScrollPosInfo
        Return CInt(pSet.Item("HorzLimitPos"))
    End Function
    ''' <summary>
    ''' 스크롤 바의 수직위치를 알아낸다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getScrollVPos() As Integer
        Dim pSet As HWPCONTROLLib.HwpParameterSet 'HwpParameterSet
        pSet = Me.ScrollPosInfo
        Return CInt(pSet.Item("VertPos"))
    End Function
    ''' <summary>
    ''' 스크롤 바의 수직위치 최대값을 알아낸다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getScrollVPosMax() As Integer
        Dim pSet As HWPCONTROLLib.HwpParameterSet
        pSet = Me.ScrollPosInfo
        Return CInt(pSet.Item("VertLimitPos"))

    End Function

    ''' <summary>
    ''' 커서를 계속해서 위로 분할된 줄까지 계속 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MovePrevLine()
        AxHwpCtrl1.MovePos(MOVE_POS_E.movePrevLine, 0, 0)

    End Sub

    ''' <summary>
    ''' 커서를 계속해서 아래로 분할한 줄까지 계속 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub moveNextLine()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveNextLine, 0, 0)

    End Sub
    ''' <summary>
    ''' 커서를 다음 단락의 첫번째 위치로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveNextPara()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveNextPara, 0, 0)
    End Sub

    ''' <summary>
    ''' 다음 Pison(Hwp Char)으로 이동 , 조판 부호가 있으면 표시되는 문자로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveNextPos()
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveNextPos, 0, 0)
    End Sub

    ''' <summary>
    ''' 이전 Pison(Hwp Char)으로 이동 , 조판 부호가 있으면 표시되는 문자로 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MovePrevPos()
        AxHwpCtrl1.MovePos(MOVE_POS_E.movePrevPos, 0, 0)
    End Sub


    ''' <summary>
    ''' 이전단락의 처음으로 커서를 이동
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MovePrevPara()
        AxHwpCtrl1.MovePos(MOVE_POS_E.movePrevPara, 0, 0)
    End Sub

    ''' <summary>
    ''' The control's result is dropped here. The three-argument overload returns whether the move
    ''' succeeded. Without a position it moves to the main text.
    ''' </summary>
    Public Sub MovePos(Optional ByVal pos As Integer = MOVE_POS_E.moveMain)
        AxHwpCtrl1.MovePos(pos, 0, 0)
    End Sub

    ''' <summary>
    ''' Hwp에서 이동을 위한 변수 및 함수(한/글 Reference)
    ''' </summary>
    ''' <param name="moveID"></param>
    ''' <param name="para"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MovePos(ByVal moveID As Object, ByVal para As Object, ByVal pos As Object) As Boolean
        Return AxHwpCtrl1.MovePos(moveID, para, pos)
    End Function

    ''' <summary>
    ''' [한글7.0] [한글 Control] [함수 및 프로퍼티] 문서 경로(절대 경로)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Path() As String
        Get
            Return AxHwpCtrl1.Path
        End Get
        Set(ByVal Value As String)
            AxHwpCtrl1.Path = Value
        End Set
    End Property

    ''' <summary>
    ''' [한글7.0]한글 버젼 확인
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Version() As Object
        Get
            Return AxHwpCtrl1.Version
        End Get
    End Property


    ''' <summary>
    ''' 페이지의 수 (Page)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PageCount() As Integer
        Get
            Return AxHwpCtrl1.PageCount
        End Get
    End Property
    Public Property SetReadOnly As Boolean
        Get
            Return AxHwpCtrl1.ReadOnlyMode
        End Get
        Set(value As Boolean)
            AxHwpCtrl1.ReadOnlyMode = value
        End Set
    End Property
    ''' <summary>
    ''' 포커스 설정
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsFocused() As Boolean
        Get
            Return (AxHwpCtrl1.Focused)
        End Get
    End Property

    ''' <summary>
    ''' Hwp Control에서 파라메타로 받아온 값에 따라 명령어를 실행시킨다.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <remarks></remarks>
    Public Sub HwpRun(ByVal id As String)
        AxHwpCtrl1.Run(id)
    End Sub

    ''' <summary>
    ''' 취소 (cancel)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cancel()
        HwpRun("Cancel")
    End Sub

    Public Sub Open(ByVal sFileName As String, _
                    Optional ByVal mode As OpenModeType = OpenModeType.modeEditMode, _
                    Optional ByVal ChkhasTextWrapType As Boolean = False)

        ' The current document is cleared first, so text files are inserted into an empty document
        ' rather than at the old caret.
        AxHwpCtrl1.Clear(1)
        Dim ext As String
        ext = sFileName.ToLower.Trim
        ' The test matches the name's last letters without a dot, so any name ending in "txt" or
        ' "xml" takes this branch. The content is inserted as plain text, not parsed.
        If (ext.EndsWith("txt") = True Or ext.EndsWith("xml") = True) Then
            Dim txtFile As String = ""
            UtilFile.ReadFile(sFileName, txtFile)
            Me.InsertText(txtFile)
        Else
            Try
                AxHwpCtrl1.Open(sFileName, "", "forceopen:true;lock:FALSE")

                'hwp개체 text wrap 적용 체크하기
                If ChkhasTextWrapType AndAlso Me.hasTextWrapType(0) Then
                    ' This runs only when the caller asked for the check and the opened document
                    ' reports a wrap type.
                    Me.SetCtrlObjectTreatAsCharAll(False, False, True)
                End If
            Catch ex1 As System.Threading.ThreadInterruptedException
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try

        End If

        ' Edit mode is applied after loading in both branches. Errors while reading a text file
        ' are not caught in this method.
        AxHwpCtrl1.CtlEditMode = CType(mode, Integer)
    End Sub


    ''' <summary>
    ''' HWP 문서의 읽기 모드를 설정한다.
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Public Sub setEditMode(ByVal mode As OpenModeType)
        AxHwpCtrl1.CtlEditMode = CType(mode, Integer)
    End Sub

    ''' <summary>
    ''' 파일 저장(file-save)
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Save() As Boolean
        Try
            ' Subscribers see SaveAs before the save and, through Finally, always see None
            ' afterwards, even when saving throws.
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPSAVE)
            ' An exception here is swallowed, and the function returns its default, False.
            Save = AxHwpCtrl1.Save()
        Catch ex As Exception
        Finally
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPIdle)
        End Try
    End Function

    ''' <summary>
    ''' 파일 다른 이름으로 저장(File-saveAs)
    ''' </summary>
    ''' <param name="sFileName">다른 이름 및 경로를 포함 문자열</param>
    ''' <remarks></remarks>
    Public Function SaveAs(ByVal sFileName As String) As Boolean
        Try
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPSAVE)
            Dim bReturn As Boolean = False

            ' Only a name ending in "hwp" is saved as HWP. Every other name, whatever its
            ' extension, is written as HWPX.
            If sFileName.ToLower.Trim.EndsWith("hwp") Then
                bReturn = AxHwpCtrl1.SaveAs(sFileName, "HWP", "lock:FALSE")
            Else
                bReturn = AxHwpCtrl1.SaveAs(sFileName, "HWPX", "lock:FALSE")
            End If

            SaveAs = bReturn
        Catch ex As Exception

        Finally
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPIdle)
        End Try

    End Function

    ''' <summary>
    ''' 파일 다른이름으로 저장( file-save)
    ''' </summary>
    ''' <param name="sFileName">다른 이름 및 경로를 포함 문자열</param>
    ''' <param name="format">저장할 문서의 형식(일반적으로 HWP)</param>
    ''' <param name="arg">부가 정보 설정(일반적으로 lock:FALSE)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveAs(ByVal sFileName As String, ByVal format As Object, ByVal arg As Object) As Boolean
        Try
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPSAVE)
            ' This overload leaves the caret at the start of the document after saving.
            Me.MoveToBegin()
            SaveAs = AxHwpCtrl1.SaveAs(sFileName, format, arg)
        Catch ex As Exception
        Finally
            RaiseEvent EventSaveAs(LawEditor.FrameWork.Com.HWPWorkType.HWPIdle)
        End Try
    End Function

    ''' <summary>
    ''' 문서 출력(프린트) 및 결과 출력
    ''' </summary>
    ''' <returns>성공실패여부</returns>
    ''' <remarks></remarks>
    Public Function print() As Boolean
        Return (AxHwpCtrl1.PrintDocument())
    End Function

    ''' <summary>
    ''' 블럭으로 선탣한 text를 가져온다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedData() As String
        GetSelectedData = CStr(AxHwpCtrl1.GetTextFile("HWP", "saveblock"))
        ' CStr yields Nothing when the control returns nothing, so it is turned into an empty
        ' string.
        If GetSelectedData Is Nothing Then
            GetSelectedData = ""
        End If

        If GetSelectedData.Trim = "" Then
            ' A blank selection throws only when the reported version is below this threshold.
            ' Otherwise an empty string is returned.
            If Me.Version < UtilString.toInt("0x07000001") Then
                Throw New Exception("HWP 컨트롤의 GetTextFile 예외가 발생하였습니다.")
            End If
        End If

    End Function



End Class
