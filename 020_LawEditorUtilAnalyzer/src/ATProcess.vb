' Builds and prints the attached-table (별표서식) part of a revision document, all through the shared
' AzData object inherited from ForwardManager. StructCreateRev clears the revision lists and
' rebuilds them from the ATFM_NEW and ATFM_ORG views. It then fills any empty index text and
' numbers on each table, and trims HwpRevContHwpData with DelRevContTbl. StructDataPrintRev reads
' the table list and Idx values that StructCreateRev sets. It loads HwpNewOrgHwpData into an HWP
' edit control and prints each table's revision command document. It places empty comparison
' tables either in place (updateEmpOrgTables) or at the end, after removeEmpOrgTables has stripped
' old ones, and then writes both HWP strings back to AzData.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

''' <summary>
''' Every member works on the AzData passed to the base constructor, so a new instance adds no state
''' of its own.
''' </summary>
Public Class ATProcess

    Inherits ForwardManager

    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' The three lists are emptied first, so the ATFM_NEW and ATFM_ORG passes below do not add to
    ''' entries left from an earlier run; a list that is Nothing stays Nothing.
    ''' </summary>
    Friend Overrides Sub StructCreateRev()
        '구조를 설정
        If Not AzData.revCoreData.m_byla_tbl_list Is Nothing Then
            AzData.revCoreData.m_byla_tbl_list.Clear()
        End If

        If Not AzData.revCoreData.m_bylf_doc_list Is Nothing Then
            AzData.revCoreData.m_bylf_doc_list.Clear()
        End If

        If Not AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list Is Nothing Then
            AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list.Clear()
        End If

        '별표서식
        StructCreateRevATFM(LawViewType.ATFM_NEW)

        ' The NEW pass runs before the ORG pass, and both work into the lists cleared above.
        StructCreateRevATFM(LawViewType.ATFM_ORG)

        ' List.Find returns only the first table whose m_law_key equals SingleLawKey, so at most
        ' one table is flagged; if none matches, nothing is flagged.
        If AzData.IsSingleExec Then
            Dim targetAttachedTable As AttachedTable = _
                AzData.revCoreData.m_byla_tbl_list.Find(Function(ByVal x As AttachedTable) (x.m_law_key = AzData.SingleLawKey))

            If Not targetAttachedTable Is Nothing Then
                targetAttachedTable.IsSingleExec = True
            End If
        End If


            '별표서식
            For Each att As AttachedTable In AzData.revCoreData.m_byla_tbl_list
            Try
                ' Both the revised (Rev) and current (Now) sides of a table take their fallback
                ' index text from the same ATFM_NEW view entry, looked up by the table's law key.
                Dim vLawView As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.ATFM_NEW, Nothing).GetLawData(att.m_law_key)

                If (vLawView Is Nothing = False) Then
                    If att.RevAttachedTable Is Nothing = False Then
                        ' An index is derived only when Idx is empty or blank, so a value already
                        ' set is never overwritten.
                        If att.RevAttachedTable.Idx Is Nothing OrElse att.RevAttachedTable.Idx.Trim.Length = 0 Then
                            If vLawView.LawItemName IsNot Nothing AndAlso vLawView.LawItemName.Trim.Length > 0 Then
                                ' The Rev side prefers LawItemName with "<전부개정>" removed; for
                                ' example "<전부개정> [별표 3]" becomes "[별표 3]". If the result lacks
                                ' "별표", Current is used instead.
                                Dim idxData As String = vLawView.LawItemName.Replace("<전부개정>", "").Trim()

                                If idxData Is Nothing OrElse idxData.Trim.Length = 0 OrElse idxData.IndexOf("별표") < 0 Then
                                    If vLawView.Current IsNot Nothing Then idxData = vLawView.Current.Trim()
                                End If

                                att.RevAttachedTable.Idx = idxData
                                ' No and SubNo are parsed from the same text stored in Idx, so the
                                ' three values stay consistent.
                                IndexParser.ITEM_NO(idxData, LawPartType.ATTACHED_TABLE, att.RevAttachedTable.No, att.RevAttachedTable.SubNo)
                            End If
                        End If

                    End If
                End If

                If (vLawView Is Nothing = False) Then
                    If att.NowAttachedTable Is Nothing = False Then
                        ' The Now side mirrors the Rev logic with the preference reversed: Current
                        ' first, then LawItemName, here without stripping "<전부개정>".
                        If att.NowAttachedTable.Idx Is Nothing OrElse att.NowAttachedTable.Idx.Trim.Length = 0 Then
                            If vLawView.Current IsNot Nothing AndAlso vLawView.Current.Trim.Length > 0 Then
                                Dim idxData As String = vLawView.Current.Trim()

                                If idxData Is Nothing OrElse idxData.Trim.Length = 0 OrElse idxData.IndexOf("별표") < 0 Then
                                    If vLawView.LawItemName IsNot Nothing Then idxData = vLawView.LawItemName.Trim()
                                End If

                                att.NowAttachedTable.Idx = idxData
                                IndexParser.ITEM_NO(idxData, LawPartType.ATTACHED_TABLE, att.NowAttachedTable.No, att.NowAttachedTable.SubNo)
                            End If
                        End If

                    End If
                End If
            Catch ex As Exception
                ' A failure is only logged. The remaining tables, and the comparison section below,
                ' are still processed.
                UtilLog.DateLog(ex)
            End Try
            Next

        ' The whole revision-content document is replaced by the result of DelRevContTbl; if that
        ' call returns an empty string, the stored document becomes empty.
        Me.AzData.HwpRevContHwpData = Me.DelRevContTbl(Me.AzData.HwpRevContHwpData)
    End Sub

