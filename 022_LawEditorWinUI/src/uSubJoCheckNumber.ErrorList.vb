' Checks law-text index numbering: one routine works out which index symbol should come next in a
' line of text, and the others turn detected problems into rows of the result grid.
' getContainsIndex parses the line with IndexParser and compares candidate next symbols (ancestor
' levels from the queues, the next number, the next branch number, the first child) against the
' text. Errors are gathered as ErrorCollectData, then inserted into the grid's DataTable ordered
' by view type and document position. Double-clicking a row opens the matching view and moves the
' HWP caret to the stored position, the button exports the grid to Excel, and two handlers keep
' the check boxes in step.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Diff

''' <summary>
''' 조문 번호 검사 결과를 오류 목록으로 보여주고 관리한다
''' </summary>
''' <remarks></remarks>
Partial Public Class uSubJoCheckNumber
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 다음 검색해야 할 순서 문자열을 찾는다
    ''' </summary>
    ''' <param name="inText"></param>
    ''' <param name="nextFindIdxType">어떤 레벨의 순서를 찾아야 하는지 리턴한다</param>
    ''' <remarks></remarks>
    Public Shared Sub getContainsIndex(ByVal inText As String _
                                , ByRef nextFindIdxType As LawPartType _
                                , ByRef nextFindIdxSymbol As String _
                                , ByVal partType_queue As List(Of LawPartType) _
                                , ByVal idxNo_queue As List(Of Integer) _
                                , ByVal idxSn_queue As List(Of Integer))
        ' Candidates are tried in a fixed order: an ancestor level from the queues first, then the
        ' next number at the same level, then the next branch number, then the first child item.
        ' The first candidate found in inText is written to the two ByRef outputs. If none is
        ' found, or the parsed level is outside 편 to 단, both outputs keep the values the caller
        ' passed in.
        Try
            ' 혹시 인덱스린이 있는지 파서를 돌려본다.
            Dim searchTextType As LawPartType = 0 ' 파서 객체에서 결과로 받아온 레벨 타입 리턴값을 담기위한 변수
            Dim searchTextIndex As Integer = 0 ' 파서 객체에서 결과로 받아온 레벨에서의 순서 리턴값을 담기위한 변수
            Dim searchTextSubIndex As Integer = 0 ' 파서 객체에서 결과로 받아온 레벨에서의 순서 중에서 다시 가지가 쳐져나간것의 세부 순서 리턴값을 담기위한 변수

            ' 입력받은 문자열에 대해서 인덱스 파서 돌려서 어떤 인덱스인지 분석한다.
            Call IndexParser.getIndexInfo(inText, searchTextType, searchTextIndex, searchTextSubIndex)
            ' The current index with no branch part; used below to tell whether the branch
            ' candidate is really a new symbol.
            Dim nextIdxSymbol As String = IndexParser.getIndexStandardSymbol(searchTextType, searchTextIndex, 0)

            ' 특정 타입일 때만 검사한다.
            If (searchTextType < LawPartType.Pyun) Then Exit Sub
            ' Only levels from Pyun through Dan, both included, are checked; any other parsed type
            ' returns at once.
            If (searchTextType > LawPartType.Dan) Then Exit Sub
            Dim nextSubIdxSymbol As String = IndexParser.getIndexStandardSymbol(searchTextType, searchTextIndex + 1, 0)
            Dim nextMulIdxSymbol As String = IndexParser.getIndexStandardSymbol(searchTextType, searchTextIndex, searchTextSubIndex + 1)
            ' A sub-index of 0 means no branch number yet, and branches start at 2. For example,
            ' index 3 with sub 0 gives the candidate (3, 2), and index 3 with sub 2 gives (3, 3).
            If (searchTextSubIndex = 0) Then nextMulIdxSymbol = IndexParser.getIndexStandardSymbol(searchTextType, searchTextIndex, 2)
            ' 앞에 인덱스가 있을경우 다른 부모에 속한 인덱스 인지 확인해야한다.
            If (partType_queue.Count > 0) AndAlso _
               (searchTextType >= LawPartType.Pyun) AndAlso _
               (searchTextType < LawPartType.Jo) Then
                ' 편부터 관까지 가능
                For idx As Integer = 0 To partType_queue.Count - 1
                    ' For 편 to 관 headings, the same-level candidates are replaced by those of the
                    ' first Jo entry in the queue, so numbering continues from the last recorded
                    ' article. For example, a queued Jo with number 7 and branch 0 gives
                    ' candidates 8 and (7, 2).
                    If (partType_queue(idx) = LawPartType.Jo) Then
                        nextSubIdxSymbol = IndexParser.getIndexStandardSymbol(LawPartType.Jo, idxNo_queue(idx) + 1, 0)
                        nextMulIdxSymbol = IndexParser.getIndexStandardSymbol(LawPartType.Jo, idxNo_queue(idx), idxSn_queue(idx) + 1)
                        If (idxSn_queue(idx) = 0) Then nextMulIdxSymbol = IndexParser.getIndexStandardSymbol(LawPartType.Jo, idxNo_queue(idx), 2)
                        Exit For
                    End If
                Next
            End If

            ' 같을 경우는 다음 단은 없는 것이다.
            If (nextIdxSymbol.Equals(nextMulIdxSymbol)) Then nextMulIdxSymbol = ""

            ' 다음타입을 확인해야 한다.
            Dim nextTextType As LawPartType = IndexParser.SUB_ITEM_TYPE(searchTextType)
            ' By default the child candidate is item 1 of the level directly below the parsed one.
            Dim nextTextSymbol As String = IndexParser.getIndexStandardSymbol(nextTextType, 1, 0)
            ' 편부터 관까지는 다음 하위 번호가 없을 경우 편부터 조사한다.
            If (searchTextType >= LawPartType.Pyun) AndAlso _
               (searchTextType < LawPartType.Jo) AndAlso _
                inText.Trim().IndexOf(" " & nextTextSymbol) < 0 Then

                ' These four checks run in sequence and each later match overrides the earlier
                ' one. The result is the deepest of 편, 장, 절 and 관 whose " 제1…" marker is absent.
                ' For example, text that contains " 제1관" but not " 제1절" ends with Jul and "제1절 ".
                If inText.Trim().IndexOf(" 제1편") < 0 Then
                    nextTextType = LawPartType.Pyun
                    nextTextSymbol = "제1편 "
                End If
                If inText.Trim().IndexOf(" 제1장") < 0 Then
                    nextTextType = LawPartType.Jang
                    nextTextSymbol = "제1장 "
                End If
                If inText.Trim().IndexOf(" 제1절") < 0 Then
                    nextTextType = LawPartType.Jul
                    nextTextSymbol = "제1절 "
                End If
                If inText.Trim().IndexOf(" 제1관") < 0 Then
                    nextTextType = LawPartType.Gwan
                    nextTextSymbol = "제1관 "
                End If
            ElseIf (searchTextType = LawPartType.Jo) Then

                ' For an article, the child candidate is the second sub-item (number 2) rather
                ' than the first.
                nextTextSymbol = IndexParser.getIndexStandardSymbol(nextTextType, 2, 0)
                ' If that second sub-item is not in the text, the candidate falls back to the
                ' first 호, written as "1. ".
                If (inText.Trim().IndexOf(nextTextSymbol) < 0) Then
                    nextTextSymbol = "1. "
                    nextTextType = LawPartType.Ho
                ElseIf (inText.Trim().IndexOf(nextTextSymbol) > 0) And _
                       (inText.Trim().IndexOf(nextTextSymbol) < inText.Trim().IndexOf(nextTextSymbol)) Then

                    ' ㅇ 키워드 이전의 문자열에 HWP 필드 코드의 존재를 확인한다.
                    Dim prevSymbolStr As String = inText.Trim().Substring(0, inText.Trim().IndexOf(nextTextSymbol))
                    Dim fieldLikeExist As Boolean = False
                    If (prevSymbolStr.LastIndexOf("<") > prevSymbolStr.LastIndexOf(">")) Then fieldLikeExist = True
                    If (prevSymbolStr.LastIndexOf("[") > prevSymbolStr.LastIndexOf("]")) Then fieldLikeExist = True
                    If (prevSymbolStr.LastIndexOf("(") > prevSymbolStr.LastIndexOf(")")) Then fieldLikeExist = True
                    If (fieldLikeExist) Then
                    Else
                        nextTextSymbol = "1. "
                        nextTextType = LawPartType.Ho
                    End If
                End If

            End If
            ' 다음호를 찾았을 경우는 해당 텍스트가 가능한지 체크해야한다.
            If (nextTextType = LawPartType.Ho) And (inText.Trim().IndexOf(nextTextSymbol) > 0) Then

                ' 다른 필드코드 및 숫자가 등장하면 중단한다.
                ' 예-> (조번호 1. 이 ) 조문법이 1. 과 같이 되어있을 경우
                ' <총포·도검·화약류등단속법 시행령 제5조제1항제3호다목에서 "시·도지사"를 "시·도"로 한다.> 이런 경우 "총포·도검·화약류등단속법 제1조제1항제3호다목 중 "행정자치부령이 정하는 바에 따라" . "를 "행정자치부령이 정하는 바에 따라" . "로 한다.
                Dim parsingStr As String = inText
                ' prevParsingStr detects a pass that made no progress, checkOk records whether the
                ' last inspected occurrence was outside brackets, and dummyCount bounds the loop.
                Dim prevParsingStr As String = ""
                Dim checkOk As Boolean = True
                Dim dummyCount As Integer = 0
                While (parsingStr.IndexOf(nextTextSymbol) > 0)
                    ' Cutting one character past the start of the match makes the next IndexOf
                    ' find a later occurrence. For example, "a 1. b 1. c" becomes ". b 1. c".
                    parsingStr = parsingStr.Substring(parsingStr.IndexOf(nextTextSymbol) + 1)
                    ' Stops when nothing is left or the remainder did not change, so the loop
                    ' cannot spin on the same text.
                    If parsingStr.Length = 0 OrElse parsingStr.Equals(prevParsingStr) Then
                        Exit While
                    Else
                        prevParsingStr = parsingStr
                    End If
                    ' If a closing >, ] or ) comes before any opening one in the remainder, this
                    ' occurrence sits inside an unclosed bracket, so the next occurrence is tried.
                    If (parsingStr.IndexOf(">") >= 0 And (parsingStr.IndexOf("<") < 0 OrElse parsingStr.IndexOf(">") < parsingStr.IndexOf("<"))) _
                    OrElse (parsingStr.IndexOf("]") >= 0 And (parsingStr.IndexOf("[") < 0 OrElse parsingStr.IndexOf("]") < parsingStr.IndexOf("["))) _
                    OrElse (parsingStr.IndexOf(")") >= 0 And (parsingStr.IndexOf("(") < 0 OrElse parsingStr.IndexOf(")") < parsingStr.IndexOf("("))) Then
                        ' 괄호 안에 있는 번호이므로 다음 번호를 찾는다
                        checkOk = False
                    Else
                        checkOk = True
                        Exit While
                    End If

                    ' Limits the scan to about a dozen occurrences of the symbol.
                    If dummyCount > 10 Then Exit While
                    dummyCount = dummyCount + 1
                End While
                ' Every occurrence inspected was inside brackets, so the 호 candidate is dropped
                ' and cannot match in the checks below.
                If checkOk = False Then
                    nextTextSymbol = ""
                    nextTextType = 0
                End If
            End If

            ' Queue entries at levels above the parsed one take priority. A match on the next
            ' branch or the next number of such a level returns immediately.
            If (partType_queue.Count > 0) Then
                For idx As Integer = 0 To partType_queue.Count - 1
                    ' The scan stops at the first queued entry whose level is not above the
                    ' current one, so later entries are never examined.
                    If (partType_queue(idx) >= searchTextType) Then Exit For

                    Dim nextSn As Integer = idxSn_queue(idx) + 1
                    ' The same rule as above applies: branch numbering starts at 2, so a branch of
                    ' 0 gives 2, not 1.
                    If (nextSn = 1) Then nextSn = 2
                    Dim curFindSymbol As String = IndexParser.getIndexStandardSymbol(partType_queue(idx), idxNo_queue(idx), nextSn)
                    Dim curFindNextSymbol As String = IndexParser.getIndexStandardSymbol(partType_queue(idx), idxNo_queue(idx) + 1, 0)
                    ' A position greater than 0 is required, so a symbol at the very start of the
                    ' trimmed text does not count.
                    If (inText.Trim().IndexOf(curFindSymbol) > 0) Then
                        nextFindIdxSymbol = curFindSymbol
                        nextFindIdxType = partType_queue(idx)
                        Return
                    ElseIf (inText.Trim().IndexOf(curFindNextSymbol) > 0) Then
                        nextFindIdxSymbol = curFindNextSymbol
                        nextFindIdxType = partType_queue(idx)
                        Return
                    End If
                Next
            End If


            ' A candidate counts only when it is preceded by a space, '.', '>' or ']' and is not
            ' at position 0. The same-level number is tested first, then the branch number, then
            ' the child item.
            If nextSubIdxSymbol.Trim().Length > 0 AndAlso _
                (inText.IndexOf(" " & nextSubIdxSymbol) > 0 Or _
                 inText.IndexOf("." & nextSubIdxSymbol) > 0 Or _
                 inText.IndexOf(">" & nextSubIdxSymbol) > 0 Or _
                 inText.IndexOf("]" & nextSubIdxSymbol) > 0) Then

                nextFindIdxSymbol = nextSubIdxSymbol
                nextFindIdxType = searchTextType
            ElseIf nextMulIdxSymbol.Trim().Length > 0 AndAlso _
                (inText.IndexOf(" " & nextMulIdxSymbol) > 0 Or _
                 inText.IndexOf("." & nextMulIdxSymbol) > 0 Or _
                 inText.IndexOf(">" & nextMulIdxSymbol) > 0 Or _
                 inText.IndexOf("]" & nextMulIdxSymbol) > 0) Then

                nextFindIdxSymbol = nextMulIdxSymbol
                nextFindIdxType = searchTextType
            ElseIf nextTextSymbol.Trim().Length > 0 AndAlso _
                (inText.IndexOf(" " & nextTextSymbol) > 0 Or _
                 inText.IndexOf("." & nextTextSymbol) > 0 Or _
                 inText.IndexOf(">" & nextTextSymbol) > 0 Or _
                 inText.IndexOf("]" & nextTextSymbol) > 0) Then

                nextFindIdxSymbol = nextTextSymbol
                nextFindIdxType = nextTextType
            End If

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Appends one error record to the caller's list without touching the grid; the list is later
    ''' passed to the list overload of addErrorList.
    ''' </summary>
    Public Sub addErrorToList(ByRef errorList As List(Of ErrorCollectData), ByVal reqPart As LawPart, ByVal title As String, ByVal errorDesc As String, ByVal stPos As Integer, Optional ByVal length As Integer = 0)
        ' 인덱스 문자열을 만든다
        Dim errorIndexDesc As String = IndexParser.getFullIndexDesc(reqPart, False)

        Dim newData As New ErrorCollectData
        ' Records built here always get the NoTxt error type, whatever the title says.
        newData.errorType = IndexErrorType.NoTxt
        newData.errorDesc = errorDesc
        newData.errorTypedesc = title
        newData.LawData = reqPart
        ' Negative start positions or lengths are clamped to 0. For example, stPos -5 is stored as
        ' 0.
        If stPos < 0 Then stPos = 0
        If length < 0 Then length = 0
        newData.stPos = stPos
        newData.length = length
        newData.errorIndexDesc = errorIndexDesc

        errorList.Add(newData)

    End Sub

    Public Sub addErrorList(ByVal ErrorType As ErrorType, ByVal rowNumber As Integer, ByVal errorTypeDesc As String, ByVal indexDesc As String, ByVal Contents As String, ByVal location As Integer, ByVal LawWorkDetType As LawWorkDetType, Optional ByVal hyperLink As Boolean = False, Optional ByVal revJo As String = "")

        ' Forwards all arguments unchanged to the main error list owned by the workspace data
        ' list.
        Call workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemInErrorList(ErrorType, rowNumber, errorTypeDesc, indexDesc, Contents, location, LawWorkDetType, hyperLink, revJo)
    End Sub


    ''' <summary>
    ''' 2023.01.12 추가
    ''' 색인에 매개변수로 받은 리스트를 넣어준다
    ''' </summary>
    ''' <param name="errorList"></param>
    ''' <remarks></remarks>
    Public Sub addErrorList(ByVal errorList As List(Of ErrorCollectData), Optional ByVal isClearAll As Boolean = True)
        ' Requires the grid's DataSource to be a DataTable with at least ten columns; the rows are
        ' edited in place and the table is assigned back at the end.
        Dim tbl_DetectErrorList As DataTable = grd_checkErrorList.DataSource
        Dim row As DataRow

        Try
            ' 첫화면에 다기본값을 지정해서 자동삽입 기능을 하면 여기서 for문을 삭제해도 된다. 이번엔 로직이 들어가므로 그냥 구현

            If isClearAll Then
                ' With isClearAll False, new errors are merged by position into the rows already
                ' in the table.
                tbl_DetectErrorList.Clear()
            End If

            For idx As Integer = 0 To errorList.Count - 1

                Dim errorData As ErrorCollectData = errorList(idx)

                row = tbl_DetectErrorList.NewRow()
                ' The number is the row count before insertion plus one, so it shows the order of
                ' insertion, not the final sorted position. For example, a third error sorted to
                ' the top still shows 3.
                row(0) = tbl_DetectErrorList.Rows.Count + 1
                row(1) = errorData.errorTypedesc
                row(3) = errorData.errorDesc
                row(4) = ""
                If errorData.LawData IsNot Nothing Then

                    Dim indexDesc As String = ""
                    ' Errors inside a form or an attached table are described relative to the
                    ' upper index, and their root law key is kept.
                    If CType(errorData.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.Form _
                    OrElse CType(errorData.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.AttachTable Then
                        Dim baseIdxDescr As ATFMIndexDescriptor = New ATFMIndexDescriptor(Nothing, errorData.LawData, 0, -1, Nothing, LawRevPartType.Sub_Jo, LawRevPartArea.Whole,
                                                                                 True, False, False, LawViewType.FMView, False)
                        indexDesc = IndexParser.getUpperIndexDesc(errorData.LawData, LawRevPartType.SubSub_Hang, Nothing, -1, LawCommonCd.ContextType.Normal, True, False, False).Trim()

                        ' Column 4 holds the key that the double-click handler uses to load the
                        ' form or attached-table view.
                        row(4) = CType(errorData.LawData.getRootLaw(), LawPartDtl).m_map_key
                    Else
                        indexDesc = IndexParser.getIndexSymbolDesc(errorData.LawData, -1, -1)
                    End If

                    ' If neither description method returns text, the part's own index symbol is
                    ' used.
                    If indexDesc.Length = 0 Then indexDesc = CType(errorData.LawData, LawPartDtl).m_indx_symb

                    row(2) = indexDesc

                    row(5) = errorData.LawData.m_pos_list
                    row(6) = errorData.LawData.m_pos_para
                    row(7) = errorData.stPos
                    row(8) = errorData.length
                    ' Form and attached-table errors are forced to their own view types; all other
                    ' errors keep the view type stored on the record.
                    If CType(errorData.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.Form Then
                        row(9) = LawViewType.FMView

                    ElseIf CType(errorData.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.AttachTable Then
                        row(9) = LawViewType.ATFMView
                    Else
                        row(9) = errorData.viewType
                    End If

                End If

                ' The row is inserted before the first existing row with a greater view type or,
                ' within the same view type, a later position. Position is compared by list, then
                ' paragraph, then start offset. For example, a new row at list 2, paragraph 3 goes
                ' before an existing row at list 2, paragraph 5. If no such row exists, the new
                ' row is appended.
                Dim insertIdx As Integer = tbl_DetectErrorList.Rows.Count
                For idx_CK As Integer = 0 To tbl_DetectErrorList.Rows.Count - 1
                    Dim rowChk As DataRow = tbl_DetectErrorList.Rows(idx_CK)
                    ' Rows created without LawData have no view type and are never used as
                    ' insertion points.
                    If IsDBNull(rowChk(9)) Then Continue For
                    ' The comparison uses the record's viewType, not the value just written to
                    ' column 9.
                    If rowChk(9) = errorData.viewType AndAlso errorData.LawData IsNot Nothing Then
                        If rowChk(5) > errorData.LawData.m_pos_list Then
                            insertIdx = idx_CK
                            Exit For
                        ElseIf rowChk(5) = errorData.LawData.m_pos_list And rowChk(6) > errorData.LawData.m_pos_para Then
                            insertIdx = idx_CK
                            Exit For
                        ElseIf rowChk(5) = errorData.LawData.m_pos_list _
                        And rowChk(6) = errorData.LawData.m_pos_para _
                        And rowChk(7) > errorData.stPos Then
                            insertIdx = idx_CK
                            Exit For
                        End If
                    ElseIf rowChk(9) > errorData.viewType Then
                        insertIdx = idx_CK
                        Exit For
                    End If
                Next

                tbl_DetectErrorList.Rows.InsertAt(row, insertIdx)
            Next

        Catch ex As Exception
            Throw ex
        End Try

        ' Reassigning the table makes the grid show the inserted rows.
        grd_checkErrorList.DataSource = tbl_DetectErrorList

    End Sub

    Private Sub grd_checkErrorList_doubleClick(sender As Object, e As EventArgs) Handles gv_detectErrorList.DoubleClick

        ' Rows without position data cannot be navigated to.
        If IsDBNull(gv_detectErrorList.GetFocusedRowCellValue("col_para")) Then Exit Sub
        Dim para As Integer = CType(gv_detectErrorList.GetFocusedRowCellValue("col_para"), Integer)
        Dim pos As Integer = CType(gv_detectErrorList.GetFocusedRowCellValue("col_pos"), Integer)
        Dim selectCount As Integer = CType(gv_detectErrorList.GetFocusedRowCellValue("col_length"), Integer)
        Dim viewType As LawViewType = CType(gv_detectErrorList.GetFocusedRowCellValue("col_viewType"), LawViewType)

        ' The left tab is switched first so that the HWP control fetched below belongs to the
        ' right view.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(viewType)

        Try
            Select Case viewType
                Case LawViewType.FMView, LawViewType.ATFMView
                    Dim focusedRow As Object = gv_detectErrorList.GetFocusedRow()
                    ' Column 4 holds the root law key stored when the row was added.
                    Dim keyValue As String = focusedRow(4)
                    CType(Me.ParentForm, frmMain).mainBackWorker.ATFMDownLoad(keyValue, viewType, CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LawViewMainLawData)
                    CType(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(viewType, keyValue)
                    ' Only the key for the view being opened (form or attached table) is updated.
                    If viewType = LawViewType.FMView Then CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = keyValue _
                    Else CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = keyValue

                    ' 삭제된 부분이 선택되었을 경우 재로딩한다
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
            End Select
        Catch ex As Exception
            ' Load failures are only logged; caret navigation below still runs.
            UtilLog.DateLog(ex)
        End Try

        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Hwp).UtilHwp.MovePos(0, para, pos)
        If (selectCount > 0) Then
            ' The selection stays within one paragraph, from pos to pos plus the stored length.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Hwp).UtilHwp.SelectBlock(para, pos, para, pos + selectCount)
        End If
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Hwp).UtilHwp.MoveCurrentCaret()
        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Hwp).Focus()
    End Sub

    Private Sub btn_saveExcel_Click(sender As Object, e As EventArgs) Handles btn_saveExcel.Click
        If Me.gv_detectErrorList.RowCount > 0 Then

            LoadingHelper.NowLoading("번호검사 결과목록 저장", "선택된 검색결과를 엑셀파일로 저장합니다.", False, False)
            ' The bar has RowCount plus 5 steps; each exported row advances it once, and the
            ' Finally block fills the rest.
            LoadingHelper.ProgressBarInitSecond(0, Me.gv_detectErrorList.RowCount + 5, 1)
            Try

                Dim headerList As New List(Of ExcelCellData)

                headerList.Add(New ExcelCellData(150, "유형"))
                headerList.Add(New ExcelCellData(150, "조문"))
                headerList.Add(New ExcelCellData(600, "내용"))


                Dim contentList As New List(Of List(Of ExcelCellData))

                For index As Integer = 0 To Me.gv_detectErrorList.RowCount - 1

                    Dim col1 As String = Me.gv_detectErrorList.GetRowCellValue(index, "col_errorType").trim()
                    ' Convert.ToString turns an empty index cell into an empty string before Trim.
                    Dim col2 As String = Convert.ToString(Me.gv_detectErrorList.GetRowCellValue(index, "col_indexDesc")).Trim()
                    Dim col3 As String = Me.gv_detectErrorList.GetRowCellValue(index, "col_errorDesc").trim()

                    Dim tmpContent As New List(Of ExcelCellData)
                    LoadingHelper.ProgressBarPerformStep("")
                    tmpContent.Add(New ExcelCellData(col1, ExcelCellData.ExcelCellColor.Merge, ExcelCellData.ExcelCellColor.주황, ExcelCellData.ExcelCellAlign.Center, ExcelCellData.ExcelCellType.Text, "", True))
                    tmpContent.Add(New ExcelCellData(col2, ExcelCellData.ExcelCellColor.Merge, ExcelCellData.ExcelCellColor.주황, ExcelCellData.ExcelCellAlign.Left, ExcelCellData.ExcelCellType.Text, "", True))
                    tmpContent.Add(New ExcelCellData(col3, ExcelCellData.ExcelCellColor.Merge, ExcelCellData.ExcelCellColor.주황, ExcelCellData.ExcelCellAlign.Left, ExcelCellData.ExcelCellType.Text, "", True))

                    contentList.Add(tmpContent)

                Next

                ' The dialog title and both lists go to UtilExcel with saveFD, which handles
                ' choosing the file and writing it.
                UtilExcel.saveExcel(saveFD, "번호검사 결과목록 저장", headerList, contentList, True)


            Catch ex As System.Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
                ' The progress bar and loading dialog are closed whether saving succeeds or fails.
                LoadingHelper.ProgressBarPerformStepAdd(100, "")
                LoadingHelper.LoadingClose()
            End Try
        Else
            ' With no grid rows, no file dialog is opened.
            MessageHelper.openMessageBox("저장할 목록이 없습니다.")
        End If
    End Sub

    Private Sub cb_checkIndexOrder_CheckedChanged(sender As Object, e As EventArgs) Handles cb_checkIndexOrder.CheckedChanged
        ' Checking the master box with no target selected turns on the body check, so at least one
        ' target is always active.
        If (cb_checkIndexOrder.Checked = True) Then
            If cb_checkBody.Checked = False And cb_checkAD.Checked = False And cb_checkATT.Checked = False Then
                cb_checkBody.Checked = True
            End If
        Else
            cb_checkBody.Checked = False
            cb_checkAD.Checked = False
            cb_checkATT.Checked = False
        End If
    End Sub

    Private Sub cb_checkBody_CheckedChanged(sender As Object, e As EventArgs) Handles cb_checkBody.CheckedChanged, _
       cb_checkATT.CheckedChanged, cb_checkAD.CheckedChanged
        ' The master box follows whether any target is checked. Because CheckedChanged fires only
        ' on a real change, these two handlers do not keep triggering each other.
        If (cb_checkBody.Checked = True Or cb_checkAD.Checked = True Or cb_checkATT.Checked = True) Then
            cb_checkIndexOrder.Checked = True
        Else
            cb_checkIndexOrder.Checked = False
        End If
    End Sub
End Class
