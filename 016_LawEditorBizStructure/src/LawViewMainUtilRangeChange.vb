' Records, removes and repaints underlined ranges ("intents") that a user marks over law text in
' the HWP editor. These intents are kept in the MainLawData.LawViewUserIntent list, which is
' shared with the rest of the view. SetRangeChange is the entry point: it validates the current
' block and builds an intent through makesNewIntentInfo. It then either drops overlapping earlier
' intents through removePrevDupIntent, or, on an empty selection, removes the intent under the
' caret found through getSameLineIntents. mapPartToIntent and findAttachUserIntendPart attach an
' intent to a parsed LawPart, and rebuildIntent later rewrites the intent's index path from that
' part. redrawAllIntent replays every stored intent onto a document, relocating and underlining
' each range again, then restores the caret.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class LawViewMainUtilRangeChange
    Implements IDisposable

    ''' <summary>
    ''' Shared state supplied by the caller: its LawViewUserIntent list is read and changed in
    ''' place, and its LawATLastKey and LawFMLastKey values pick the current article or item in the
    ''' Tree and Bubmok views.
    ''' </summary>
    Private MainLawData As LawViewMainLawData

    Public Sub New(ByVal MainLawData As LawViewMainLawData)
        Me.MainLawData = MainLawData
    End Sub
    ''' <summary>
    ''' 사용자 intent의 기존 중복 개행을 제거한다.
    ''' </summary>
    ''' <param name="pHwpCtrl"></param>
    ''' <param name="setUserIntentList"></param>
    ''' <param name="compUserIntent"></param>
    ''' <param name="isTabeob"></param>
    ''' <remarks></remarks>
    Public Sub removePrevDupIntent(ByRef pHwpCtrl As LEHwpEdit, ByRef setUserIntentList As List(Of LawViewUserIntent), compUserIntent As LawViewUserIntent, ByVal isTabeob As Boolean)
        Dim bfound As Boolean = False
        ' Ranges are 1-based and inclusive: revBeforeCharsCount 4 with revText "법률" gives stpos 5
        ' and edpos 6.
        Dim stpos As Integer = compUserIntent.revBeforeCharsCount + 1
        Dim edpos As Integer = stpos + Len(compUserIntent.revText) - 1
        Dim prevStPos As Integer = 0
        Dim prevEdPos As Integer = 0


        ' A list that is Nothing means no intent is stored yet, so there is nothing to remove or
        ' un-underline.
        If setUserIntentList Is Nothing Then
            Exit Sub
        End If

        ' Walks the list backward because matches are removed from it inside the loop, so removals
        ' never shift items that are still to be visited.
        For prevIntent = setUserIntentList.Count - 1 To 0 Step -1

            Dim prevuserIntent As LawViewUserIntent = Nothing

            prevuserIntent = setUserIntentList(prevIntent)
            ' A mark of the same item (view and index path), whatever its words: the overlap test below decides.
            If prevuserIntent.workViewType = compUserIntent.workViewType AndAlso prevuserIntent.pIndexDescList.SequenceEqual(compUserIntent.pIndexDescList) AndAlso prevuserIntent.pIndexTypeList.SequenceEqual(compUserIntent.pIndexTypeList) AndAlso prevuserIntent.lawPartType = compUserIntent.lawPartType AndAlso prevuserIntent.isTabeob = isTabeob Then
                prevStPos = prevuserIntent.revBeforeCharsCount + 1
                prevEdPos = prevStPos + Len(prevuserIntent.revText) - 1

                ' Any shared character counts as overlap: a new range 5..6 matches a stored 6..9
                ' because edpos 6 lies inside it, while a stored 7..9 does not match.
                If (stpos >= prevStPos And stpos <= prevEdPos) Or (edpos >= prevStPos And edpos <= prevEdPos) Or (stpos <= prevStPos And edpos >= prevEdPos) Or (stpos >= prevStPos And edpos <= prevEdPos) Then
                    setUserIntentList.Remove(prevuserIntent)
                    ' The stored range's underline is cleared by selecting from stdPos to stdPos
                    ' plus the text length in its own paragraph, so the editor view and the list
                    ' stay in step.
                    pHwpCtrl.UtilHwp.SelectBlock(prevuserIntent.stdPara, prevuserIntent.stdPos, prevuserIntent.stdPara, prevuserIntent.stdPos + prevuserIntent.revText.Length)
                    pHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' 현재 userIntent와 같은 번호 항목
    ''' </summary>
    ''' <param name="pUserIntentList"></param>
    ''' <param name="reqUserIntent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSameLineIntents(ByVal pUserIntentList As List(Of LawViewUserIntent), reqUserIntent As LawViewUserIntent) As List(Of LawViewUserIntent)
        ' Returns a new list, empty when reqUserIntent is Nothing; which stored items count as the
        ' same numbered item is decided entirely by UserIntentController.isDupIntent.
        Dim reList As New List(Of LawViewUserIntent)
        If reqUserIntent Is Nothing Then
            Return reList
        End If

        For i As Integer = 0 To pUserIntentList.Count - 1
            Dim checkIntent As LawViewUserIntent = pUserIntentList(i)
            If UserIntentController.isDupIntent(checkIntent, reqUserIntent) Then
                reList.Add(checkIntent)
            End If
        Next

        Return reList
    End Function

    ''' <summary>
    ''' Builds an intent without storing it: the caret's index path, the paragraph's index symbol
    ''' and text, offsets, and a view-specific root entry. The caret is saved first and restored at
    ''' the end because the AD branch moves it.
    ''' </summary>
    Public Function makesNewIntentInfo(ByVal workViewType As LawViewType, ByVal pHwpCtrl As LEHwpEdit, ByVal nBlockText As String, ByVal nIndexType As LawPartType, ByVal stPos As Integer) As LawViewUserIntent
        Dim nIndex As Integer
        Dim nSubIndex As Integer

        Dim pIndexDescList As New List(Of String)
        Dim pIndexTypeList As New List(Of LawPartType)
        Dim pUserIntent As New LawViewUserIntent
        Try

            pUserIntent.workViewType = workViewType
            HwpPositionController.getCurIndexList(pHwpCtrl, pIndexDescList, pIndexTypeList)
            ' SetRangeChange passes StartItemSubFunc after moving the offset past an article
            ' heading, so the selection lies in the article's implicit first paragraph and "제1항"
            ' is appended under the article entry.
            If nIndexType = LawPartType.StartItemSubFunc Then
                If pIndexTypeList.Count > 0 Then
                    If pIndexTypeList(pIndexTypeList.Count - 1) = LawPartType.StartItemArticle Then
                        pIndexDescList.Add("제1항")
                        pIndexTypeList.Add(LawPartType.StartItemSubFunc)
                    End If
                End If
            End If

            Dim blockString As String = ""
            Dim lawPart As LawPart = Nothing
            Dim stdList As Integer
            Dim stdPara As Integer
            Dim stdPos As Integer

            ' The position is read before any paragraph walking, so the SetPos near the end can
            ' return the caret here.
            pHwpCtrl.UtilHwp.GetPos(stdList, stdPara, stdPos)
            blockString = pHwpCtrl.UtilHwp.GetParaText(-1)
            lawPart = IndexParser.PARSE_ITEM_CONT(blockString, LawPartType.StartNonItem)
            If lawPart IsNot Nothing Then
                pUserIntent.indexDesc = lawPart.m_indx_symb
            Else
                '파싱이 되지 않았으면 네이티브 방식으로 항목을 추출한다.
                pUserIntent.indexDesc = IndexParser.getIndexNativeSymbol(blockString, nIndexType)
            End If

            ' fullContetnsText holds the paragraph from its index symbol onward, or the whole
            ' paragraph when no symbol was found or the symbol does not occur in the text.
            pUserIntent.revBeforeCharsCount = stPos
            If pUserIntent.indexDesc.Length > 0 AndAlso blockString.Contains(pUserIntent.indexDesc) Then
                pUserIntent.fullContetnsText = blockString.Substring(blockString.IndexOf(pUserIntent.indexDesc))
                pUserIntent.revBeforeCharsCount = stPos - pUserIntent.fullContetnsText.IndexOf(pUserIntent.indexDesc)
            Else
                pUserIntent.fullContetnsText = blockString
            End If


            pUserIntent.stdList = stdList
            pUserIntent.stdPara = stdPara
            ' stdPos stores the passed offset stPos, not the caret offset read from the editor;
            ' that caret offset is only used to restore the position.
            pUserIntent.stdPos = stPos
            pUserIntent.lawPartType = nIndexType
            pUserIntent.revText = nBlockText
            pUserIntent.pIndexDescList = pIndexDescList
            pUserIntent.pIndexTypeList = pIndexTypeList


            ' Each view puts its own root at the head of the index path and replaces an existing
            ' root of the same type, so the path never carries two. AD uses a
            ' supplementary-provision label, Tree the current article name, and Bubmok the
            ' normalized item description.
            If workViewType = LawViewType.AD Then
                '부칙과 관련되어서 부칙단락의 조문을 찾는다.
                Dim prevI As Integer = 0
                Dim paraText As String
                ' Walks paragraphs upward from the caret until one starts with "부칙" or "附則" once
                ' blanks are removed. The walk stops at paragraph 0 or after about a thousand
                ' steps.
                While 1 > 0
                    paraText = pHwpCtrl.UtilHwp.GetParaText(-1)
                    If UtilString.removeBlank(paraText).Trim.IndexOf("부칙") = 0 Or UtilString.removeBlank(paraText).Trim.IndexOf("附則") = 0 Then
                        Dim bubuIndxType As String = ""
                        ' Takes the text from "제" (or from "第", which wins when both occur) up to
                        ' and including the first "호" or "號"; without an end marker, the rest of
                        ' the line is kept. For example, "부칙 <제1234호, …>" gives "제1234호".
                        If paraText.IndexOf("제") > 0 Then
                            bubuIndxType = paraText.Substring(paraText.IndexOf("제"))
                            If bubuIndxType.IndexOf("호") > 0 Then
                                bubuIndxType = bubuIndxType.Substring(0, bubuIndxType.IndexOf("호") + 1)
                            ElseIf bubuIndxType.IndexOf("號") > 0 Then
                                bubuIndxType = bubuIndxType.Substring(0, bubuIndxType.IndexOf("號") + 1)
                            End If
                        End If
                        If paraText.IndexOf("第") > 0 Then
                            bubuIndxType = paraText.Substring(paraText.IndexOf("第"))
                            If bubuIndxType.IndexOf("호") > 0 Then
                                bubuIndxType = bubuIndxType.Substring(0, bubuIndxType.IndexOf("호") + 1)
                            ElseIf bubuIndxType.IndexOf("號") > 0 Then
                                bubuIndxType = bubuIndxType.Substring(0, bubuIndxType.IndexOf("號") + 1)
                            End If
                        End If
                        ' A heading without a number ends the search and leaves the path
                        ' unchanged.
                        If bubuIndxType.Length <= 0 Then
                            Exit While
                        End If
                        If pIndexTypeList.Count > 0 AndAlso pIndexDescList.Count > 0 Then
                            If pIndexTypeList(0) = LawPartType.StartBubu Then
                                pIndexDescList(0) = bubuIndxType
                                Exit While
                            End If
                        End If
                        pIndexDescList.Insert(0, bubuIndxType)
                        pIndexTypeList.Insert(0, LawPartType.StartBubu)
                        Exit While
                    End If
                    If prevI > 1000 Or pHwpCtrl.UtilHwp.GetPara = 0 Then Exit While
                    prevI = prevI + 1
                    pHwpCtrl.UtilHwp.MovePrevPara()
                End While

            ElseIf workViewType = LawViewType.Tree Then
                ' The current article comes from the sub-data keyed by LawATLastKey; when that
                ' lookup returns Nothing, the path is left as it is.
                Dim LawData As LawViewMainLawDataSub = Me.MainLawData.LawViewLawSubUtil(workViewType, Nothing).GetLawData(Me.MainLawData.LawATLastKey)
                If LawData IsNot Nothing Then
                    If pIndexTypeList.Count > 0 AndAlso pIndexDescList.Count > 0 AndAlso pIndexTypeList(0) = LawPartType.StartArticle Then
                        pIndexDescList(0) = LawData.LawItemName
                    Else
                        pIndexDescList.Insert(0, LawData.LawItemName)
                        pIndexTypeList.Insert(0, LawPartType.StartArticle)
                    End If
                End If
            ElseIf workViewType = LawViewType.Bubmok Then
                Dim LawData As LawViewMainLawDataSub = Me.MainLawData.LawViewLawSubUtil(workViewType, Nothing).GetLawData(Me.MainLawData.LawFMLastKey)
                If LawData IsNot Nothing Then
                    Dim curIndexVal As String = LawData.LawItemName

                    ' ITEM_NO parses the stored item name into a number and sub-number, and
                    ' getIndexDesc renders them back, so the path holds the normalized form rather
                    ' than the raw name.
                    IndexParser.ITEM_NO(LawData.LawItemName, LawPartType.StartItemFunc, nIndex, nSubIndex)
                    curIndexVal = IndexParser.getIndexDesc(LawPartType.StartItemFunc, nIndex, nSubIndex)

                    If pIndexTypeList.Count > 0 AndAlso pIndexDescList.Count > 0 AndAlso pIndexTypeList(0) = LawPartType.StartItemFunc Then
                        pIndexDescList(0) = curIndexVal
                    Else
                        pIndexDescList.Insert(0, curIndexVal)
                        pIndexTypeList.Insert(0, LawPartType.StartItemFunc)
                    End If
                End If
            End If
            ' Restores the caret that the AD walk may have moved.
            pHwpCtrl.UtilHwp.SetPos(stdList, stdPara, stdPos)

            ' These lists run parallel to the description list, and each entry is parsed with its
            ' own type. Positions with no matching type get 0 and 0, so all of these lists end up
            ' the same length.
            pUserIntent.pIndexNoList = New List(Of Integer)
            pUserIntent.pIndexSubNoList = New List(Of Integer)
            For pIdx As Integer = 0 To pIndexDescList.Count - 1
                If pIndexTypeList.Count > pIdx Then
                    IndexParser.ITEM_NO(pIndexDescList(pIdx), pIndexTypeList(pIdx), nIndex, nSubIndex)
                    pUserIntent.pIndexNoList.Add(nIndex)
                    pUserIntent.pIndexSubNoList.Add(nSubIndex)
                Else
                    pUserIntent.pIndexNoList.Add(0)
                    pUserIntent.pIndexSubNoList.Add(0)
                End If
            Next
        Catch tie As Threading.ThreadInterruptedException
        Catch exp As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
        Return pUserIntent
    End Function
    ''' <summary>
    ''' Adds the intent's text and offset as a WordChanges entry on the LawPart it falls in and
    ''' links that part back through modifiedContextPart. Returns True only when a part was found.
    ''' </summary>
    Public Function mapPartToIntent(ByRef pPartList As List(Of LawPart), ByRef userIntent As LawViewUserIntent) As Boolean
        Try
            '변경된 단어의 정보
            Dim changeWord As New WordChanges
            changeWord.m_bef_rev_cnt = userIntent.revBeforeCharsCount
            changeWord.m_revv_data = userIntent.revText

            '사용자 작업으로 삽입된 것은 상위에 인덱스가 추가된다. userIntent.pIndexDescList 다까지 올라가서 다시 계산해야 된다.
            If userIntent.pIndexDescList Is Nothing Then
                userIntent.pIndexDescList = New List(Of String)
            End If
            Dim foundLawList As New List(Of LawPart)
            ' Tree and Bubmok intents are matched by editor position and contained text. Other
            ' views follow the index path through DiffUtils, after dropping a leading StartBubu
            ' entry from a copy so the stored path stays intact.
            If userIntent.workViewType = LawViewType.Tree Or userIntent.workViewType = LawViewType.Bubmok Then
                findAttachUserIntendPart(pPartList, userIntent, foundLawList)
            Else
                ' When the list holds exactly one part and both the intent and that part have
                ' index type 0, that part is taken directly.
                If pPartList.Count = 1 AndAlso userIntent.lawPartType = 0 AndAlso pPartList(0).m_indx_type = userIntent.lawPartType Then
                    foundLawList.Add(pPartList(0))
                Else
                    '부칙과 관련되어서는 로직을 수정한다. 부칙로직은 tree의 로직과 같다.
                    Dim indexList As New List(Of String)
                    For Each ptmp In userIntent.pIndexDescList
                        indexList.Add(ptmp)
                    Next
                    If userIntent.pIndexTypeList IsNot Nothing AndAlso userIntent.pIndexTypeList.Count > 0 AndAlso indexList.Count > 0 Then
                        If userIntent.pIndexTypeList(0) = LawPartType.StartBubu Then
                            indexList.RemoveAt(0)
                        End If
                    End If
                    DiffUtils.getLawPartList(pPartList, indexList, 0, foundLawList, True)
                End If
            End If
            If foundLawList.Count > 0 Then
                '부모 임시노드에게 할당한다. 나중에 다시 계산해준다.


                Dim findLaw As LawPart = foundLawList(0)
                '위아래로 변경될것을 대비해서 하나만 둔다.
                Dim revIntent As UserIntent = findLawIntent(findLaw.m_user_indt_list, LawRevPartType.Elements)


                ' Each part keeps at most one Elements intent; later word changes are appended to
                ' it rather than creating a second one.
                If revIntent Is Nothing Then
                    revIntent = New UserIntent
                    revIntent.LawIntentRevPartType = LawRevPartType.Elements
                    ' Only for a newly created Elements intent: when the part's content holds its
                    ' m_indx_else text at an index above 0 and before the offset, the offset is
                    ' reduced by that index. For example, offset 15 with m_indx_else at 6 becomes
                    ' 9.
                    If findLaw.m_ctxt_cont IsNot Nothing AndAlso findLaw.m_indx_else IsNot Nothing AndAlso findLaw.m_indx_else.Trim.Length > 0 Then
                        Dim indexIdx As Integer = findLaw.m_ctxt_cont.IndexOf(findLaw.m_indx_else.Trim)
                        If indexIdx > 0 AndAlso indexIdx < changeWord.m_bef_rev_cnt Then
                            '조항호목은 m_indx_else 제외했다.
                            changeWord.m_bef_rev_cnt = changeWord.m_bef_rev_cnt - indexIdx
                        End If
                    End If
                    revIntent.wordChangeList.Add(changeWord)
                    findLaw.m_user_indt_list.Add(revIntent)
                Else
                    revIntent.LawIntentRevPartType = LawRevPartType.Elements '안해주면 naviview enableWustraped 이 변경되지 않았다. Elements로 할당해주어야 control에 해더가 붙는다.
                    revIntent.wordChangeList.Add(changeWord)
                End If

                If findLaw Is Nothing Then
                    Return False
                Else
                    ' modifiedContextPart is what rebuildIntent and redrawAllIntent later use to
                    ' recompute the index path and the paragraph.
                    userIntent.modifiedContextPart = findLaw
                    Return True
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Performs a depth-first, pre-order search of the whole part tree. A part matches when its
    ''' list and paragraph equal the intent's stdList and stdPara and its content contains revText.
    ''' Each part is added once in visiting order, so an enclosing part comes before its matching
    ''' children.
    ''' </summary>
    Public Sub findAttachUserIntendPart(ByRef pPartList As List(Of LawPart), ByRef userIntent As LawViewUserIntent, ByRef foundLawList As List(Of LawPart))
        For Each pPart As LawPart In pPartList
            If pPart.m_pos_list = userIntent.stdList AndAlso pPart.m_pos_para = userIntent.stdPara AndAlso pPart.m_ctxt_cont IsNot Nothing AndAlso pPart.m_ctxt_cont.Contains(userIntent.revText) Then
                If foundLawList.Contains(pPart) = False Then
                    foundLawList.Add(pPart)
                End If
            End If
            If pPart.m_child_list IsNot Nothing AndAlso pPart.m_child_list.Count > 0 Then
                findAttachUserIntendPart(pPart.m_child_list, userIntent, foundLawList)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Does nothing until mapPartToIntent has set modifiedContextPart. After that, the whole path
    ''' is replaced, with each description regenerated from the part's type, main number and
    ''' sub-number in getParentLawList order.
    ''' </summary>
    Public Sub rebuildIntent(ByRef userIntent As LawViewUserIntent)
        '개정된 어떤 줄에 인덱스가 존재한다면, 해당 수정 노드에서 취득하여 계산해준다.
        If userIntent.modifiedContextPart Is Nothing = False Then
            Dim lawParentPart As List(Of LawPart) = DirectCast(userIntent.modifiedContextPart, LawPart).getParentLawList(False, True)
            userIntent.pIndexDescList = New List(Of String)
            userIntent.pIndexTypeList = New List(Of LawPartType)
            For i As Integer = 0 To lawParentPart.Count - 1
                userIntent.pIndexDescList.Add(IndexParser.getIndexDesc(lawParentPart(i).m_indx_type, lawParentPart(i).m_item_mno, lawParentPart(i).m_item_sno))
                userIntent.pIndexTypeList.Add(lawParentPart(i).m_indx_type)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Handles one use of the range tool. A non-empty block becomes a new underlined intent that
    ''' replaces the ones it overlaps. An empty block removes the intent under the caret, or every
    ''' intent of that item when none covers the caret.
    ''' </summary>
    Public Sub SetRangeChange(ByVal workViewType As LawViewType, ByRef pHwpCtrl As LEHwpEdit, ByVal isTabeob As Boolean)

        Dim blockString As String = ""
        Dim EditingViewBlock As String
        pHwpCtrl.UtilHwp.GetTextBlock(blockString)
        Dim stdList As Integer
        Dim stdPara As Integer
        Dim stdPos As Integer
        Dim stdParaText As String
        pHwpCtrl.UtilHwp.GetPos(stdList, stdPara, stdPos)
        stdParaText = pHwpCtrl.UtilHwp.GetParaText(-1)

        ' The block is trimmed before all checks, so leading or trailing blanks never become part
        ' of revText.
        blockString = blockString.Trim

        Dim firstBlock As String = UtilString.splitForeTailText(blockString, True)
        Dim lastBlock As String = UtilString.splitForeTailText(blockString, False)

        ' A block that crosses a paragraph break is refused, because each intent is tied to a
        ' single stdPara.
        If blockString.Contains(vbCrLf) Or blockString.Contains(vbCr) Then
            MessageHelper.openMessageBox("선택한 항목에 개행이 존재합니다.")
            Exit Sub
        End If

        ' The block is refused only when the paragraph contains neither its first nor its last
        ' part; an empty block passes because every string contains the empty string.
        If stdParaText.Contains(firstBlock) = False And stdParaText.Contains(lastBlock) = False Then
            MessageHelper.openMessageBox("선택한 항목에 여러 문장이 존재합니다.")
            Exit Sub
        End If

        Dim pIndexType As LawPartType = IndexParser.ITEM_LIST_TYPE(stdParaText)
        '조는 무시한다.
        If workViewType = LawViewType.Normal Or workViewType = LawViewType.AD Then
            ' In the Normal and AD views, a paragraph that is not an item line is refused when it
            ' is paragraph 0 or 1.
            If pIndexType = LawPartType.StartNonItem And stdPara < 2 Then
                MessageHelper.openMessageBox("설정범위가 올바르지 않습니다. ")
                Exit Sub
            End If
        End If

        Dim userIntent As LawViewUserIntent

        ' startPos becomes the offset stored in the intent; it starts from the caret offset read
        ' above.
        Dim startPos As Integer = stdPos

        EditingViewBlock = pHwpCtrl.UtilHwp.getMunDanText_C()
        ' When the paragraph text does not begin with the block and the caret lies beyond the
        ' block length, startPos moves back by that length; for example, caret 12 with a
        ' four-character block gives 8.
        If EditingViewBlock.StartsWith(blockString) = False And startPos > blockString.Length Then
            startPos = startPos - blockString.Length
        End If

        ' On an article heading line, a start past the first ")" (or past the first space when
        ' there is none) is made relative to the text after it, and the type becomes
        ' StartItemSubFunc. For example, in "제3조(목적) 이 법은" the ")" is at index 6, so startPos 10
        ' becomes 3.
        If pIndexType = LawPartType.StartItemArticle Then
            If stdParaText.Contains(")") Then
                If startPos > stdParaText.IndexOf(")") Then
                    startPos = startPos - (stdParaText.IndexOf(")") + 1)
                    pIndexType = LawPartType.StartItemSubFunc
                End If
            ElseIf stdParaText.Contains(" ") Then
                If startPos > stdParaText.IndexOf(" ") Then
                    startPos = startPos - (stdParaText.IndexOf(" ") + 1)
                    pIndexType = LawPartType.StartItemSubFunc
                End If
            End If
        End If
        userIntent = makesNewIntentInfo(workViewType, pHwpCtrl, blockString, pIndexType, startPos)
        userIntent.isTabeob = isTabeob


        If blockString.Trim.Length > 0 Then
            ' Overlaps are cleared before the new intent is added, so the new intent is never
            ' removed by its own check.
            removePrevDupIntent(pHwpCtrl, MainLawData.LawViewUserIntent, userIntent, isTabeob)
            MainLawData.LawViewUserIntent.Add(userIntent)

            ' The caret is placed at the stored offset in the original paragraph and the text is
            ' searched forward from there, so the underline lands on the first occurrence at or
            ' after that offset.
            pHwpCtrl.UtilHwp.SetPos(stdList, stdPara, userIntent.stdPos)
            pHwpCtrl.UtilHwp.findText(userIntent.revText)
            pHwpCtrl.UtilHwp.setUnderLine(True, "", False)

        Else
            Dim sameLineList As List(Of LawViewUserIntent) = getSameLineIntents(MainLawData.LawViewUserIntent, userIntent)

            If sameLineList.Count = 0 Then
                MessageHelper.openMessageBox("블럭 설정후 클릭하십시오.")
            Else
                Dim removeOK As Boolean = False
                ' Scanning backward, the first intent whose range stdPos to stdPos plus length
                ' includes startPos at either end is removed and its underline cleared. For
                ' example, an intent at 5 with three characters covers startPos 5 through 8.
                For rmIdx As Integer = sameLineList.Count - 1 To 0 Step -1
                    '현재 선택지점을 포함한 루틴

                    If sameLineList(rmIdx).stdPos <= startPos Then
                        If sameLineList(rmIdx).stdPos + sameLineList(rmIdx).revText.Length >= startPos Then
                            MainLawData.LawViewUserIntent.Remove(sameLineList(rmIdx))
                            pHwpCtrl.UtilHwp.SetPos(0, sameLineList(rmIdx).stdPara, sameLineList(rmIdx).stdPos)

                            ' If the text is not found from the stored offset, the stored range is
                            ' selected directly and its underline cleared.
                            If pHwpCtrl.UtilHwp.findText(sameLineList(rmIdx).revText) = True Then
                                pHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                            Else
                                pHwpCtrl.UtilHwp.SelectText(sameLineList(rmIdx).stdPara, sameLineList(rmIdx).stdPos, sameLineList(rmIdx).stdPara, sameLineList(rmIdx).stdPos + sameLineList(rmIdx).revText.Length)
                                pHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                            End If
                            removeOK = True
                            Exit For
                        End If
                    End If

                Next
                ' A click outside every range clears all intents of that item and removes the
                ' underline from the whole paragraph.
                If removeOK = False Then
                    For rmIdx As Integer = sameLineList.Count - 1 To 0 Step -1
                        MainLawData.LawViewUserIntent.Remove(sameLineList(rmIdx))
                    Next
                    pHwpCtrl.UtilHwp.SelectPara()
                    pHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                End If
            End If

        End If
        ' Runs on every path that gets past validation, so the block or search selection used
        ' above is not left active.
        pHwpCtrl.UtilHwp.HwpRun("Cancel")


        Return

    End Sub

    ''' <summary>
    ''' Returns the first intent of the given type, or Nothing when none is present; the list itself
    ''' must not be Nothing.
    ''' </summary>
    Private Function findLawIntent(ByRef userIntentList As List(Of UserIntent), findType As LawRevPartType) As UserIntent
        For Each userIntent As UserIntent In userIntentList
            If userIntent.LawIntentRevPartType = findType Then
                Return userIntent
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' 사용자 수정본문에 있는 이벤트 정보를 리셋한다. userIntent 정보는 보존된다. [bodyHwpData 는 원문 본문]
    ''' </summary>
    ''' <param name="bodyHwpData">개정본문</param>
    ''' <remarks></remarks>
    Public Sub redrawAllIntent(ByRef bodyHwpData As String)
        ' Works on a private editor instance: the data is loaded, repainted and written back into
        ' bodyHwpData, and the instance is disposed in every case.
        Dim pHwpCtrl As New LEHwpEdit
        Try
            pHwpCtrl.UtilHwp.SetData(bodyHwpData, False)
            redrawAllIntent(pHwpCtrl)
            bodyHwpData = pHwpCtrl.UtilHwp.GetData(False)
        Catch tie As Threading.ThreadInterruptedException

        Catch exp As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            pHwpCtrl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Repaints each stored intent on the given control in list order: it refreshes the intent's
    ''' path, picks a start, searches for revText, and underlines the hit.
    ''' </summary>
    Public Sub redrawAllIntent(ByVal bodyHwpCtrl As LEHwpEdit)
        Dim originalList As Integer
        Dim originalPara As Integer
        Dim originalPos As Integer
        Dim lastPara As Integer
        ' The caret is saved here and restored after all intents are drawn.
        bodyHwpCtrl.UtilHwp.GetPos(originalList, originalPara, originalPos)
        lastPara = bodyHwpCtrl.UtilHwp.getLastPara

        Dim stdList As Integer
        Dim stdPara As Integer
        Dim stdPos As Integer
        Dim findPara As Integer
        Dim findPos As Integer
        Dim eventIdx As Integer
        Dim paraText As String
        Dim indxType As LawPartType
        Dim indxNo As Integer
        Dim indxSubNo As Integer


        For eventIdx = 0 To Me.MainLawData.LawViewUserIntent.Count - 1
            Dim userIntent As LawViewUserIntent = Me.MainLawData.LawViewUserIntent(eventIdx)
            ' Intents whose lawPartType value is above 18 are neither refreshed nor repainted.
            If userIntent.lawPartType > 18 Then
                Continue For
            End If
            '사용자 수정에 변동된 문자 변경.

            rebuildIntent(userIntent)

            ' The start comes from the stored paragraph when one is set. Otherwise it comes from
            ' the linked part's paragraph with revBeforeCharsCount, and failing that,
            ' UserIntentController.movetoLawpart places the caret and its position is read back.
            If userIntent.stdPara > 0 Then
                stdPara = userIntent.stdPara
                stdPos = userIntent.stdPos
                ' A paragraph beyond the document end is clamped to the last paragraph.
                If stdPara > lastPara Then
                    stdPara = lastPara
                End If

                ' A stored offset of 0 falls back to revBeforeCharsCount.
                If stdPos = 0 And userIntent.revBeforeCharsCount > 0 Then
                    stdPos = userIntent.revBeforeCharsCount
                End If
                ' For an article-type first entry whose text starts with "제", the offset is moved
                ' past the heading: with "제2조(정의) …" and stdPos 3, ")" is at index 5, so stdPos
                ' becomes 9.
                If (userIntent.lawPartType = 12 AndAlso (userIntent.indexNo <= 1)) And stdPos < (userIntent.fullContetnsText.Length - userIntent.revText.Length) AndAlso (userIntent.fullContetnsText.Trim().IndexOf("제") = 0) Then
                    If (userIntent.fullContetnsText.Contains(")")) Then
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(")") + 1
                    ElseIf (userIntent.fullContetnsText.Contains(" ")) Then
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(" ") + 1
                    End If
                Else
                    '그외의 경우 인덱스가 존재하면 해당 부분을 제거해준다.
                    If userIntent.indexDesc.Trim.Length > 0 AndAlso userIntent.fullContetnsText.Contains(userIntent.indexDesc.Trim) Then
                        ' Otherwise, the offset moves past the index symbol's position plus one;
                        ' for example, a symbol found at index 0 adds 1.
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(userIntent.indexDesc.Trim) + 1
                    End If
                End If
            ElseIf userIntent.modifiedContextPart IsNot Nothing AndAlso DirectCast(userIntent.modifiedContextPart, LawPart).m_pos_para > 0 Then
                stdPara = DirectCast(userIntent.modifiedContextPart, LawPart).m_pos_para
                stdPos = userIntent.revBeforeCharsCount
                '조문이 이동!!! 덧칠 하기 위해서는 기존 이펙트를 제거해야 된다.
                If (userIntent.lawPartType = 12 AndAlso userIntent.indexNo = 1) And stdPos > 0 And stdPos < (userIntent.fullContetnsText.Length - userIntent.revText.Length) Then
                    If userIntent.fullContetnsText.Contains(")") Then
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(")") + 1
                    ElseIf userIntent.fullContetnsText.Contains(" ") Then
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(" ") + 1
                    End If
                Else
                    '그외의 경우 인덱스가 존재하면 해당 부분을 제거해준다.
                    If userIntent.indexDesc.Trim.Length > 0 AndAlso userIntent.fullContetnsText.Contains(userIntent.indexDesc.Trim) Then
                        stdPos = stdPos + userIntent.fullContetnsText.IndexOf(userIntent.indexDesc.Trim) + 1
                    End If
                End If
            Else
                UserIntentController.movetoLawpart(bodyHwpCtrl, userIntent)
                bodyHwpCtrl.UtilHwp.GetPos(0, stdPara, stdPos)
            End If

            bodyHwpCtrl.UtilHwp.MovePos(0, stdPara, stdPos)

            '조문참조가 있으면 해당 위치로 다시 이동한다.
            If userIntent.modifiedContextPart Is Nothing = False Then
                ' When the linked part is found again, its paragraph replaces stdPara while the
                ' offset is kept.
                If HwpPositionController.findIndexPosition(bodyHwpCtrl, DirectCast(userIntent.modifiedContextPart, LawPart), 0, findPara, stdList, findPos, True, True) Then
                    stdPara = findPara
                    bodyHwpCtrl.UtilHwp.MovePos(0, findPara, stdPos)
                End If
            End If


            If bodyHwpCtrl.UtilHwp.findText(userIntent.revText) = True Then
                If bodyHwpCtrl.UtilHwp.GetPara = stdPara Then
                    bodyHwpCtrl.UtilHwp.setUnderLine(True, "", False)
                    ' Only a hit in the expected paragraph writes the position back into the
                    ' intent, so later redraws start from it.
                    userIntent.stdPara = stdPara
                    userIntent.stdPos = stdPos
                Else
                    ' A hit in another paragraph is dropped and the search restarts at the start
                    ' of stdPara. Whatever that second search finds is underlined without a
                    ' paragraph check, and the stored position is left unchanged.
                    bodyHwpCtrl.UtilHwp.SetPos(0, stdPara, 0)
                    If bodyHwpCtrl.UtilHwp.findText(userIntent.revText) = True Then
                        bodyHwpCtrl.UtilHwp.setUnderLine(True, "", False)
                    End If

                End If
            Else
                ' Fallback loop: each pass searches the current paragraph from its start, then the
                ' previous paragraph from offset stdPos. It stops at the first hit, when curPara
                ' reaches 1 or below, or after 102 passes.
                Dim curPara As Integer = stdPara
                Dim findIdx As Integer = 0
                While 1 > 0
                    bodyHwpCtrl.UtilHwp.SetPos(0, curPara, 0)


                    If bodyHwpCtrl.UtilHwp.findText(userIntent.revText) = True Then
                        bodyHwpCtrl.UtilHwp.setUnderLine(True, "", False)
                        Exit While
                    End If

                    paraText = bodyHwpCtrl.UtilHwp.GetParaText(-1)
                    indxType = LawPartType.StartNonItem
                    indxNo = 0
                    indxSubNo = 0
                    IndexParser.getIndexInfo(paraText, indxType, indxNo, indxSubNo)
                    curPara = curPara - 1

                    bodyHwpCtrl.UtilHwp.SetPos(0, curPara, stdPos)

                    If bodyHwpCtrl.UtilHwp.findText(userIntent.revText) = True Then
                        bodyHwpCtrl.UtilHwp.setUnderLine(True, "", False)
                        Exit While
                    End If
                    If curPara <= 1 Or findIdx > 100 Then
                        Exit While
                    End If
                    findIdx = findIdx + 1
                End While

            End If

        Next

        ' Returns the caret to where it was before the repaint.
        bodyHwpCtrl.UtilHwp.SetPos(originalList, originalPara, originalPos)
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Set on the first call to Dispose(Boolean) and then stays True.
    ''' </summary>
    Private disposedValue As Boolean ' 중복 호출을 검색하려면

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases nothing and only sets the flag; MainLawData is neither disposed nor cleared.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic에서 이 코드는 삭제할 패턴을 올바르게 구현할 수 있도록 추가되었습니다.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 이 코드를 변경하지 마십시오. 위의 Dispose(disposing As Boolean)에 클린업 코드를 입력하십시오.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