#Region " '신ㆍ구정원대비표 제거 "

    ''' <summary>
    ''' Loads sData into a temporary HWP control, records the end-of-file position, and scans
    ''' paragraphs from the top until KeyIndicator reports type 2. It selects from the end of the
    ''' paragraph before that one to the end of the file, or the whole document if no such paragraph
    ''' exists. It then copies the selection and returns GetData(False) from the control.
    ''' </summary>
    Public Function DelRevContTbl(ByVal sData As String) As String
        Dim sResult As String = ""

        Dim hwpTempCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        hwpTempCtrl.UtilHwp.SetData(sData, False)

        Dim sMsg As String = ""
        Dim nType As Integer = 0
        Dim nPrevType As Integer = 0
        Dim nPreType As Integer = 0

        Dim curPosPage As Long = 0
        Dim curPosX As Long = 0
        Dim curPosY As Long = 0
        Dim startPosCurPage As Long = 0
        Dim endPosCurPage As Long = 0
        Dim startPosXCurPage As Long = 0
        Dim startPosYCurPage As Long = 0

        Dim endPosXCurPage As Long = 0
        Dim endPosYCurPage As Long = 0

        Dim startPosNextPage As Long = 0
        Dim endPosNextPage As Long = 0
        Dim startPosXNextPage As Long = 0
        Dim startPosYNextPage As Long = 0

        Dim endPosXNextPage As Long = 0
        Dim endPosYNextPage As Long = 0

        Dim nStyleCode As Integer = 0
        Dim curPos As Integer = 0
        Dim nColumn As Integer = 0

        Dim beforePosCurPage As Long


        Dim listNo As Integer = 0
        Dim listLevel As Short = 0

        '문단 스타일
        Dim nSPstyleCode As Integer = 0

        Dim strTempText As String = ""

        Try


            ' 문서의 마지막 위치를 가져온다.
            hwpTempCtrl.UtilHwp.MovePos(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            ' GetPos fills page, Y, X in that order, so the end-of-file line and column land in
            ' endPosYCurPage and endPosXCurPage. These later bound the selection.
            hwpTempCtrl.UtilHwp.GetPos(endPosCurPage, endPosYCurPage, endPosXCurPage)

            ' 문서의 시작 위치
            ' 현제 위치로 부터 시작 위치로 이동한다.
            hwpTempCtrl.UtilHwp.MovePos(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            hwpTempCtrl.UtilHwp.GetPos(curPosPage, curPosY, curPosX)

            hwpTempCtrl.UtilHwp.GetPos(startPosCurPage, startPosYCurPage, startPosXCurPage)

            Dim pageNum As Integer = 0

            ' Starting at -1 makes the first loop test pass. The loop then ends when moveNextPara
            ' no longer changes the line, meaning the last paragraph has been read without a
            ' type-2 match.
            beforePosCurPage = -1

            '전체 문단중 별표를 찾는다.
            Do While curPosY <> beforePosCurPage

                hwpTempCtrl.UtilHwp.GetTextPara(strTempText)

                hwpTempCtrl.UtilHwp.KeyIndicator( _
                 nStyleCode, _
                 nType, _
                 nSPstyleCode, _
                 nColumn, _
                 curPos, _
                 listNo, _
                 listLevel, _
                 sMsg)

                ' Only type 2 stops the scan. Larger values are just logged and the scan goes on,
                ' so nType after the loop is 2 only on a real match.
                If nType = 2 Then
                    ' 2이면
                    ' 별표1 인경우
                    hwpTempCtrl.UtilHwp.GetPos(startPosNextPage, startPosYNextPage, startPosXNextPage)
                    Exit Do
                ElseIf nType > 2 Then
                    UtilLog.DateLog(CStr(nType))
                End If

                hwpTempCtrl.UtilHwp.MovePos(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                hwpTempCtrl.UtilHwp.GetPos(endPosNextPage, endPosYNextPage, endPosXNextPage)

                beforePosCurPage = curPosY

                hwpTempCtrl.UtilHwp.GetPos(curPosPage, curPosY, curPosX)

            Loop

            ' 별표일 경우 블럭설정이 된 경우.
            If nType = 2 Then

                hwpTempCtrl.UtilHwp.SetPos( _
                        startPosNextPage, _
                        startPosYNextPage, _
                        startPosXNextPage)

                ' Moving back to the end of the preceding paragraph makes the block start just
                ' before the found paragraph rather than at its first character.
                hwpTempCtrl.UtilHwp.MovePrevPara()
                hwpTempCtrl.UtilHwp.MoveParaEnd()

                ' 표 블럭을 설정한다.
                ' 첫번째 위치가 시작위치이면
                Dim nPosY As Integer = 0
                Dim nPosX As Integer = 0

                ' The caret position read here becomes the start of the block that runs to the
                ' end-of-file position captured before the scan.
                hwpTempCtrl.UtilHwp.GetPos(pageNum, _
                        nPosY, _
                        nPosX)

                '첫번째 행의 마지막위치에서 나머지 표를 선택한다.
                hwpTempCtrl.UtilHwp.SelectText(nPosY, _
                        nPosX, _
                        endPosYCurPage, _
                        endPosXCurPage)
            Else
                '별표1의 표지부분이 문서의 마지막인 경우 전체 문서를 취한다.
                hwpTempCtrl.UtilHwp.SelectAll()
            End If

            hwpTempCtrl.UtilHwp.Copy()

            sResult = hwpTempCtrl.UtilHwp.GetData(False)

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            hwpTempCtrl.Dispose()
        End Try

        Return sResult
    End Function

#End Region

    '--------------------------------------------------------------
    '문서 출력
    '--------------------------------------------------------------
    Friend Overrides Sub StructDataPrintRev()
        ' Edits HwpNewOrgHwpData in one HWP control across all tables, then stores it back. It
        ' then applies the ATFM_NEW style command to HwpRevContHwpData and re-inserts the
        ' attached-table content with InputNewAllRevAtFm.
        Dim revHwpControl As LawEditor.FrameWork.HwpControl.LEHwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Dim currentCount As Integer = 0
        Dim isFirstAtLawPage As Boolean = False
        Dim isOrgAtExist As Boolean = False
        Dim isRevAtExist As Boolean = False
        Try
            Dim rcd As HwpRevisedCommand = New HwpRevisedCommand()

            rcd.fixDevideAttacheSectors(Me.AzData.HwpNewOrgHwpData)

            ' isOrgAtExist becomes true if any table is in single-execution mode, and isRevAtExist
            ' if any table has a fixed command. Either flag switches the output to in-place
            ' updating below.
            For Each singleAt As AttachedTable In Me.AzData.revCoreData.m_byla_tbl_list
                If singleAt.IsSingleExec Then
                    isOrgAtExist = True
                    If isRevAtExist = False Then
                        isRevAtExist = False
                    End If
                End If
                If singleAt.hasFixedCommand Then
                    isRevAtExist = True
                End If
            Next

            ' In in-place mode the original document is kept so updateEmpOrgTables can replace
            ' single tables inside it. Otherwise the old comparison section is stripped first and
            ' new tables are appended.
            If (isOrgAtExist Or isRevAtExist) Then
                revHwpControl.UtilHwp.SetData(Me.AzData.HwpNewOrgHwpData, False)
            Else
                revHwpControl.UtilHwp.SetData(removeEmpOrgTables(Me.AzData.HwpNewOrgHwpData), False)
            End If

            If LawEditor.FrameWork.Com.LoadingHelper.bFirstShow = True Then
                ' The progress bar is sized to the table count and advanced once per table below,
                ' but only when bFirstShow is true.
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, Me.AzData.revCoreData.m_byla_tbl_list.Count, 1)
                LoadingHelper.LoadingMessage("", UtilLawTypeNameCode.GetLawTypeData(Me.AzData.viewType, LawTypeDataUtil.TypeStringType.NAME, False) + " 문서를 출력하고 있습니다.")
            End If

            'RevAT별지출력
            removeNewAllRevAtFm(Me.AzData.HwpRevContHwpData)
            'RevAt 첫번째 페이지별지 확인
            isFirstAtLawPage = True

            ' Tables whose key has no ATFM_NEW view entry are skipped entirely: nothing is printed
            ' for them and currentCount does not advance.
            For aD As Integer = 0 To Me.AzData.revCoreData.m_byla_tbl_list.Count - 1
                Dim inATData As LawEditor.Biz.Structure.AttachedTable = Nothing
                Dim inBaseATData As LawEditor.Biz.Structure.View.LawViewMainLawDataSub = Nothing

                If LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If

                inATData = Me.AzData.revCoreData.m_byla_tbl_list(aD)
                inBaseATData = Me.AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.ATFM_NEW, Nothing).GetLawData(inATData.m_law_key)

                If Not inBaseATData Is Nothing Then
                    '별표일경우 LawTitle을 수정한다.

                    If (Not inATData.RevAttachedTable Is Nothing) Then
                        If Not inATData.RevAttachedTable.LawParts Is Nothing _
                            AndAlso inATData.RevAttachedTable.LawParts.Count > 0 Then

                            Dim tempLawPart As LawPart = Nothing
                            tempLawPart = inATData.RevAttachedTable.LawParts(0)

                            ' The title is rebuilt only when the first part has content and its
                            ' first child contains "관련)" past position 0. The two trimmed texts
                            ' are joined without a separator; for example "별표 1" and "(제3조 관련)"
                            ' give "별표 1(제3조 관련)".
                            If Not tempLawPart.m_ctxt_cont Is Nothing _
                                AndAlso tempLawPart.m_ctxt_cont.Length > 0 _
                                AndAlso Not tempLawPart.m_child_list Is Nothing _
                                AndAlso tempLawPart.m_child_list.Count > 0 _
                                AndAlso Not tempLawPart.m_child_list(0).m_ctxt_cont Is Nothing _
                                AndAlso tempLawPart.m_child_list(0).m_ctxt_cont.IndexOf("관련)") > 0 Then

                                Dim lHead As String = ""

                                lHead = tempLawPart.m_ctxt_cont.Trim + tempLawPart.m_child_list(0).m_ctxt_cont.Trim

                                If Not lHead = inBaseATData.LawTitle Then
                                    inBaseATData.LawTitle = lHead
                                End If

                            End If

                            ' LawItemName is replaced by Idx unless Idx, after trimming, begins
                            ' with "<".
                            If (Not (inATData.RevAttachedTable.Idx Is Nothing)) AndAlso (Not inATData.RevAttachedTable.Idx.Trim.IndexOf("<") = 0) Then
                                If Not inBaseATData.LawItemName = inATData.RevAttachedTable.Idx Then
                                    inBaseATData.LawItemName = inATData.RevAttachedTable.Idx
                                End If
                            End If

                        End If


                    End If

                    ' currentCount counts only tables printed so far, so it matches the number of
                    ' earlier calls to printRevisionCommandDocument.
                    Me.printRevisionCommandDocument(inBaseATData, inATData, currentCount)

                    If inATData.hasEmpComp = True AndAlso Not inATData.EmpCompInfoList Is Nothing _
                            AndAlso inATData.EmpCompInfoList.Count > 0 Then
                        If (isOrgAtExist Or isRevAtExist) Then
                            ' In in-place mode only some tables are replaced: in single mode the
                            ' flagged table, and with fixed commands present each table that has
                            ' none. Other tables with empty comparisons get no table in this mode.
                            If (isOrgAtExist And inATData.IsSingleExec) Or (isRevAtExist And (Not inATData.hasFixedCommand)) Then
                                updateEmpOrgTables(revHwpControl, rcd, inATData, aD, isFirstAtLawPage)
                            End If
                        Else
                            ' In append mode the built table is inserted at the position reached
                            ' by MovePos(3), so tables follow in list order.
                            Dim hwpData As String = HwpRevisedCompareTable.makesEmpCompareTables(inATData, isFirstAtLawPage)

                            revHwpControl.UtilHwp.MovePos(3)
                            revHwpControl.UtilHwp.InsertHWPFileData(hwpData)
                        End If

                        ' Only the first inserted comparison table is built as the first page;
                        ' updateEmpOrgTables may also clear this flag through its ByRef argument.
                        isFirstAtLawPage = False

                    End If

                    inBaseATData.LawRevPartType = inATData.LawRevPartType
                    currentCount = currentCount + 1
                End If
            Next
            ' Blank pages left by the deletions and page breaks above are removed before the
            ' document is written back to HwpNewOrgHwpData.
            revHwpControl.UtilHwp.removeBlankPage()

            Me.AzData.HwpNewOrgHwpData = revHwpControl.UtilHwp.GetData(False)

            Dim tmpData As String = ""


            Dim newLawStyleRevCmd As StyleRevCommandImpl = Nothing

            tmpData = Me.AzData.HwpRevContHwpData


            newLawStyleRevCmd = New StyleRevCommandImpl(Me.AzData.workspaceDataList, _
                                LawViewType.ATFM_NEW, _
                                LawWorkDetType.ATTACHED_TABLE, _
                                OutDocumentType.NEWCONTDOCUMENT, _
                                True)


            ' tmpData is assigned back afterwards, so any change applyStyleCommand makes to the
            ' string reaches HwpRevContHwpData.
            newLawStyleRevCmd.applyStyleCommand(tmpData, False)

            Me.AzData.HwpRevContHwpData = tmpData

            ' This pairs with the removeNewAllRevAtFm call made on the same data before the table
            ' loop.
            InputNewAllRevAtFm(Me.AzData.revCoreData, Me.AzData.ViewMainLawData, Me.AzData.HwpRevContHwpData)

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            revHwpControl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Splits the control's document into header texts, numbers and start lines, reloads it, and
    ''' finds where table at belongs. A header with the same No and SubNo has its block deleted.
    ''' Otherwise a page break is added before the first higher-numbered header, or a new page at
    ''' the end if there is none. The empty comparison table is then inserted there.
    ''' </summary>
    Function updateEmpOrgTables(ByVal allOrgtableHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit, _
                                ByVal commandDoc As HwpRevisedCommand, _
                                ByVal at As AttachedTable, _
                                ByVal atIdx As Integer, _
                                ByRef isFirstPage As Boolean) As String
        '변형된 별표 서식 블록제거후 입력
        '변형된 별표가 서로 섞여 출력되는 문제해결
        Dim atHeaderAlltexts As List(Of String) = New List(Of String)()
        Dim atHeaderAllnos As List(Of String) = New List(Of String)()
        Dim atStartPositions As List(Of Integer) = New List(Of Integer)()

        Dim returnData As String
        Dim isAtExist As Boolean
        Dim pageNum As Integer
        Dim ydata As Integer
        Dim xdata As Integer
        Dim lastYPos As Integer

        Dim nowAtHeaderAlltexts As List(Of String) = New List(Of String)()

        returnData = ""
        returnData = allOrgtableHwpCtrl.UtilHwp.GetData(False)

        allOrgtableHwpCtrl.UtilHwp.MovePos(3)
        allOrgtableHwpCtrl.UtilHwp.GetPos(pageNum, ydata, xdata)


        ' The four lists are filled in parallel, so index idx in atHeaderAlltexts matches index
        ' idx in atStartPositions. The reload below uses returnData as it stands after this call.
        commandDoc.devidedAttachedContents(returnData, _
                                            atHeaderAlltexts, _
                                            atHeaderAllnos, _
                                            nowAtHeaderAlltexts _
                                            , atStartPositions _
                                           )


        isAtExist = False

        allOrgtableHwpCtrl.UtilHwp.SetData(returnData, False)
        allOrgtableHwpCtrl.UtilHwp.MovePos(3)

        ' ydata, read after MovePos(3), serves as the end line for the last block or for a block
        ' whose next header cannot bound it.
        allOrgtableHwpCtrl.UtilHwp.GetPos(pageNum, ydata, xdata)


        For idx As Integer = 0 To atHeaderAlltexts.Count - 1
            Dim atHeaderTextOnly As String
            atHeaderTextOnly = atHeaderAlltexts.Item(idx).Replace("[", "").Replace("]", "").Trim
            Dim no As Integer
            Dim subno As Integer
            ' Brackets are removed before parsing, so "[별표 2의3]" is parsed as "별표 2의3".
            IndexParser.ITEM_NO(atHeaderTextOnly, LawPartType.ATTACHED_TABLE, no, subno)

            ' The loop exits at the first header numbered equal to or above the table's, so
            ' headers must be in ascending order for the insertion point to be right.
            If at.RevAttachedTable.No = no And at.RevAttachedTable.SubNo = subno Then

                allOrgtableHwpCtrl.UtilHwp.SetPos(0, atStartPositions.Item(idx), 0)
                If (ydata >= atStartPositions.Item(idx) + 1) AndAlso (idx < atHeaderAlltexts.Count - 1) AndAlso (atStartPositions.Item(idx) <= (atStartPositions.Item(idx + 1) - 1)) Then

                    allOrgtableHwpCtrl.UtilHwp.SelectBlock(atStartPositions.Item(idx), atStartPositions.Item(idx + 1) - 1)
                Else
                    allOrgtableHwpCtrl.UtilHwp.SelectBlock(atStartPositions.Item(idx), ydata)
                End If
                allOrgtableHwpCtrl.UtilHwp.Delete()
                allOrgtableHwpCtrl.UtilHwp.SetPos(0, atStartPositions.Item(idx), 0)
                If (atHeaderAlltexts.Count > 0) And (idx > 0) Then
                    isFirstPage = False
                End If
                isAtExist = True
                ' Finding "신ㆍ구정원대비표" from this position means a comparison header already exists
                ' before the insertion point, so the table must not be built as a first page.
                If (allOrgtableHwpCtrl.UtilHwp.findText("신ㆍ구정원대비표", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
                    isFirstPage = False
                End If
                Exit For
            ElseIf at.RevAttachedTable.No < no OrElse (at.RevAttachedTable.No = no AndAlso at.RevAttachedTable.SubNo < subno) Then
                isAtExist = True
                If (atHeaderAlltexts.Count > 0) And (idx > 0) Then
                    isFirstPage = False
                Else
                    ' Only when the higher header is the first one, the line following a found
                    ' "신ㆍ구정원대비표" is left-aligned and a block there is deleted before the new page
                    ' is added.
                    allOrgtableHwpCtrl.UtilHwp.MovePos(2)

                    If (allOrgtableHwpCtrl.UtilHwp.findText("신ㆍ구정원대비표", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
                        allOrgtableHwpCtrl.UtilHwp.GetPos(0, lastYPos, 0)
                        allOrgtableHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT, "")
                        allOrgtableHwpCtrl.UtilHwp.SelectBlock(lastYPos + 1, 0, lastYPos, 0)
                        allOrgtableHwpCtrl.UtilHwp.Delete()
                    End If

                End If
                allOrgtableHwpCtrl.UtilHwp.SetPos(0, atStartPositions.Item(idx) - 1, 0)

                allOrgtableHwpCtrl.UtilHwp.addNewPage(False)
                allOrgtableHwpCtrl.UtilHwp.SetPos(0, atStartPositions.Item(idx), 0)
                allOrgtableHwpCtrl.UtilHwp.SetHwpPaperWidth(210)
                Exit For
            End If
        Next

        ' lastYPos records the caret line left by the loop and is the insertion line for the
        ' placement cases below.
        allOrgtableHwpCtrl.UtilHwp.GetPos(0, lastYPos, 0)
        If Not isAtExist Then
            allOrgtableHwpCtrl.UtilHwp.MovePos(3)
            allOrgtableHwpCtrl.UtilHwp.addNewPage(False)
            allOrgtableHwpCtrl.UtilHwp.MoveNextPara()
            allOrgtableHwpCtrl.UtilHwp.SetHwpPaperWidth(210)
        Else
            ' If no header was matched or higher, the insertion happens at the end. If this is the
            ' last table in the list, it goes to the MovePos(3) position. In every other case it
            ' goes back to lastYPos.
            If isFirstPage Then
                allOrgtableHwpCtrl.UtilHwp.SetPos(0, lastYPos, 0)
            ElseIf (atIdx = Me.AzData.revCoreData.m_byla_tbl_list.Count - 1) Then
                allOrgtableHwpCtrl.UtilHwp.MovePos(3)
            Else
                allOrgtableHwpCtrl.UtilHwp.SetPos(0, lastYPos, 0)
            End If
        End If
        allOrgtableHwpCtrl.UtilHwp.deletePara(False)
        ' isFirstPage, possibly cleared above, decides whether the comparison table is built as
        ' the first page; the caller sees the same value through ByRef.
        Dim hwpData As String = HwpRevisedCompareTable.makesEmpCompareTables(at, isFirstPage)

        allOrgtableHwpCtrl.UtilHwp.InsertData(hwpData)
    End Function

    ''' <summary>
    ''' Returns sData unchanged unless the text read after MovePos(2) contains "구정원대비표" or "[별표". In
    ''' that case it deletes from the line before the first such heading down to the line recorded
    ''' after MovePos(3), then returns the edited data.
    ''' </summary>
    Function removeEmpOrgTables(ByVal sData As String) As String
        Dim hwpTempCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Dim prevLine As Integer
        Dim currentLine As Integer
        Dim pageNum As Integer
        Dim xPos As Integer
        Try
            hwpTempCtrl.UtilHwp.SetData(sData, False)

            hwpTempCtrl.UtilHwp.MovePos(3)
            hwpTempCtrl.UtilHwp.GetPos(pageNum, prevLine, xPos)

            hwpTempCtrl.UtilHwp.MovePos(2)
            Dim partText As String
            partText = hwpTempCtrl.UtilHwp.GetText(False)

            If (InStr(partText, "구정원대비표") > 0) Or (InStr(partText, "[별표") > 0) Then

                hwpTempCtrl.UtilHwp.MoveToBegin()
                hwpTempCtrl.UtilHwp.HwpRun("Cancel")
                ' "구정원대비표" takes priority; "별표" is searched only when it is absent, and the caret
                ' stays where it was if neither search succeeds.
                If Not hwpTempCtrl.UtilHwp.findText("구정원대비표", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                    hwpTempCtrl.UtilHwp.findText("별표", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                End If
                hwpTempCtrl.UtilHwp.GetPos(pageNum, currentLine, xPos)

                hwpTempCtrl.UtilHwp.SelectBlock(currentLine - 1, prevLine)
                hwpTempCtrl.UtilHwp.Delete()

                sData = hwpTempCtrl.UtilHwp.GetData(False)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' As in DelRevContTbl, abort and interrupt exceptions are ignored here, and sData is
            ' then returned as passed in.
            Throw ex
        Finally
            hwpTempCtrl.Dispose()
        End Try
        Return sData
    End Function

    Friend Overrides Sub StructCreateRevEtc()


    End Sub

    Friend Overrides Sub StructDataPrintRevEtc()


        ' The content is removed first, and StructDataPrintRevEtcATFM then runs on the emptied
        ' HwpRevContHwpData.
        removeNewAllRevAtFm(Me.AzData.HwpRevContHwpData)

        Me.StructDataPrintRevEtcATFM()
    End Sub

End Class
