' Turns user actions on attached tables and forms into edited HWP document data, using a temporary
' LEHwpEdit per call that is loaded from a template or from the given data and read back with
' GetData. Deletion, move and full modification go through InsertDescrition, which appends a blue
' description to the index line and can swap the bracketed index text. It also clears a <전문개정>
' mark and reports it through a ByRef flag. Creation fills placeholders in a template file, and
' the move helpers rebuild the index line from other index text, returning plain and annotated
' data in an ATMoveInfo.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

''' <summary>
''' 별표(표)관련 사용자 행동(추가, 삭제, 수정, 이동)
''' </summary>
Public Class AttachedTableUserIntent

    ''' <summary>
    ''' 표가 포함된 데이터에 설명부분 추가
    ''' </summary>
    ''' <param name="indexDesc">Index 문자를 바꿔야 하는 경우에 사용</param>
    ''' <param name="lawrevChk">전문개정을 실행한 테이블일 경우</param>
    Private Shared Function InsertDescrition(ByVal attachedTableData As String, _
                                             ByVal description As String, _
                                             Optional ByVal indexDesc As String = "", _
                                             Optional ByRef lawrevChk As LawRevPartType = 0) As String
        ' Returns Nothing when the index already contains the description or when a thread
        ' interruption or abort is caught; otherwise it returns the whole edited document.
        Dim strData As String = Nothing
        Dim csol As New AttachedTableCreator()
        Using locHwp As New LEHwpEdit

            Try
                ' The data is loaded and read back before parsing, so MakeLawAttachedDtl works on
                ' the editor's GetData output rather than the raw input.
                locHwp.UtilHwp.SetData(attachedTableData, False)

                Dim adtl As AttachedTableDtl = csol.MakeLawAttachedDtl(locHwp.UtilHwp.GetData(False), LawRevPartType.별표除외)
                ' A <전문개정> mark sets lawrevChk for the caller: 별표을변경 when "<종전의" also appears,
                ' else 별표을추가. The mark is then searched from the index position and deleted before
                ' the description is appended.
                If adtl.IdxFullCont IsNot Nothing AndAlso adtl.IdxFullCont.Contains("<전문개정>") Then
                    '--전문개정을 진행한 테이블일 경우
                    If adtl.IdxFullCont.Contains("<종전의") Then
                        lawrevChk = LawRevPartType.별표을변경
                    Else
                        lawrevChk = LawRevPartType.별표을추가
                    End If

                    Dim pos As HwpCtrlPos = adtl.IdxPosition
                    locHwp.UtilHwp.SetPos(pos.List, pos.Para, pos.Pos)
                    locHwp.UtilHwp.findText("<전문개정>", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top)
                    locHwp.UtilHwp.Delete()
                Else
                    ' Without that mark, an index line already holding the description is left as
                    ' is and Nothing is returned, so repeating the same action does not add it
                    ' twice.
                    If adtl IsNot Nothing AndAlso adtl.IdxFullCont IsNot Nothing AndAlso adtl.IdxFullCont.Contains(description) Then
                        Return Nothing
                    End If
                End If

                ' The cursor goes to the index paragraph so the later MoveParaBegin and
                ' MoveParaEnd act on that line; with no position they act wherever SetData left
                ' the cursor.
                Dim idxCtrlPos As HwpCtrlPos = adtl.IdxPosition
                If idxCtrlPos IsNot Nothing Then
                    locHwp.UtilHwp.SetPos(idxCtrlPos.List, idxCtrlPos.Para, idxCtrlPos.Pos)
                End If

                ' Runs only for a nonblank indexDesc; DeleteTable and AllModifyTable pass an empty
                ' string, so only MoveTable reaches it.
                If indexDesc.Trim().Length > 0 AndAlso adtl.IdxFullCont IsNot Nothing AndAlso adtl.IdxFullCont.Contains("]") Then
                    '--index 부분 문자열이 존재할 경우
                    Dim locaSrc As String
                    Dim endPos As Integer

                    locHwp.UtilHwp.MoveParaBegin()

                    ' Takes the span from the first "[" through the first "]": for "[별표 1] <개정>"
                    ' endPos is 6 and the span is "[별표 1]"; that text is searched and indexDesc is
                    ' inserted at the match.
                    endPos = adtl.IdxFullCont.IndexOf("]") + 1
                    locaSrc = adtl.IdxFullCont.Substring(adtl.IdxFullCont.IndexOf("["), endPos - adtl.IdxFullCont.IndexOf("["))

                    locHwp.UtilHwp.findText(locaSrc, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top)
                    '--index 부분 문자열 text 교체
                    locHwp.UtilHwp.InsertText(indexDesc)

                End If

                ' The description is appended at the end of the index paragraph in blue, RGB(0, 0,
                ' 255).
                locHwp.UtilHwp.MoveParaEnd()
                locHwp.UtilHwp.InsertColorText(description, RGB(0, 0, 255))

                strData = locHwp.UtilHwp.GetData(False)
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try

        End Using

        Return strData
    End Function

    ''' <summary>
    ''' 다음 별표구분 
    '''  * 구분 : ...
    '''  * 대상별표 : ....
    '''  * 제목 : ...
    ''' </summary>
    Public Shared Function CreateNewTable(ByVal e As NewAttachedTable, ByVal bNew As Boolean) As String
        ' Passes the event's fields through; bNew decides whether the <신 설> mark is added.
        Dim strRet As String
        strRet = CreateNewAttachedTable(e.Description, e.Title, e.IsLandscape, e.LawTitle, bNew)

        Return strRet
    End Function

    ''' <summary>
    ''' Builds a new attached table or form from a template in the document folder and returns its
    ''' data, or Nothing if a thread interruption or abort is caught.
    ''' </summary>
    Private Shared Function CreateNewAttachedTable(ByVal description As String, ByVal AtFmTitle As String, ByVal isLandScape As Boolean, _
                                                   ByVal LawTitle As String, ByVal bNew As Boolean) As String
        Dim strRet As String = Nothing

        Dim nMainNo As Integer = 0
        Dim nSubNo As Integer = 0

        Dim myHwp As LEHwpEdit = Nothing
        Dim intTmptValue As Integer = 0

        Try

            ' Landscape picks AT_TMPT_01 and portrait AT_TMPT_02, so the default assignment is
            ' replaced in both branches.
            Dim temBasePart As String = RFiles.AT_TMPT_01
            If isLandScape Then
                temBasePart = RFiles.AT_TMPT_01
                intTmptValue = 1
            Else
                temBasePart = RFiles.AT_TMPT_02
            End If

            '--서식구분일 경우
            If description.StartsWith("[서식") Or description.Contains("별지 제") Then
                ' Form descriptions, those starting with "[서식" or containing "별지 제", switch to the
                ' FM templates and are rebuilt from their parsed numbers.
                If isLandScape Then
                    temBasePart = RFiles.FM_TMPT_01
                Else
                    temBasePart = RFiles.FM_TMPT_02
                End If

                ' Replace removes every "[" and "]", not just the outer pair, before the numbers
                ' are parsed.
                description = description.Trim
                If description.StartsWith("[") Then
                    description = description.Replace("[", "")
                End If

                If description.EndsWith("]") Then
                    description = description.Replace("]", "")
                End If

                IndexParser.ITEM_NO(description, LawPartType.NAME_FM, nMainNo, nSubNo)

                ' Example: nMainNo 3 and nSubNo 2 give "3호의2", and the description becomes "
                ' LawTitle [별지 제3호의2서식]" with a leading space; nSubNo 0 leaves just "3호".
                Dim strMNo = CStr(nMainNo) & "호"
                If nSubNo > 0 Then
                    strMNo += "의" & CStr(nSubNo)
                End If
                description = String.Format(" {0} [별지 제{1}서식]", LawTitle, strMNo)
            End If

            myHwp = New LEHwpEdit
            ' The placeholders searched below must exist in the opened template, or the matching
            ' insert is skipped.
            myHwp.UtilHwp.Open(UtilFolder.GetDocFolder() & "\" & temBasePart, 1, False)
            myHwp.UtilHwp.MovePos(2)

            '--"서식정보" 입력
            ' 기존에는 단순히 "[별표 제~호서식]"형태로만 입력했지만 
            ' 2009.01.21부터 Punc.Combo에서 제일 상단에 표시되는 문장은
            ' "서식정보"(관리배포하는 파일명중 "참고_파일명용_서식정보.hwp"에서 적용되는 문장)으로 한다.
            ' if-clause 기능이 작동하므로 if-clause를 사용한다.
            With myHwp.UtilHwp
                ' The description goes where the 서식정보 placeholder is found; if it is absent,
                ' nothing is inserted.
                If .findText("*^서식정보^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top) Then
                    myHwp.UtilHwp.InsertText(description)
                End If
            End With

            '--신설이면 "<신설>입력
            If bNew Then
                ' Inserted at the current cursor, which follows the description when the
                ' placeholder was found.
                myHwp.UtilHwp.InsertColorText(Space(1) & "<신 설>", RGB(0, 0, 255))
            End If

            With myHwp.UtilHwp
                If .findText("*^서식명칭^*", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top) Then
                    ' A title ending in "관련)" is split at its last "(". For "허가신청서 (제5조 관련)",
                    ' mainPart is "허가신청서" and framePart is " (제5조 관련)". The two are inserted
                    ' separately with a setUnderLine call between them.
                    If AtFmTitle.Contains("(") And AtFmTitle.Trim.EndsWith("관련)") Then
                        Dim currentTitle As String = AtFmTitle.Substring(0, AtFmTitle.LastIndexOf("("))
                        Dim mainPart As String = UtilString.TrimRight(currentTitle)
                        Dim framePart As String = AtFmTitle.Substring(mainPart.Length)

                        myHwp.UtilHwp.InsertText(mainPart)
                        myHwp.UtilHwp.setUnderLine(False, , False)
                        myHwp.UtilHwp.InsertText(framePart)
                    Else
                        myHwp.UtilHwp.InsertText(AtFmTitle)

                    End If
                End If

            End With

            strRet = myHwp.UtilHwp.GetData(False)
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' The editor is disposed here on every path, including a rethrown exception.
            If Not myHwp Is Nothing Then
                myHwp.Dispose()
            End If

        End Try
        Return strRet
    End Function

    ''' <summary>
    ''' 테이블 삭제
    ''' </summary>
    Public Shared Function DeleteTable(ByVal e As DelAttachedTable) As String
        Dim strRet As String = Nothing
        Dim strData As String = e.Data
        ' The leading space separates the appended description from the index text; the empty
        ' index text keeps the bracketed index unchanged.
        Dim strDec As String = Space(1) & e.Description
        Dim strDes As String = ""

        ' Returns Nothing when the index already holds this description.
        strRet = InsertDescrition(strData, strDec, strDes)

        Return strRet
    End Function


    ''' <summary>
    ''' Rewrites the origin table's index line as the target table's index content followed by the
    ''' description. NowData is the origin input unchanged, and RevData is the edited data with the
    ''' description appended again in blue.
    ''' </summary>
    Private Shared Function MoveAttachedTable(ByVal originTableData As String, ByVal targetTableData As String, ByVal description As String) As ATMoveInfo

        Dim info As New ATMoveInfo With {.NowData = Nothing, .RevData = Nothing}

        Dim csol As New AttachedTableCreator()

        Using locHwp As New LEHwpEdit

            Dim adtlRev As AttachedTableDtl = csol.MakeLawAttachedDtl(originTableData, LawRevPartType.별표除외)

            Dim startPos As Integer = If(adtlRev.IdxFullCont Is Nothing, -1, adtlRev.IdxFullCont.IndexOf("<"))
            Dim endPos As Integer = If(adtlRev.IdxFullCont Is Nothing, -1, adtlRev.IdxFullCont.Length - 1)
            Dim PreStr As String = String.Empty

            If startPos <> -1 Then
                PreStr = adtlRev.IdxFullCont.Substring(startPos, endPos - startPos + 1)
            End If

            Dim adtlRev2 As AttachedTableDtl = csol.MakeLawAttachedDtl(targetTableData, LawRevPartType.별표除외)
            Dim preIdx As String = adtlRev2.IdxFullCont

            Dim idxCtrlPos As HwpCtrlPos = adtlRev.IdxPosition

            Dim tempIdxCtrlPos As New HwpCtrlPos()

            locHwp.UtilHwp.SetData(originTableData, False)
            If Not idxCtrlPos Is Nothing Then
                locHwp.UtilHwp.SetPos(idxCtrlPos.List, idxCtrlPos.Para, idxCtrlPos.Pos)
            End If
            ' MoveParaEnd followed by GetPos records where the index paragraph ends; the selection
            ' then runs from the index position to that point and is deleted.
            locHwp.UtilHwp.MoveParaEnd()
            locHwp.UtilHwp.GetPos(tempIdxCtrlPos.List, tempIdxCtrlPos.Para, tempIdxCtrlPos.Pos)
            If Not idxCtrlPos Is Nothing Then
                locHwp.UtilHwp.SelectText(idxCtrlPos.Para, idxCtrlPos.Pos, tempIdxCtrlPos.Para, tempIdxCtrlPos.Pos)
            End If
            locHwp.UtilHwp.Delete()
            locHwp.UtilHwp.MoveParaBegin()

            ' The font is set before inserting, so the rewritten index text takes it.
            locHwp.UtilHwp.hwpCtrlSetFont(13, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
            locHwp.UtilHwp.InsertText(preIdx & Space(1) & description)

            info.NowData = originTableData

            locHwp.UtilHwp.InsertColorText(Space(1) & description, RGB(0, 0, 255))
            info.RevData = locHwp.UtilHwp.GetData(False)

        End Using

        Return info

    End Function

    ''' <summary>
    ''' Same rewrite, but the new index text is given directly and is followed by the origin index's
    ''' tail from its first "&lt;". NowData is read before the blue description is added, so it
    ''' already holds the rewritten line.
    ''' </summary>
    Private Shared Function MoveAttachedTableToNew(ByVal originTableData As String, ByVal targetIdxCont As String, ByVal description As String) As ATMoveInfo

        Dim info As New ATMoveInfo With {.NowData = Nothing, .RevData = Nothing}

        Dim csol As New AttachedTableCreator()

        Using locHwp As New LEHwpEdit

            Dim adtlRev As AttachedTableDtl = csol.MakeLawAttachedDtl(originTableData, LawRevPartType.별표除외)

            Dim startPos As Integer = -1
            If Not adtlRev.IdxFullCont Is Nothing Then
                startPos = adtlRev.IdxFullCont.IndexOf("<")
            End If

            Dim endPos As Integer = -1
            If Not adtlRev.IdxFullCont Is Nothing Then
                endPos = adtlRev.IdxFullCont.Length - 1
            End If

            Dim PreStr As String = String.Empty

            ' Example: "[별표 2] <개정>" has startPos 7 and endPos 10, so PreStr is "<개정>"; with no
            ' "<" it stays empty.
            If startPos <> -1 Then
                PreStr = adtlRev.IdxFullCont.Substring(startPos, endPos - startPos + 1)
            End If

            Dim preIdx As String = targetIdxCont

            Dim idxCtrlPos As HwpCtrlPos = adtlRev.IdxPosition

            Dim tempIdxCtrlPos As New HwpCtrlPos()

            locHwp.UtilHwp.SetData(originTableData, False)

            If Not idxCtrlPos Is Nothing Then
                locHwp.UtilHwp.SetPos(idxCtrlPos.List, idxCtrlPos.Para, idxCtrlPos.Pos)
            End If

            locHwp.UtilHwp.MoveParaEnd()

            If Not tempIdxCtrlPos Is Nothing Then
                locHwp.UtilHwp.GetPos(tempIdxCtrlPos.List, tempIdxCtrlPos.Para, tempIdxCtrlPos.Pos)
            End If

            If Not idxCtrlPos Is Nothing Then
                locHwp.UtilHwp.SelectText(idxCtrlPos.Para, idxCtrlPos.Pos, tempIdxCtrlPos.Para, tempIdxCtrlPos.Pos)
            End If
            locHwp.UtilHwp.Delete()
            locHwp.UtilHwp.MoveParaBegin()

            locHwp.UtilHwp.hwpCtrlSetFont(13, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
            locHwp.UtilHwp.InsertText(preIdx & Space(1) & PreStr)

            info.NowData = locHwp.UtilHwp.GetData(False)

            locHwp.UtilHwp.InsertColorText(Space(1) & description, RGB(0, 0, 255))
            info.RevData = locHwp.UtilHwp.GetData(False)

        End Using

        Return info

    End Function


    ''' <summary>
    ''' 별표 이동
    ''' HWPCTRL의 별표문서를 열기
    ''' '법률' 이하 __ (사용자에 의해서 입력한 title)
    '''  * 구분 : 이동 (__별표로)
    '''  * 대상별표 : 제__호 (__별표:변경명칭)
    ''' 
    ''' </summary>
    Public Shared Function MoveTableBak(ByRef e As MoveAttachedTable, Optional ByVal isNew As Boolean = False) As String
        ' Results come back through the ByRef e: OriginData gets NowData and TargetData gets
        ' RevData, while the return value stays Nothing.
        Dim strRet As String = Nothing
        ' table tag의 값을 변경 시킨다.
        Dim strOriginData As String = e.OriginData
        Dim strTargetData As String = e.TargetData
        Dim nowData As String
        Dim revData As String

        Dim strOriginTitle As String = e.Description

        Dim moveResult As ATMoveInfo
        ' With isNew, TargetData is used directly as the new index text instead of a table to
        ' parse.
        If isNew = False Then
            moveResult = MoveAttachedTable(strOriginData, strTargetData, strOriginTitle)
        Else
            moveResult = MoveAttachedTableToNew(strOriginData, strTargetData, strOriginTitle)
        End If

        nowData = moveResult.NowData

        revData = moveResult.RevData

        e.OriginData = nowData
        e.TargetData = revData

        Return strRet
    End Function

    ''' <summary>
    ''' Appends the description and, when indexDesc is nonblank, swaps the bracketed index text for
    ''' it.
    ''' </summary>
    Public Shared Function MoveTable(ByVal e As AllModifyAttachedTable, ByVal indexDesc As String) As String
        Dim strRet As String = Nothing

        Dim strData As String = e.Data
        Dim strDec As String = Space(1) & e.Description
        Dim strIndexDesc As String = indexDesc
        strRet = InsertDescrition(strData, strDec, strIndexDesc)

        Return strRet
    End Function

    ''' <summary>
    ''' newrevChk is passed ByRef into InsertDescrition, so the caller learns whether a &lt;전문개정&gt;
    ''' mark was found and removed; otherwise it keeps its value.
    ''' </summary>
    Public Shared Function AllModifyTable(ByVal e As AllModifyAttachedTable, Optional ByRef newrevChk As LawRevPartType = 0) As String

        Dim strRet As String = Nothing

        Dim strData As String = e.Data
        Dim strDec As String = Space(1) & e.Description
        Dim strIndexDesc As String = ""
        strRet = InsertDescrition(strData, strDec, strIndexDesc, newrevChk)

        Return strRet
    End Function

    ''' <summary>
    ''' Holds the NowData and RevData pair filled by the two move helpers.
    ''' </summary>
    Public Class ATMoveInfo
        Public Property NowData As String
        Public Property RevData As String
    End Class
End Class
