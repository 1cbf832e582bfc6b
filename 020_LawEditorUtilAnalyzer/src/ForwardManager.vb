' Runs the front stage of revision-document analysis. The four ForwardBase phase methods choose,
' by AzData.ViewMainLawData.LawRevType, between abstract hooks that subclasses supply for the 개정문
' form and for every other form. All members share AzData, whose HwpRevContHwpData string holds
' the revision text; each edit loads that string into a short-lived LEHwpEdit, changes it, reads
' it back with GetData and disposes the control. Attached tables (BY_LA) and forms (BY_FM) are
' parsed into revCoreData lists, or given placeholder entries when not downloaded. They are then
' colored and appended through InputNewAllRevAtFm, ATFMCmdConAdd and the recursive
' insertAttachedData.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com

''' <summary>
''' [개정문 분석] 앞단계 처리 클래스: 구조화 및 앞단계 저장및 Diff 작업
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ForwardManager
    Implements ForwardBase

    ''' <summary>
    ''' Shared analysis state for every phase and helper below, set only by the constructor. Its
    ''' ViewMainLawData selects the branch in each phase, and its HwpRevContHwpData string is
    ''' rewritten in place by the revision-text steps.
    ''' </summary>
    Friend AzData As AnalyzerData '분석단위에서 처리된 데이터 모음

    ''' <summary>
    ''' Hooks for the 개정문 form: StructCreate calls StructCreateRev, and StructDataPrint calls
    ''' StructDataPrintRev, only when LawRevType is 개정문.
    ''' </summary>
    Friend MustOverride Sub StructCreateRev()
    Friend MustOverride Sub StructDataPrintRev()
    ''' <summary>
    ''' Hooks for every other LawRevType, including 제정 and 전부개정, reached through the Case Else
    ''' branches of the same phase methods.
    ''' </summary>
    Friend MustOverride Sub StructCreateRevEtc()
    Friend MustOverride Sub StructDataPrintRevEtc()


    ''' <summary>
    ''' Keeps the caller's analysis object. No member checks it for Nothing, so every phase relies
    ''' on it and its ViewMainLawData being set.
    ''' </summary>
    Public Sub New(ByVal AzData As AnalyzerData)
        Me.AzData = AzData
    End Sub

    ''' <summary>
    ''' PHASE1 : 구조체 생성
    ''' </summary>
    ''' <remarks>개정문 형식이면 개정문 구조생성, 아니면 제개정/기타 구조생성</remarks>
    Public Sub StructCreate() Implements ForwardBase.StructCreate
        ' Only 개정문 takes the revision branch; any other value, including one this Select does not
        ' name, falls to StructCreateRevEtc.
        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.개정문 '개정문일 경우 
                StructCreateRev()
            Case Else
                StructCreateRevEtc()
        End Select
    End Sub

    ''' <summary>
    ''' PHASE2 : 구조화및 사용자의도 구조 데이터 출력
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StructDataPrint() Implements ForwardBase.StructDataPrint
        ' Uses the same split as StructCreate, so a subclass's hooks pair up: a document
        ' structured by StructCreateRev is printed by StructDataPrintRev.
        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.개정문 '개정문일 경우 
                StructDataPrintRev()
            Case Else
                StructDataPrintRevEtc()
        End Select
    End Sub

    ''' <summary>
    ''' PHASE3 : 기타 작업 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DataEtcProcess() Implements ForwardBase.DataEtcProcess
    End Sub

    ''' <summary>
    ''' PHASE4 : Diff작업
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StructDataDiff() Implements ForwardBase.StructDataDiff
        ' The diff phase has work only for the 개정문 form; for every other LawRevType the call
        ' returns without changes.
        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.개정문
                DataDiffRevision()
        End Select
    End Sub
    ''' <summary>
    ''' [개정문 용] 신구문을 숨김조회를 통하여 삭제
    ''' </summary>
    ''' <param name="ref_rev_hwpd">변경될 hwp string data</param>
    ''' <remarks></remarks>
    Public Shared Sub removeNewAllRevAtFm(ByRef ref_rev_hwpd As String)
        ' Trims the HWP data passed by reference. The whole text is dropped when its first
        ' paragraph holds an object or a 전체개정 command. Otherwise everything from the break before
        ' the paragraph where KeyIndicator's curline first reads 2 to the end is cut, and with
        ' neither case the text is kept. The result comes back from a throwaway LEHwpEdit.
        Dim iRow As Long
        Dim iPara As Long
        Dim idx As Long
        Dim iRowNext As Long
        Dim iParaNext As Long
        Dim idxNext As Long
        Dim iRowBegin As Long
        Dim iParaBegin As Long
        Dim idxBegin As Long

        Dim iRowEndThread As Long
        Dim iParaEndThread As Long
        Dim idxEndThread As Long
        Dim iRowBeginNext As Long
        Dim iParaBeginNext As Long
        Dim idxBeginNext As Long
        Dim iParaPrev As Long
        Dim Cntx As Integer
        Dim Cnty As Integer
        Dim nPage As Short
        ' Out-parameters filled by KeyIndicator on each pass of the paragraph walk below.
        Dim ncolor, nPrnPage, nSecCnt, curline As Integer

        ' Receive the end of the paragraph before the cut point, which becomes the start of the
        ' deleted range.
        Dim rowBeginAfterEndThread, paraBeginAfterEndThread, posBeginAfterEndThread As Integer

        Dim hwpCtrl As LEHwpEdit = Nothing
        Try
            hwpCtrl = New LEHwpEdit
            hwpCtrl.UtilHwp.SetData(ref_rev_hwpd, False)
            '내용이 없는 경우 데이터 클리어후 , 하나의 문단이 리턴됨.- 삽입라인 연결라인 시 처리 후 확인
            If hwpCtrl.UtilHwp.getLastPara = 0 AndAlso hwpCtrl.UtilHwp.hasObjectInLine(-1) AndAlso hwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
                '내부 컨트롤이 있고 텍스트가 있는경우
                hwpCtrl.UtilHwp.SelectAll()
                ' A single paragraph that holds an embedded object plus visible text is emptied
                ' before any position is read, so the positions below describe the cleared
                ' document.
                hwpCtrl.UtilHwp.Delete()
            End If

            ' End of the document; iPara and idx become the far end of the range deleted in the
            ' curline = 2 branch.
            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            hwpCtrl.UtilHwp.GetPos(iRow, iPara, idx) '마지막 포지션.

            ' Start of the document goes into the Next triple, which the paragraph walk advances;
            ' the following GetPos records the same start in the Begin triple.
            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            hwpCtrl.UtilHwp.GetPos(iRowNext, iParaNext, idxNext) '전체 처음 포지션.

            hwpCtrl.UtilHwp.GetPos(iRowBegin, iParaBegin, idxBegin)

            ' -1 makes the first loop test pass unless GetPos itself reported paragraph -1;
            ' afterwards iParaPrev holds the index from before each step.
            iParaPrev = -1

            hwpCtrl.UtilHwp.MoveFileTop()

            ' -1 means no whole-document delete. The checks below set it to the first paragraph
            ' index when the text is to be dropped entirely.
            iParaEndThread = -1

            'Ctrl + Self + L : 줄 그리기 만 있는것은 삭제 처리.
            If hwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                iParaEndThread = iParaNext
            Else
                Dim tmp As String = ""
                tmp = hwpCtrl.UtilHwp.GetParaText(-1)
                If tmp.Trim.Length > 0 Then
                    Dim rcp As RevCommandParser = Nothing
                    rcp = New RevCommandParser()
                    ' A first line that RevCommandParser classifies as a 전체개정 command also
                    ' triggers the whole-document delete; a blank first line never does.
                    If rcp.getCommandType(tmp, Nothing) = RevCommandDescType.전체개정 Then
                        iParaEndThread = iParaNext
                    End If
                End If
            End If

            ' After deleting everything, the empty document is selected again so Copy below has a
            ' selection to act on.
            If iParaEndThread >= 0 Then '그리기 만 있거나 전체개정 명령어 라인
                hwpCtrl.UtilHwp.SelectAll()
                hwpCtrl.UtilHwp.Delete()
                hwpCtrl.UtilHwp.SelectAll()
            Else
                ' Walks one paragraph per pass. When moveNextPara no longer changes the paragraph
                ' index, iParaNext equals iParaPrev and the walk ends at the last paragraph.
                While iParaNext <> iParaPrev
                    ' Stops at the first paragraph where curline reads 2 and keeps its position;
                    ' values above 2 are only logged and the walk goes on.
                    hwpCtrl.UtilHwp.KeyIndicator(nSecCnt, curline, nPrnPage, Cntx, Cnty, ncolor, nPage, "")
                    If curline = 2 Then
                        hwpCtrl.UtilHwp.GetPos(iRowEndThread, iParaEndThread, idxEndThread)
                        Exit While
                    ElseIf curline > 2 Then
                        '줄수 3줄이상이면 로깅
                        UtilLog.DateLog(CStr(curline))
                    End If

                    ' Advances and then reads back the index; iParaPrev keeps the old value so the
                    ' loop test can see when the move had no effect.
                    hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                    hwpCtrl.UtilHwp.GetPos(iRowBeginNext, iParaBeginNext, idxBeginNext)
                    iParaPrev = iParaNext
                    hwpCtrl.UtilHwp.GetPos(iRowNext, iParaNext, idxNext)
                End While

                ' curline still holds the last value read, so 2 here means the walk stopped early
                ' rather than reaching the end. Example: with paragraphs 0 to 5 and curline
                ' reading 2 at paragraph 3, the cursor goes to the end of paragraph 2. The range
                ' up to the end of paragraph 5 is deleted, leaving paragraphs 0 to 2.
                If curline = 2 Then
                    hwpCtrl.UtilHwp.SetPos(iRowEndThread, iParaEndThread, idxEndThread)
                    hwpCtrl.UtilHwp.MovePrevPara()
                    hwpCtrl.UtilHwp.MoveParaEnd()
                    hwpCtrl.UtilHwp.GetPos(rowBeginAfterEndThread, paraBeginAfterEndThread, posBeginAfterEndThread)
                    ' SelectText takes only paragraph and position, so the row values read
                    ' alongside them play no part in the selection.
                    hwpCtrl.UtilHwp.SelectText(paraBeginAfterEndThread, posBeginAfterEndThread _
                                           , iPara, idx)
                    hwpCtrl.UtilHwp.Delete()
                Else
                    ' No cut point was found, so the whole text is selected and kept as it is.
                    hwpCtrl.UtilHwp.SelectAll()
                End If
            End If

            hwpCtrl.UtilHwp.Copy()
            ' The caller's string is replaced with the edited document. When a thread abort or
            ' interrupt is caught before this point, the string keeps its original value.
            ref_rev_hwpd = hwpCtrl.UtilHwp.GetData(False)

        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on every exit path, including the swallowed thread exceptions, so the editor
            ' control is released.
            If hwpCtrl IsNot Nothing Then
                hwpCtrl.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' [개정문 용] 첨부 문서 데이터 개정문에 추가
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InputNewAllRevAtFm(ByVal revCoreData As RevCoreData, _
                                  ByVal lawViewMainLawDataList As LawViewMainLawData, _
                                  ByRef sRevContHwpData As String)
        ' Appends the attached tables and then the forms to the revision text, both through one
        ' editor control loaded once with sRevContHwpData. Each ATFMCmdConAdd call may replace
        ' sRevContHwpData, so the caller's string ends up with both kinds added.
        Dim cmdHwpCtrl As LEHwpEdit = Nothing
        Try
            cmdHwpCtrl = New LEHwpEdit()
            cmdHwpCtrl.UtilHwp.SetData(sRevContHwpData, False)
            ' Tables come from m_byla_tbl_list and are handled before forms from m_bylf_doc_list,
            ' so their text is added first.
            ATFMCmdConAdd(LawViewType.BY_LA, lawViewMainLawDataList, revCoreData.m_byla_tbl_list, cmdHwpCtrl, sRevContHwpData)
            ATFMCmdConAdd(LawViewType.BY_FM, lawViewMainLawDataList, revCoreData.m_bylf_doc_list, cmdHwpCtrl, sRevContHwpData)
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            If cmdHwpCtrl IsNot Nothing Then
                cmdHwpCtrl.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 별표추가함수, 서식 추가 함수
    ''' </summary>
    ''' <param name="LawViewType">첨부파일 타입</param>
    ''' <param name="DocList">첨부파일 리스트</param>
    ''' <param name="cmdHwpCtrl">HWP컨트롤</param>
    ''' <remarks></remarks>
    Private Sub ATFMCmdConAdd(ByVal LawViewType As LawViewType, _
                           ByVal lawViewMainLawDataList As LawViewMainLawData, _
                          ByVal DocList As List(Of AttachedTable), _
                          ByVal cmdHwpCtrl As LEHwpEdit, _
                          ByRef sRevContHwpData As String)
        ' For one attachment kind, decides which entries to add to the revision text and hands
        ' each to insertAttachedData. A failure is logged, not thrown, so it stops the remaining
        ' entries of that kind but not the caller.
        Try
            ' Every IsUpdate is cleared first. insertAttachedData sets it when it adds an entry,
            ' which is how entries inserted early by its recursion are skipped later in this loop.
            For Each atObj In DocList
                atObj.IsUpdate = False
            Next

            For Each atObject In DocList
                Dim mainLawDataSub = lawViewMainLawDataList.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(atObject.m_law_key)
                ' Entries with no view data found by m_law_key are not added.
                If mainLawDataSub Is Nothing Then
                    Continue For
                End If
                If atObject.IsUpdate = True Then
                    Continue For
                End If
                '첨부에 존재하는 기존 라인 검사----------------------
                If atObject.LawRevPartType = LawRevPartType.신설 Then
                    ' Current and revision text become arrays of non-empty lines, split on
                    ' NEWLINE_SEPERATE_SYMBOL after NTrim. Their lengths decide below whether a
                    ' new entry with a blank or 삭제 title is added.
                    Dim cat() = UtilString.NTrim(UtilHwpCtrl.getHwpText(mainLawDataSub.LawViewHwpData(LawWorkDetType.CURRENT).HwpData), False).Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    Dim vat() = UtilString.NTrim(UtilHwpCtrl.getHwpText(mainLawDataSub.LawViewHwpData(LawWorkDetType.REVISION).HwpData), False).Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                    Try
                        ' Only a blank title, or one starting with 삭제, is replaced from the
                        ' revision text. The first non-blank line is passed over, and the next
                        ' line not ending in 쪽 becomes the candidate.
                        If mainLawDataSub.LawTitle.Trim.Length = 0 OrElse mainLawDataSub.LawTitle.StartsWith("삭제") Then

                            Dim cnt As Boolean = False
                            For Each Line In vat
                                If Line.Trim.Length = 0 Then
                                    Continue For
                                End If
                                If cnt = False Then
                                    cnt = True
                                Else
                                    ' Closing brackets are stripped before the test, so a page
                                    ' line such as '- 3쪽)' counts as ending in 쪽 and is passed
                                    ' over.
                                    If Not Line.Replace(")", "").Replace(">", "").Replace(")", "").Replace("]", "").EndsWith("쪽") Then
                                        If LawViewType = LawViewType.BY_LA Then
                                            ' For tables, the candidate is taken only if it
                                            ' contains 관련) after its first character, or the old
                                            ' title has 삭제 after its first character. In every
                                            ' case the search ends at the first candidate.
                                            If Line.Trim.IndexOf("관련)") > 0 OrElse mainLawDataSub.LawTitle.IndexOf("삭제") > 0 Then
                                                mainLawDataSub.LawTitle = Line
                                                Exit For
                                            Else
                                                Exit For
                                            End If
                                        Else
                                            ' For forms, the first candidate line always becomes
                                            ' the title.
                                            mainLawDataSub.LawTitle = Line
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                            ' With more than two lines in both texts the entry is not added; an
                            ' entry with a usable title never reaches this check. Example: 4
                            ' current and 3 revision lines skip the entry, while 4 and 2 go on to
                            ' the type check.
                            If cat.Length > 2 And vat.Length > 2 Then
                                Continue For
                            End If
                        End If
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If
                '현행 3줄이상
                '--------------------- 개정코드 검사 기타개정 일경우 신설는 추가하는 로직을 추가
                If AzData.ViewMainLawData.LawRevType = LawRevType.전부개정 OrElse _
                   AzData.ViewMainLawData.LawRevType = LawRevType.제정 OrElse _
                   mainLawDataSub.LawRevPartType = LawRevPartType.신설 OrElse _
                   mainLawDataSub.LawRevPartType = LawRevPartType.단순개정 Then

                    ' The whole DocList is passed so insertAttachedData can first add pending
                    ' entries of this kind that sort earlier.
                    insertAttachedData(LawViewType, lawViewMainLawDataList, DocList, atObject, cmdHwpCtrl, sRevContHwpData)

                End If
            Next
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    Public Sub insertAttachedData(ByVal LawViewType As LawViewType, _
                                  ByVal lawViewMainLawDataList As LawViewMainLawData, _
                                  ByVal DocList As List(Of AttachedTable), _
                                  ByRef atfmObject_request As AttachedTable, _
                                  ByVal cmdHwpCtrl As LEHwpEdit, _
                                  ByRef sRevContHwpData As String)
        ' Adds one attachment to the revision text after recursively adding pending entries that
        ' sort before it. It then stores the colored revision HWP back into the view data and
        ' appends the attachment through LawUtil.AddAtRevCont.
        Try
            Dim AtFmCurHwp, AtFmRevHwp As String
            ' Marked before anything else, so the recursive calls below skip this entry and cannot
            ' loop back to it. ATFMCmdConAdd also skips it afterwards, even when the lookup below
            ' finds nothing.
            atfmObject_request.IsUpdate = True
            Dim selectedAtData = lawViewMainLawDataList.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(atfmObject_request.m_law_key)

            'null 일경우 삭제등으로인한 삽입 취소
            If selectedAtData Is Nothing Then
                Return
            End If

            'BY삽입 순서 조절 ************
            For Each atObject In DocList
                ' Ordering pass: every other entry that is not yet added, has IsDownloaded False,
                ' has view data and has a smaller SortColumn is added first when its type
                ' qualifies. Example: adding the entry at SortColumn 5 while a pending 신설 entry
                ' sits at 2 inserts the one at 2 first.
                Dim mainLawDataSub = lawViewMainLawDataList.LawViewLawSubUtil(LawViewType, Nothing).GetLawData(atObject.m_law_key)
                If mainLawDataSub Is Nothing Then
                    Continue For
                End If
                If atObject.IsUpdate = True Then
                    Continue For
                End If
                If atObject.IsDownloaded Then
                    Continue For
                End If
                If atObject.m_law_key = atfmObject_request.m_law_key Then
                    Continue For
                End If
                '행번호가 작으면 먼저 삽입
                If mainLawDataSub.SortColumn < selectedAtData.SortColumn Then
                    ' The < test compares LawRevPartType values numerically, so it admits every
                    ' value below 단순개정 as well as 신설.
                    If mainLawDataSub.LawRevPartType = LawRevPartType.신설 OrElse mainLawDataSub.LawRevPartType < LawRevPartType.단순개정 Then
                        insertAttachedData(LawViewType, lawViewMainLawDataList, DocList, atObject, cmdHwpCtrl, sRevContHwpData)
                    End If
                End If
            Next
            '현행 HWPDATA
            AtFmCurHwp = selectedAtData.LawViewHwpData(LawWorkDetType.REVISION).HwpData
            ' Reads the REVISION slot of the view data and marks it against RevAttachedTable with
            ' InitAtColoring. That result feeds both the stored view text and the map passed to
            ' AddAtRevCont.
            AtFmRevHwp = AttachedTableColoring.InitAtColoring(AtFmCurHwp, atfmObject_request.RevAttachedTable)

            '개정문 주석처리
            Dim strAddHwp As String = AtFmRevHwp

            ' With revision groups present, CurRevColoring adds their marks on top; without them
            ' the stored text is the InitAtColoring result unchanged.
            If atfmObject_request.m_rev_grp_list IsNot Nothing Then
                strAddHwp = AttachedTableColoring.CurRevColoring(AtFmRevHwp, atfmObject_request.m_rev_grp_list, LawWorkDetType.REVISION, LawViewType)
            End If
            '현행부 원복
            selectedAtData.LawViewHwpData(LawWorkDetType.REVISION).HwpData = strAddHwp

            ' The map is built from AtFmRevHwp, so the CurRevColoring marks go only into the
            ' stored view data, not into the appended text. AddAtRevCont works on the control the
            ' caller passed, and its returned string replaces the revision text after every
            ' insertion, nested ones included.
            Dim mapData = AttachedTableColoring.AddAtColoring(AtFmRevHwp, atfmObject_request.RevAttachedTable, Me.AzData.revCoreData.workspaceDataList.LawMainDataType)
            '마지막 위치에 추가
            '실제 개정문 추가
            sRevContHwpData = LawUtil.AddAtRevCont(cmdHwpCtrl, mapData)
        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '----------------- 개정문 전용----------------------
    ''' <summary>
    ''' [제개정 정보용] 제개정 갯수에 따른 순서변경
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub DataDiffRevision()
        ' Runs the 개정문 diff phase in order: parse the revision text, prune user intents that no
        ' longer map onto parts, run RevisionAnalyzer, and prefix titles fetched for future-dated
        ' laws. It then removes an existing command block and applies bundle word changes, moving
        ' progress to 95 and 100 when the loading window is shown.
        Dim bIsSingleExec = False
        ' A document parser for the BEFORE context is fed the current revision text before the
        ' intent and diff steps.
        Dim docParserRaw = AzData.revCoreData.getDocumentParser(LawWorkDetType.BEFORE, LawViewType.BY_CTXT, True)
        docParserRaw.toObject(AzData.HwpRevContHwpData, False, False)

        ' bIsSingleExec is only ever set for table or form views, either by AzData.IsSingleExec or
        ' by any revision command group marked m_is_fixed_revl. It later skips the command-block
        ' removal.
        If (AzData.viewType = LawViewType.BY_LA Or AzData.viewType = LawViewType.BY_FM) Then
            If AzData.IsSingleExec Then
                bIsSingleExec = True
            ElseIf AzData.revCoreData.m_revl_grp_list IsNot Nothing Then
                For Each revl_grp_info As RevCommandGroup In AzData.revCoreData.m_revl_grp_list
                    If revl_grp_info.m_is_fixed_revl Then
                        bIsSingleExec = True
                        Exit For
                    End If
                Next
            End If
        End If
        '----------------- 현행정보 찾기 (사용자 의도 삽입)---------------
        Dim cut As LawViewMainUtilRangeChange = Nothing
        cut = New LawViewMainUtilRangeChange(AzData.ViewMainLawData)

        Try
            If AzData.revCoreData Is Nothing = False AndAlso AzData.ViewMainLawData.LawViewUserIntent IsNot Nothing AndAlso AzData.ViewMainLawData.LawViewUserIntent.Count > 0 Then
                ' Walks the intents from last to first because failing ones are removed with
                ' RemoveAt; going backward keeps the indexes still to be visited valid.
                For intI = AzData.ViewMainLawData.LawViewUserIntent.Count - 1 To 0 Step -1
                    Dim userIntent As LawViewUserIntent = Nothing
                    userIntent = AzData.ViewMainLawData.LawViewUserIntent(intI)
                    ' Only intents whose isTabeob flag matches revCoreData's m_is_othr_tab are
                    ' checked; the rest are kept untouched.
                    If userIntent.isTabeob = AzData.revCoreData.m_is_othr_tab Then
                        If userIntent.workViewType = LawViewType.BY_CTXT Then
                            If AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing = False Then
                                ' Body intents are rebuilt and then mapped onto the modified part
                                ' list; an intent that no longer maps is dropped.
                                cut.rebuildIntent(userIntent)
                                If cut.mapPartToIntent(AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, userIntent) = False Then
                                    '삭제 의도
                                    AzData.ViewMainLawData.LawViewUserIntent.RemoveAt(intI)
                                End If
                            End If
                        ElseIf userIntent.workViewType = LawViewType.BY_AD Then
                            If AzData.revCoreData.m_ad_docs IsNot Nothing AndAlso AzData.revCoreData.m_ad_docs.Count > 0 Then
                                For Each lawAD As LawAD In AzData.revCoreData.m_ad_docs
                                    ' News intents are matched to the document whose m_pub_no
                                    ' equals the first pIndexDescList entry, and only that first
                                    ' match is tried.
                                    If userIntent.pIndexDescList.Count > 0 AndAlso lawAD.m_pub_no = userIntent.pIndexDescList(0) Then
                                        If cut.mapPartToIntent(lawAD.RevLawPartList, userIntent) = False Then
                                            '삭제 의도
                                            AzData.ViewMainLawData.LawViewUserIntent.RemoveAt(intI)
                                            Exit For
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                        ElseIf userIntent.workViewType = LawViewType.BY_LA Then
                            If AzData.revCoreData.m_byla_tbl_list IsNot Nothing AndAlso AzData.revCoreData.m_byla_tbl_list.Count > 0 Then
                                For Each at In AzData.revCoreData.m_byla_tbl_list
                                    ' Table intents are matched by RevAttachedTable.Idx against
                                    ' the first pIndexDescList entry. Unlike the news branch, the
                                    ' scan does not stop at a match; forms below work the same way
                                    ' with m_bylf_doc_list.
                                    If at.RevAttachedTable Is Nothing = False _
                                        AndAlso userIntent.pIndexDescList.Count > 0 _
                                        AndAlso at.RevAttachedTable.Idx = userIntent.pIndexDescList(0) Then
                                        If cut.mapPartToIntent(at.RevAttachedTable.LawParts, userIntent) = False Then
                                            '삭제 의도
                                            AzData.ViewMainLawData.LawViewUserIntent.RemoveAt(intI)
                                        End If
                                    End If
                                Next
                            End If
                        ElseIf userIntent.workViewType = LawViewType.BY_FM Then
                            If AzData.revCoreData.m_bylf_doc_list IsNot Nothing AndAlso AzData.revCoreData.m_bylf_doc_list.Count > 0 Then
                                For Each at In AzData.revCoreData.m_bylf_doc_list
                                    If at.RevAttachedTable Is Nothing = False _
                                        AndAlso userIntent.pIndexDescList.Count > 0 _
                                        AndAlso at.RevAttachedTable.Idx = userIntent.pIndexDescList(0) Then
                                        If cut.mapPartToIntent(at.RevAttachedTable.LawParts, userIntent) = False Then
                                            '삭제 의도
                                            AzData.ViewMainLawData.LawViewUserIntent.RemoveAt(intI)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
        ' Disposed once the intent pass is over; nothing after it uses the range helper.
        cut.Dispose()
        '-------------------2. 개정문 구조체 파싱
        Dim msg As String = ""
        ' Builds the progress text from the view's type name plus the particle getPostPosition
        ' picks for it from APPEND_JOSA_TRANS_PAIR.
        msg = UtilLawTypeNameCode.GetLawTypeData(AzData.viewType, LawTypeDataUtil.TypeStringType.Arc_OnlyName, True)
        msg = msg & UtilString.getPostPosition(msg, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False)
        LoadingHelper.ProgressBarPerformStepFirst(String.Format("현행 및 개정{0} 분석하여 개정정보를 분석하고 있습니다.", msg))

        Dim analyzer As RevisionAnalyzer = New RevisionAnalyzer
        ' Runs the diff over revCoreData once intents were pruned.
        analyzer.analyzeDiff(AzData.revCoreData)

        '-------------------3. 구조화정보 출력(제목,소관부처,공포번호,공포일자,시행일자)
        Try
            ' Titles are fetched only for 법률 documents with a non-empty effective date later than
            ' today. Any failure is logged and the phase goes on without them.
            If AzData.revCoreData.m_docm_type = LawType.법률 AndAlso AzData.revCoreData.m_efrc_date IsNot Nothing AndAlso AzData.revCoreData.m_efrc_date.Length > 0 AndAlso UtilString.toDateFormat(AzData.revCoreData.m_efrc_date) > Today Then
                Try
                    ' Requests 개정안내용 data from the Arms server with the law id and the effective
                    ' date in yyyyMMdd form. Each returned row names a target by IDX_NO and
                    ' IDX_SN.
                    Dim au As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.개정안내용, HttpWebHelper.HttpWebServerType.Arms)
                    au.WebParameter.Add("LS_ID", AzData.revCoreData.LawId)
                    au.WebParameter.Add("REQ_EF_YD", UtilString.fixDateFormat(AzData.revCoreData.m_efrc_date, "yyyyMMdd"))
                    Dim dt As DataTable = au.HttpWebRequest()
                    If dt IsNot Nothing Then

                        Dim dateType, sDateTypeDesc, sAtNo, strClscd As String
                        Dim nIdxNo, nIdxsn As Integer
                        For Each rows As DataRow In dt.Rows
                            nIdxNo = UtilString.parseInt(rows("IDX_NO"))
                            nIdxsn = UtilString.parseInt(rows("IDX_SN"))
                            dateType = rows("DOC_TYPE")
                            sDateTypeDesc = rows("DOC_TYPE_DESC")
                            ' Filters rows by view. Body keeps a row whose DOC_TYPE is BODY or
                            ' whose DOC_TYPE_DESC is 본문, and tables do the same with AT or 별표.
                            ' Forms drop a row only when DOC_TYPE is not FM and the description is
                            ' 본문 or 별표, so a row with another type and description is kept.
                            If AzData.viewType = LawViewType.BY_CTXT Then
                                If (dateType <> "BODY" And sDateTypeDesc <> "본문") Then
                                    Continue For
                                End If
                            ElseIf AzData.viewType = LawViewType.BY_LA Then
                                If (dateType <> "AT" And sDateTypeDesc <> "별표") Then
                                    Continue For
                                End If
                            ElseIf AzData.viewType = LawViewType.BY_FM Then
                                If (dateType <> "FM" And (sDateTypeDesc = "본문" Or sDateTypeDesc = "별표")) Then
                                    Continue For
                                End If
                            End If
                            sAtNo = rows("ANC_NO").ToString.Trim
                            strClscd = rows("RR_CLS_CD").ToString.Trim

                            '관련법령 없으면 앞에 제목추가
                            Dim sTitle As String = ""
                            ' Title parts in order: document subtype description, 제N호, the
                            ' document name when set, the revision type name from RR_CLS_CD, then
                            ' the additional description, with spaces between.
                            sTitle = sTitle & UtilContents.getLawSubTypeFullDesc(AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_docm_etcn)
                            sTitle = sTitle & " "

                            ' A number starting with 0 is parsed to drop the leading zeros: ANC_NO
                            ' '0012' gives '제12호 ', while '125' is used as is.
                            If sAtNo.IndexOf("0") = 0 Then
                                sTitle = sTitle & "제" & UtilString.parseInt(sAtNo) & "호 "
                            Else
                                sTitle = sTitle & "제" & sAtNo & "호 "
                            End If

                            If AzData.revCoreData.m_doc_name IsNot Nothing AndAlso AzData.revCoreData.m_doc_name.Length > 0 Then
                                sTitle = sTitle & AzData.revCoreData.m_doc_name & " "
                            End If

                            sTitle = sTitle & UtilLawTypeNameCode.GetLawTypeData(UtilContents.getLawRevType(strClscd), LawTypeDataUtil.TypeStringType.Arc_OnlyName, True)
                            sTitle = sTitle & UtilContents.getLawTypeAdditionalDesc(AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_etcn) & " "
                            If AzData.viewType = LawViewType.BY_LA Then
                                ' Only AT rows touch tables. A table qualifies when it has
                                ' revision groups and a current table whose No and SubNo equal
                                ' IDX_NO and IDX_SN; it gets the title prepended to its first
                                ' group's indicator, with trailing spaces trimmed.
                                If dateType = "AT" Then
                                    If AzData.revCoreData.m_byla_tbl_list IsNot Nothing AndAlso AzData.revCoreData.m_byla_tbl_list.Count > 0 Then
                                        For Each atObj In AzData.revCoreData.m_byla_tbl_list
                                            If atObj.m_rev_grp_list Is Nothing = False AndAlso atObj.m_rev_grp_list.Count <> 0 AndAlso _
                                                atObj.NowAttachedTable Is Nothing = False AndAlso atObj.NowAttachedTable.No = nIdxNo AndAlso atObj.NowAttachedTable.SubNo = nIdxsn Then
                                                atObj.m_rev_grp_list(0).m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(sTitle & atObj.m_rev_grp_list(0).m_rev_indi_sbr.ToString))
                                            End If
                                        Next
                                    End If
                                End If
                            ElseIf AzData.viewType = LawViewType.BY_CTXT AndAlso AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list IsNot Nothing AndAlso AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list.Count > 0 Then
                                ' Body rows prefix the title to each group whose indicator does
                                ' not already start with it and that has a current part whose root
                                ' is the 조 numbered IDX_NO and IDX_SN.
                                For Each revg In AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list
                                    If revg.m_rev_indi_sbr Is Nothing = False Then
                                        If revg.m_rev_indi_sbr.ToString.IndexOf(sTitle) <> 0 Then
                                            Dim isFind As Boolean = False
                                            For Each revl In revg.m_revl_indi_list
                                                For Each currLaw In revl.m_curr_law_list
                                                    Dim rootlaw = currLaw.getRootLaw()
                                                    If rootlaw Is Nothing = False AndAlso _
                                                        rootlaw.m_indx_type = LawPartType.조 AndAlso _
                                                        rootlaw.m_item_mno = nIdxNo AndAlso rootlaw.m_item_sno = nIdxsn Then
                                                        isFind = True
                                                        ' This Exit For leaves only the inner loop; the
                                                        ' isFind check that follows leaves the outer one.
                                                        Exit For
                                                    End If
                                                Next
                                                If isFind Then
                                                    Exit For
                                                End If
                                            Next
                                            If isFind Then
                                                revg.m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(sTitle & revg.m_rev_indi_sbr.ToString))
                                            End If
                                        End If
                                    End If
                                Next

                                ' Walks the compare list backward, so inserting at indx shifts
                                ' only entries already visited. Each entry whose current parts
                                ' include the matching 조 gets a 관련법령 row inserted right before it,
                                ' with the title as both its current and revised text.
                                For indx = AzData.revCoreData.m_body_ctxt_data.RevisionCompareList.Count - 1 To 0 Step -1
                                    Dim rvc = AzData.revCoreData.m_body_ctxt_data.RevisionCompareList.Item(indx)
                                    If rvc.m_curr_law_list IsNot Nothing AndAlso rvc.m_curr_law_list.Count > 0 Then
                                        For Each currLaw In rvc.m_curr_law_list
                                            If currLaw Is Nothing = False AndAlso _
                                                    currLaw.m_indx_type = LawPartType.조 AndAlso _
                                                    currLaw.m_item_mno = nIdxNo AndAlso currLaw.m_item_sno = nIdxsn Then
                                                Dim revCompInfo As New RevCompInfo
                                                revCompInfo.m_curr_cont = sTitle.Trim
                                                revCompInfo.m_revv_cont = sTitle.Trim
                                                revCompInfo.m_rev_type = LawRevPartType.관련법령
                                                AzData.revCoreData.m_body_ctxt_data.RevisionCompareList.Insert(indx, revCompInfo)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If

                        Next
                    End If
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        ' Document type text for findCommandPara; for a 대통령령 with a sub name, the sub name plus 령
        ' is used instead.
        Dim sDocTypeDesc As String = ""
        sDocTypeDesc = UtilContents.getLawSubTypeFullDesc(AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_docm_etcn)

        If AzData.revCoreData.m_docm_type = LawType.대통령령 AndAlso AzData.revCoreData.m_docm_subn IsNot Nothing AndAlso AzData.revCoreData.m_docm_subn.Length > 0 Then
            sDocTypeDesc = AzData.revCoreData.m_docm_subn & "령"
        End If

        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarPerformStep(95, "")
        End If

        Dim tmpCmdApp As HwpRevisedCommand = Nothing
        Dim revCmdHwp As LEHwpEdit = Nothing
        ' Command helper built from the document's metadata; setRevisionTitle gives it the
        ' revision title before the command search.
        tmpCmdApp = New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)

        tmpCmdApp.setRevisionTitle(AzData.revCoreData) '개정제목삽입
        Try
            revCmdHwp = New LEHwpEdit
            revCmdHwp.SetData(AzData.HwpRevContHwpData, False)

            ' Runs at most once because every path ends in Exit Do; the loop only provides early
            ' exits. It does nothing when isTabeob is True or bIsSingleExec is set.
            Do While AzData.ViewMainLawData.isTabeob = False
                Dim bExistRemoveCmd As Boolean = False
                If bIsSingleExec Then Exit Do

                Dim iCurRow, iVerRow, iCurRowidx, iVerRowidx As Integer

                ' findCommandPara reports whether a command block to remove exists and returns its
                ' bounds in its out-parameters. The block from iVerRowidx to iCurRowidx is then
                ' deleted and the text saved back.
                bExistRemoveCmd = tmpCmdApp.findCommandPara(revCmdHwp, AzData.viewType, sDocTypeDesc, iCurRow, iVerRowidx, iVerRow, iCurRowidx, LawUtil.getAllPartTermList(AzData.revCoreData))
                If bExistRemoveCmd = False Then Exit Do
                revCmdHwp.UtilHwp.SelectBlock(iVerRowidx, 0, iCurRowidx, 0)
                revCmdHwp.UtilHwp.Delete()
                AzData.HwpRevContHwpData = revCmdHwp.UtilHwp.GetData(False)
                Exit Do
            Loop

            ' ------------------- 일괄자구변경 처리 추가------------------
            '전부개정, 기타문서에서만 돌지 않는다
            If AzData.ViewMainLawData.isTabeob = False AndAlso _
                AzData.viewType = LawViewType.BY_CTXT And _
                (AzData.analyzerType = LawAnalyzerType.하선 Or AzData.analyzerType = LawAnalyzerType.새로구문) Then

                ' Bundle word changes apply only when isTabeob is False, the view is the body, the
                ' analyzer type is 하선 or 새로구문, and the BUNDLE_CTXT table has rows.
                ' updateBundleRevData2 returns the new revision text.
                Dim dt As DataTable = Nothing
                dt = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.BUNDLE_CTXT)
                If dt Is Nothing = False AndAlso dt.Rows.Count > 0 Then
                    LoadingHelper.LoadingMessageFirst(String.Format("일괄자구변경을 처리하고 있습니다."))
                    Dim bundleRevisionUtil As New LawBundleRevisionUtil(AzData.workspaceDataList)
                    AzData.HwpRevContHwpData = bundleRevisionUtil.updateBundleRevData2(dt, AzData.HwpRevContHwpData, AzData.revCoreData)
                End If
            End If
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            ' Released on every exit path; later steps work on the saved string, not on this
            ' control.
            If revCmdHwp Is Nothing = False Then
                revCmdHwp.Dispose()
            End If
        End Try
        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarPerformStep(100, "")
        End If

    End Sub

    ''' <summary>
    ''' Sets the document name, taking the first non-blank paragraph text when m_doc_name is empty.
    ''' It then formats the full title in the given control with setFontEseldavo and saves the
    ''' control's data as the revision text, so the caller must have loaded revl_docx with that
    ''' text.
    ''' </summary>
    Friend Sub StructDataPrintRevisionEtcCom(ByRef revl_docx As LEHwpEdit)
        Dim revlHeader = AzData.revCoreData.m_doc_name
        If revlHeader Is Nothing Then
            revlHeader = ""
        End If
        '문서에서 제목은 한번 추출.
        Dim hdrRow, hdrPara, hdrIdx, hdrRowNext, hdrParaNext, hdrIdxNext As Integer
        ' Scans paragraphs from the cursor until one yields text. The scan also ends when
        ' MovePos(20) leaves row, paragraph and position unchanged, so an all-blank document
        ' leaves an empty name.
        Do While revlHeader.Trim.Length = 0
            revl_docx.UtilHwp.GetTextPara(revlHeader)
            revl_docx.UtilHwp.GetPos(hdrRow, hdrPara, hdrIdx)
            revl_docx.UtilHwp.MovePos(20)
            revl_docx.UtilHwp.GetPos(hdrRowNext, hdrParaNext, hdrIdxNext)
            If hdrRow = hdrRowNext AndAlso hdrPara = hdrParaNext AndAlso hdrIdx = hdrIdxNext Then Exit Do
        Loop
        AzData.revCoreData.m_doc_name = revlHeader.Trim()
        '-------------------4. 개정주석-----------------------------
        '1.법률 개정령 제정된 문서에 대하여만 분석 > 전부허용으로 변경  
        Dim fullTitle = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_etcn, AzData.revCoreData.m_rev_type, True)
        Dim cma As New HwpRevisedCommand
        ' Both the built title and the raw header are passed, along with the revision type.
        cma.setFontEseldavo(revl_docx, fullTitle, revlHeader, AzData.revCoreData.m_rev_type)

        AzData.HwpRevContHwpData = revl_docx.UtilHwp.GetData(False)
    End Sub


    ''' <summary>
    ''' Downloaded entries of the given kind are parsed by ATFMDocumentParser with revCoreData,
    ''' taking CURRENT as info HWP and REVISION as contents HWP. The other entries get placeholder
    ''' entries through makesDummyATFM.
    ''' </summary>
    Friend Sub StructCreateRevATFM(ByVal LawViewType As LawViewType)
        Try
            Dim RawFMList = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType, Nothing).GetLawDataList()
            If LoadingHelper.bFirstShow = True Then
                ' The second progress bar runs from 0 to Count - 1 in steps of 1, one step as each
                ' entry is started.
                LoadingHelper.ProgressBarInitSecond(0, RawFMList.Count - 1, 1)
                LoadingHelper.LoadingMessage("", UtilLawTypeNameCode.GetLawTypeData(LawViewType, LawTypeDataUtil.TypeStringType.Arc_OnlyName, False) & " 문서를 분석하고 있습니다.")
            End If
            For Each rawFMData As LawViewMainLawDataSub In RawFMList
                If LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If
                ' Only the 다운로드 state has HWP content to parse; every other state goes to the
                ' placeholder path.
                If rawFMData.LawViewDataFileStateType = LawViewDataFileStateType.다운로드 Then
                    Dim InfoHwp = rawFMData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData
                    Dim ContentsHwp = rawFMData.LawViewHwpData(LawWorkDetType.REVISION).HwpData
                    Select Case LawViewType
                        Case LawViewType.BY_LA
                            Dim atp As New ATFMDocumentParser(AzData.revCoreData, True)
                            atp.SetAttachedTable(InfoHwp, ContentsHwp, rawFMData.m_law_key, rawFMData.LawRevPartType, True)
                        Case LawViewType.BY_FM
                            Dim atp As New ATFMDocumentParser(AzData.revCoreData, True)
                            atp.SetAttachedDocument(InfoHwp, ContentsHwp, rawFMData.m_law_key, rawFMData.LawRevPartType, True)
                    End Select
                Else
                    makesDummyATFM(rawFMData, LawViewType)
                    '추가 로직 -> UI 호수만 분리해서 입력
                    '단 서식의 경우는 파일명 코드만 사용하기 때문에 면적 않지만 별표는 파일명 호번호 그대로 사용.
                End If
            Next
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 전문및 관련법령 및 기타문서의 첨부 테이블에 사용되는 다운로드, 비다운로드 판단하여 다운로드 되지 않은 문서에 대하여 호번호 및 행번호 추가
    ''' </summary>
    ''' <param name="rawFMData"></param>
    ''' <remarks></remarks>
    Friend Sub makesDummyATFM(ByVal rawFMData As LawViewMainLawDataSub, ByVal LawViewType As LawViewType)
        ' Builds a placeholder AttachedTable for an attachment with no downloaded content, keyed
        ' by m_law_key: not downloaded, type 기타, no fixed command, not selected and not single
        ' execution. It is appended to the table or form list only when the entry's Current text
        ' is not Nothing.
        Dim LawAt As New AttachedTable
        LawAt.IsDownloaded = False
        LawAt.m_law_key = rawFMData.m_law_key
        LawAt.LawRevPartType = LawRevPartType.기타
        LawAt.hasFixedCommand = False
        LawAt.IsSelectedRev = False '선택해제
        LawAt.IsSingleExec = False '단독실행 아님

        ' The LawPart takes Current as its printed symbol in unformal line form, and its type, 별표
        ' or 서식, from the view kind.
        Dim LawPartIns As New LawPart
        LawPartIns.m_indx_symb = rawFMData.Current
        LawPartIns.m_is_indx_symb_prn = True
        LawPartIns.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode '라인대로 사용

        If LawViewType = LawViewType.BY_LA Then
            LawPartIns.m_indx_type = LawPartType.별표
        Else
            LawPartIns.m_indx_type = LawPartType.서식
        End If

        If Not rawFMData.Current Is Nothing Then
            Dim ms As MatchCollection
            Dim mms As MatchCollection
            If rawFMData.Current.Contains("호") Then
                ms = Nothing
                mms = Nothing

                ' The main number is the first digit run before 호, and the sub number is the first
                ' digit run from 호 on. Example: Current '별표 3호의2' gives 3 and 2; a side with no
                ' digits leaves that number as it was.
                ms = Regex.Matches(rawFMData.Current.Substring(0, rawFMData.Current.IndexOf("호")), "\d{1,}")

                If ms.Count > 0 Then
                    LawPartIns.m_item_mno = ms(0).Value
                End If

                mms = Regex.Matches(rawFMData.Current.Substring(rawFMData.Current.IndexOf("호")), "\d{1,}")
                If mms.Count > 0 Then
                    LawPartIns.m_item_sno = mms(0).Value
                End If
            End If

            ' DivAttachedTableNo then gets Current and both numbers, after the 호 split above.
            LawUtil.DivAttachedTableNo(rawFMData.Current, LawPartIns.m_item_mno, LawPartIns.m_item_sno)

            ' Added to the list that matches the view kind; a Nothing Current skips this, so no
            ' placeholder is stored.
            If LawViewType = LawViewType.BY_LA Then
                AzData.revCoreData.m_byla_tbl_list.Add(LawAt)
            Else
                AzData.revCoreData.m_bylf_doc_list.Add(LawAt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only for 제정, 전부개정 and 폐지: both attachment lists are cleared and rebuilt from view data that
    ''' is neither 비다운로드 nor 아카이빙. The revision text then has its commands removed, the attachments
    ''' appended and the title formatted, in that order.
    ''' </summary>
    Friend Sub StructDataPrintRevEtcATFM()
        If AzData.revCoreData.m_rev_type = LawRevType.제정 Or AzData.revCoreData.m_rev_type = LawRevType.전부개정 Or AzData.revCoreData.m_rev_type = LawRevType.폐지 Then
            AzData.revCoreData.m_byla_tbl_list.Clear()
            For Each rawBY In AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.BY_LA, Nothing).GetLawDataList()
                ' Each kept entry is parsed with CURRENT as info HWP and REVISION as contents HWP;
                ' the parser gets revCoreData, the owner of the lists just cleared.
                If rawBY.LawViewDataFileStateType = LawViewDataFileStateType.비다운로드 Or rawBY.LawViewDataFileStateType = LawViewDataFileStateType.아카이빙 Then Continue For
                Dim InfoHwp = rawBY.LawViewHwpData(LawWorkDetType.CURRENT).HwpData
                Dim ContentsHwp = rawBY.LawViewHwpData(LawWorkDetType.REVISION).HwpData
                Dim amt As New ATFMDocumentParser(AzData.revCoreData, True)
                amt.SetAttachedTable(InfoHwp, ContentsHwp, rawBY.m_law_key, rawBY.LawRevPartType, True)
            Next

            AzData.revCoreData.m_bylf_doc_list.Clear()
            For Each rawBY In AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.BY_FM, Nothing).GetLawDataList()
                If rawBY.LawViewDataFileStateType = LawViewDataFileStateType.비다운로드 Or rawBY.LawViewDataFileStateType = LawViewDataFileStateType.아카이빙 Then Continue For
                Dim InfoHwp = rawBY.LawViewHwpData(LawWorkDetType.CURRENT).HwpData
                Dim ContentsHwp = rawBY.LawViewHwpData(LawWorkDetType.REVISION).HwpData

                Dim afp As New ATFMDocumentParser(AzData.revCoreData, True)
                afp.SetAttachedDocument(InfoHwp, ContentsHwp, rawBY.m_law_key, rawBY.LawRevPartType, True)
            Next

            '-----추가로직 -별표와 서식 개정주석 표기 로직 추가
            Dim cmdHwpCtrl As LEHwpEdit = Nothing
            Try
                cmdHwpCtrl = New LEHwpEdit()
                cmdHwpCtrl.UtilHwp.SetData(AzData.HwpRevContHwpData, False)
                Dim tmpCmdApp As HwpRevisedCommand = New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)
                ' Removes or locates existing commands before the attachments are appended, and
                ' saves the result so InputNewAllRevAtFm starts from it.
                tmpCmdApp.removeAndLocateOnCommands(cmdHwpCtrl, AzData.viewType, LawUtil.getAllPartTermList(AzData.revCoreData))
                AzData.HwpRevContHwpData = cmdHwpCtrl.UtilHwp.GetData(False)
                ' InputNewAllRevAtFm edits a control of its own and returns its result through the
                ' ByRef string. This control is therefore reloaded with that result before the
                ' title step writes its data back as the revision text.
                InputNewAllRevAtFm(AzData.revCoreData, AzData.ViewMainLawData, AzData.HwpRevContHwpData)
                ''--추가로직 -별표와 서식 개정주석 표기 로직 추가
                cmdHwpCtrl.UtilHwp.SetData(AzData.HwpRevContHwpData, False)
                StructDataPrintRevisionEtcCom(cmdHwpCtrl)
            Catch ex1 As ThreadAbortException
            Catch ex2 As ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            Finally
                If cmdHwpCtrl IsNot Nothing Then
                    cmdHwpCtrl.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prepares one attachment's view data and writes its revision commands into the revision text
    ''' at row nRow. A Nothing entry does nothing, and errors are only logged.
    ''' </summary>
    Friend Sub printRevisionCommandDocument(ByVal selectedAtData As LawEditor.Biz.Structure.View.LawViewMainLawDataSub,
                                          ByVal at As AttachedTable, _
                                          ByVal nRow As Integer)
        If selectedAtData Is Nothing Then Exit Sub

        Try
            ' Once the trimmed title starts with the <전문개정> marker, every occurrence of it is
            ' removed.
            If selectedAtData.LawTitle.Trim.StartsWith("<전문개정>") Then
                selectedAtData.LawTitle = selectedAtData.LawTitle.Replace("<전문개정>", "")
            End If

            ' Undoes placeholder names. A <삭 제> item name on an entry not of type 삭제 takes
            ' Current, and a <신 설> Current on an entry not of type 신설 takes the item name; only
            ' the first matching case applies.
            If at.LawRevPartType <> LawRevPartType.삭제 And selectedAtData.LawItemName.Equals("<삭 제>") Then
                selectedAtData.LawItemName = selectedAtData.Current
            ElseIf at.LawRevPartType <> LawRevPartType.신설 And selectedAtData.Current.Equals("<신 설>") Then
                selectedAtData.Current = selectedAtData.LawItemName
            End If

            ' revHwp, colored below or left as read, is later passed as coloring data to
            ' getATComamndHwpData, whose result replaces the revision text.
            Dim curHwp = selectedAtData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData '현행
            Dim revHwp = selectedAtData.LawViewHwpData(LawWorkDetType.REVISION).HwpData '개정안

            '기존 개정명령을 가지고 있지 않고 현행 별표가 있는 경우만 처리
            If at.hasFixedCommand = False AndAlso at.NowAttachedTable IsNot Nothing Then
                ' Applies only when the entry has no fixed command and has a current table. Both
                ' texts are marked against their tables, revision groups add marks when present,
                ' both are stored back, and revHwp takes the colored revision.
                Dim hwpData As String = AttachedTableColoring.InitAtColoring(curHwp, at.NowAttachedTable)
                Dim reviHwpData As String = AttachedTableColoring.InitAtColoring(revHwp, at.RevAttachedTable)

                Dim curAddHwp As String = hwpData
                Dim revAddHwp As String = reviHwpData

                If at.m_rev_grp_list Is Nothing = False Then
                    curAddHwp = AttachedTableColoring.CurRevColoring(hwpData, at.m_rev_grp_list, LawWorkDetType.CURRENT, AzData.viewType)
                    revAddHwp = AttachedTableColoring.CurRevColoring(reviHwpData, at.m_rev_grp_list, LawWorkDetType.REVISION, AzData.viewType)
                End If

                selectedAtData.LawViewHwpData(LawWorkDetType.CURRENT).HwpData = curAddHwp
                selectedAtData.LawViewHwpData(LawWorkDetType.REVISION).HwpData = revAddHwp
                revHwp = revAddHwp
            End If

            '개정문 주석처리
            AzData.HwpRevContHwpData = getATComamndHwpData(at.m_rev_grp_list, AzData.HwpRevContHwpData, nRow, AzData.revCoreData, revHwp, AzData.viewType)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [제개정 정보용] revGroup에 따른 HWPDATA의 개정명령어 리턴
    ''' </summary>
    ''' <param name="revGroupList"></param>
    ''' <param name="sData"></param>
    ''' <param name="nRow"></param>
    ''' <param name="revCoreData"></param>
    ''' <remarks></remarks>
    Function getATComamndHwpData(ByVal revGroupList As List(Of RevCommandGroup), ByVal sData As String, ByVal nRow As Integer, _
                                 ByVal revCoreData As RevCoreData, _
                                 Optional ByVal revColoringData As String = Nothing, _
                                 Optional ByVal lawViewType As LawViewType = LawViewType.BY_LA)
        ' Returns sData with the revision commands of revGroupList written in. At row 0, existing
        ' commands are removed first and an empty text gets a new revision body; at other rows the
        ' cursor goes to the comment position for the view type. A blank paragraph is opened for
        ' the commands and REV_MARKTAG_PAIR tags are stripped; with no groups, only the row-0
        ' cleanup and the line break apply.
        Dim revlPara, revlRow, revlRowSub, nContPara, nContRow As Integer
        Dim revlHwp As New LEHwpEdit()
        Try
            ' An empty sData leaves the new control empty instead of loading it.
            If String.IsNullOrEmpty(sData) = False Then
                revlHwp.UtilHwp.SetData(sData, False)
            End If

            ' A one-paragraph text with content gets a line break at its end, so an empty
            ' paragraph follows it.
            If revlHwp.UtilHwp.getLastPara = 0 AndAlso revlHwp.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                revlHwp.UtilHwp.MoveParaEnd()
                revlHwp.UtilHwp.InsertText(vbCrLf)
            End If
            '주석공통부분
            Dim sDocTypeDesc As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_docm_etcn)

            If revCoreData.m_docm_type = LawType.대통령령 AndAlso revCoreData.m_docm_subn IsNot Nothing AndAlso revCoreData.m_docm_subn.Length > 0 Then
                sDocTypeDesc = revCoreData.m_docm_subn & "령"
            End If
            Dim tmpCmdApp As New HwpRevisedCommand(revCoreData.m_doc_name, revCoreData.m_docm_grp, revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_rev_type, revCoreData.m_docm_etcn)

            ' Only row 0 clears or locates existing commands, so later rows keep what earlier
            ' calls wrote.
            If nRow = 0 Then
                tmpCmdApp.removeAndLocateOnCommands(revlHwp, lawViewType, LawUtil.getAllPartTermList(revCoreData))
            End If
            '-------------------1. 개정명령어 추가(첫줄은 개정제목 & 삭제)--------
            If revGroupList IsNot Nothing AndAlso revGroupList.Count > 0 Then

                If nRow = 0 Then
                    '첫줄포지션 바로 입력
                    revlHwp.UtilHwp.GetPos(revlRow, revlRowSub, revlPara)

                    Dim tmpData As String = revlHwp.UtilHwp.GetText(False)

                    ' At row 0, a text with no content is replaced by a new revision body from
                    ' getNewRevContHwp, and the cursor goes to its end.
                    If tmpData Is Nothing OrElse tmpData.Trim.Equals("") Then
                        revlHwp.UtilHwp.SetData(tmpCmdApp.getNewRevContHwp(revCoreData, "", lawViewType), False)
                        revlHwp.UtilHwp.MoveToEnd()
                    End If
                Else
                    '전부개정의 경우 전부개정용 주석 출력을 바로 줄 마지막 포지션을 구하여 출력 추가
                    Dim revtcType As RevionCommandContextType = RevionCommandContextType.주석_본문
                    ' Picks the comment type by view kind; any other view keeps 주석_본문.
                    If lawViewType = LawViewType.BY_CTXT Then
                        revtcType = RevionCommandContextType.주석_본문
                    ElseIf lawViewType = LawViewType.BY_AD Then
                        revtcType = RevionCommandContextType.주석_관련뉴스
                    ElseIf lawViewType = LawViewType.BY_FM Then
                        revtcType = RevionCommandContextType.주석_서식
                    ElseIf lawViewType = LawViewType.BY_LA Then
                        revtcType = RevionCommandContextType.주석_별표
                    End If
                    tmpCmdApp.getContPosHwp(revlHwp, revtcType, nContRow, nContPara, LawUtil.getAllPartTermList(revCoreData), Nothing)

                    ' The found paragraph is clamped to the last one. Example: getContPosHwp
                    ' reports 12 but the text ends at paragraph 9, so the cursor goes to 9.
                    If nContPara > revlHwp.UtilHwp.getLastPara Then
                        nContPara = revlHwp.UtilHwp.getLastPara
                    End If

                    revlHwp.UtilHwp.SetPos(0, nContPara, 0)

                End If

                ' Applies to tables and forms whose first revision entry is an 이동 of a part with
                ' no m_pppp_lawi, more than one diff property and a connected part; for these the
                ' cursor moves back over the paragraphs above.
                If lawViewType = LawViewType.BY_LA OrElse lawViewType = LawViewType.BY_FM Then
                    '연결 문구
                    If revGroupList.Count > 0 AndAlso revGroupList(0).m_revl_indi_list IsNot Nothing AndAlso _
                        revGroupList(0).m_revl_indi_list.Count > 0 AndAlso revGroupList(0).m_revl_indi_list(0).m_revv_law_list IsNot Nothing AndAlso _
                        revGroupList(0).m_revl_indi_list(0).m_revv_law_list.Count > 0 AndAlso _
                        revGroupList(0).m_revl_indi_list(0).m_revv_law_list(0).m_pppp_lawi Is Nothing AndAlso _
                        revGroupList(0).m_revl_indi_list(0).m_revv_law_list(0).m_diff_prop_list.Count > 1 AndAlso _
                        revGroupList(0).m_revl_indi_list(0).m_rev_type = LawRevPartType.이동 Then

                        Dim revlg As LawPart = revGroupList(0).m_revl_indi_list(0).m_revv_law_list(0)
                        If revlg Is Nothing = False AndAlso revlg.m_conn_lawi Is Nothing = False Then
                            '연결부칙

                            Dim hpa As Integer = revlHwp.UtilHwp.GetPara
                            Dim para As Integer = hpa
                            Dim bISConnectLaw As Boolean = False
                            ' Steps back while the paragraph index is above 1 and stops at the
                            ' first earlier paragraph whose text does not begin with the connected
                            ' part's symbol followed by (종전의, moving to its start. If the walk
                            ' never stops there, the cursor returns to the starting paragraph.
                            Do While para > 1
                                revlHwp.UtilHwp.MovePrevPara()
                                Dim pTx As String = revlHwp.UtilHwp.GetParaText(-1)
                                If pTx.IndexOf(revlg.m_conn_lawi.m_indx_symb & "(종전의") <> 0 Then
                                    bISConnectLaw = True
                                    revlHwp.UtilHwp.MoveParaBegin()
                                    Exit Do
                                End If
                                para = revlHwp.UtilHwp.GetPara
                            Loop
                            If bISConnectLaw = False Then
                                revlHwp.UtilHwp.SetPos(0, hpa, 0)
                            End If
                        End If
                    End If
                End If
                ' If the cursor's paragraph has text, a line break is inserted at its start and
                ' the cursor moves into the new empty paragraph, so commands are not merged into
                ' existing text.
                If revlHwp.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                    revlHwp.UtilHwp.MoveParaBegin()
                    revlHwp.UtilHwp.InsertText(vbCrLf)
                    revlHwp.UtilHwp.MovePrevPara()
                End If

                ' Commands are written in black.
                revlHwp.UtilHwp.setFontColor(RGB(0, 0, 0), "", False) 'Color.Black
                Dim revlHwpCmd As New LEHwpEdit()
                Try
                    ' The helper control holds the coloring data when given and otherwise stays
                    ' empty. getRevContHwp writes the commands of revGroupList into revlHwp, and
                    ' the helper is disposed even if that fails.
                    If String.IsNullOrEmpty(revColoringData) = False Then
                        revlHwpCmd.UtilHwp.SetData(revColoringData, False)
                    End If
                    tmpCmdApp.getRevContHwp(revCoreData.m_view_type, revGroupList, revCoreData.workspaceDataList.LawMainDataType, revlHwp, revlHwpCmd)
                Catch ex As Exception
                    Throw ex
                Finally
                    revlHwpCmd.Dispose()
                End Try

                '전체개정명령어 텍스트 제거 <Table> -> ""

                For i As Integer = 0 To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1
                    ' REV_MARKTAG_PAIR has two columns, so Length / 2 is its row count. With 3
                    ' rows, Length is 6 and i runs 0 to 2; both tags of each row are removed from
                    ' the whole text.
                    revlHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 0), "", True)
                    revlHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 1), "", True)
                Next
            End If
            Return revlHwp.UtilHwp.GetData(False)
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            revlHwp.Dispose()
        End Try
        ' Reached only after a caught thread abort or interrupt; the Finally has already disposed
        ' the control.
        Return ""
    End Function

End Class
