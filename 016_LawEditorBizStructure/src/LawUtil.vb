' Converts legal index numbers to and from their symbols, parses index text into HwpLawIdx values,
' and walks an LEHwpEdit's paragraphs or table cells to find the unit at the caret, a searched
' unit, or where a unit ends. SelectBlockIdxCont chains FindHwpIdx, FindHangIdxStart and
' findIdxEnd to select one unit. The document builders load HWP data into a scratch LEHwpEdit,
' then edit or color it, read it back and dispose of it in Finally. The shared flag
' isFindHwpIdxTopSearch, which getADBomunHwp clears during its AD loop, decides whether the
' searching FindHwpIdx starts at the top of the list. The caret-walking methods leave the caller's
' caret where their walk stopped.
Imports System.Text.RegularExpressions
Imports System.IO

Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

''' <summary>
''' Every member is Shared. Apart from isFindHwpIdxTopSearch the class keeps no state, so its side
''' effects fall only on the LEHwpEdit controls, LawPart trees, lists and HwpLawIdx objects that
''' callers pass in.
''' </summary>
Public Class LawUtil


#Region "Util 성격으로 변경 가능"

    ''' <summary>
    ''' Scans sText with DOC_AT_FM_INDEX_SYMBOL, and with DOC_AT_FM_INDEX_SYMBOL_MID only when the
    ''' first pattern finds nothing. In each match the first digit run goes to TmpNo and the second,
    ''' if any, to tmpSubNo. A match holding the runs 3 and 2 sets 3 and 2, while a match holding
    ''' only 3 leaves tmpSubNo unchanged.
    ''' </summary>
    Public Shared Function DivAttachedTableNo(ByVal sText As String, ByRef TmpNo As Integer, ByRef tmpSubNo As Integer)
        Dim tempText As String = sText
        Dim XMatches As MatchCollection
        Dim X2Matches As MatchCollection
        Dim i As Integer
        Dim tempT As String
        If Regex.IsMatch(tempText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) Then
            XMatches = Regex.Matches(tempText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)
            For i = 0 To XMatches.Count - 1
                tempT = XMatches(i).Value
                X2Matches = Regex.Matches(tempT, "\d{1,}")
                If X2Matches.Count > 0 Then
                    ' The digit text is converted to Integer implicitly. Every match is processed
                    ' in order, so the numbers from the last match overwrite earlier ones.
                    TmpNo = X2Matches(0).Value
                End If
                If X2Matches.Count > 1 Then
                    tmpSubNo = X2Matches(1).Value
                End If
            Next
        ElseIf Regex.IsMatch(tempText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID) Then
            XMatches = Regex.Matches(tempText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)
            For i = 0 To XMatches.Count - 1
                tempT = XMatches(i).Value
                X2Matches = Regex.Matches(tempT, "\d{1,}")
                If X2Matches.Count > 0 Then
                    TmpNo = X2Matches(0).Value
                End If
                If X2Matches.Count > 1 Then
                    tmpSubNo = X2Matches(1).Value
                End If
            Next
        End If
        ' Always returns True. When neither pattern matches, TmpNo and tmpSubNo keep the values
        ' the caller passed in.
        Return True

    End Function

    ''' <summary>
    ''' Maps a hang number to its symbol. 0 gives an empty string, and 1 to 50 read entry hangNo - 1
    ''' of INDEX_GIHO_LIST_HANG, so 3 reads index 2. Anything above 50 is written as the number in
    ''' angle brackets, so 51 becomes &lt;51&gt;.
    ''' </summary>
    Public Shared Function convertEasyHangGiho(ByVal hangNo As Integer) As String
        If hangNo = 0 Then
            Return ""
        End If
        ' Relies on INDEX_GIHO_LIST_HANG holding at least 50 entries; a negative hangNo would
        ' index before the start of the array.
        If hangNo <= 50 Then
            Return PatternDefined.INDEX_GIHO_LIST_HANG(hangNo - 1)
        Else
            Return "<" & hangNo & ">"
        End If
    End Function

    ''' <summary>
    ''' Inverse of convertEasyHangGiho. Nothing returns -1 and angle-bracket text is handed to
    ''' UtilString.toInt. Any other text is looked up in INDEX_GIHO_LIST_HANG and returned as a
    ''' 1-based position.
    ''' </summary>
    Public Shared Function convertEasyHangNo(ByVal giho As String) As Integer
        If IsNothing(giho) Then
            Return -1
        End If
        ' Only the trimmed text is tested for the leading '<'. The list comparison below is exact,
        ' so a symbol with surrounding spaces falls through to -1.
        If giho.Trim.StartsWith("<") AndAlso giho.Contains(">") Then
            Return UtilString.toInt(giho)
        Else
            For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length - 1
                If giho = PatternDefined.INDEX_GIHO_LIST_HANG(i) Then
                    Return i + 1
                End If
            Next
        End If
        ' Reached when the text is neither angle-bracketed nor an exact entry of the list.
        Return -1
    End Function


    ''' <summary>
    ''' Returns the 1-based position of strText in INDEX_GIHO_LIST_MOK, or 0 when the exact text is
    ''' absent; setTxtToIdx then treats 0 as no mok number.
    ''' </summary>
    Public Shared Function convertMockNo(ByVal strText As String) As Integer
        Dim cntmok As Integer = 0
        For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_MOK.Length - 1
            If PatternDefined.INDEX_GIHO_LIST_MOK(i) = strText Then
                Return i + 1
            End If
        Next
        Return 0
    End Function
#End Region

    ''' <summary>
    ''' Accepts nNo from 1 to INDEX_GIHO_LIST_MOK.Length - 1 and returns entry nNo - 1. 0, negative
    ''' numbers and larger numbers give an empty string. GetIdxSymbol, GetLawPartIdx and GetTextIdx
    ''' build their mok text from this result.
    ''' </summary>
    Public Shared Function convertNoMock(ByVal nNo As Integer) As String
        If nNo > 0 And nNo < PatternDefined.INDEX_GIHO_LIST_MOK.Length Then
            Return PatternDefined.INDEX_GIHO_LIST_MOK(nNo - 1)
        End If
        Return ""
    End Function

#Region "Util이 아닌 다른 category 로 변경 해야 할듯"


    ''' <summary>
    ''' Returns FieldToNum(sPrefield) minus FieldToNum(sField). For JO then HO that is 1 - 3 = -2,
    ''' so a negative result means sPrefield comes earlier in the JO-to-SSMO order and zero means
    ''' the same level.
    ''' </summary>
    Public Shared Function ChkUpper(ByVal sPrefield As String, ByVal sField As String) As Integer
        Dim nTmpVal As Integer
        Dim nFTmp1 As Integer
        Dim nFTmp2 As Integer

        nFTmp1 = FieldToNum(sPrefield)
        nFTmp2 = FieldToNum(sField)
        nTmpVal = nFTmp1 - nFTmp2
        ' When sField is not one of the eight mapped types its number is 0, and the result is
        ' forced to -1 whatever sPrefield was.
        If nFTmp2 = 0 Then nTmpVal = -1

        Return nTmpVal
    End Function


    ''' <summary>
    ''' Numbers JO, HA, HO, MO, SHO, SMO, SSHO and SSMO from 1 to 8. Every other value, including
    ''' PY, JA, JE and GW, gives 0.
    ''' </summary>
    Public Shared Function FieldToNum(ByVal sField As String) As Integer
        Dim nFieldNo As Integer = 0
        Select Case sField
            Case LawPartType.JO
                nFieldNo = 1
            Case LawPartType.HA
                nFieldNo = 2
            Case LawPartType.HO
                nFieldNo = 3
            Case LawPartType.MO
                nFieldNo = 4
            Case LawPartType.SHO
                nFieldNo = 5
            Case LawPartType.SMO
                nFieldNo = 6
            Case LawPartType.SSHO
                nFieldNo = 7
            Case LawPartType.SSMO
                nFieldNo = 8
        End Select

        Return nFieldNo
    End Function

#End Region


    '편단위부터 하부 문단 까지 리스트 추가
    Public Shared Sub getAllLowLawPart(ByVal InLawPart As LawPart, ByRef InLawPartList As List(Of LawPart))
        ' Appends the descendants of InLawPart depth-first in pre-order, each child before its own
        ' children. InLawPart itself is not added, and its m_child_list must not be Nothing.
        For Each childLawPart As LawPart In InLawPart.m_child_list
            InLawPartList.Add(childLawPart)
            ' A child without a child list is a leaf here; the recursion only descends where a
            ' list exists.
            If childLawPart.m_child_list IsNot Nothing Then
                getAllLowLawPart(childLawPart, InLawPartList)
            End If
        Next
    End Sub


#Region "index 처리 "

    ''' <summary>
    ''' Parses a reference such as 제3조의2제1항제2호 into numbers through the ByRef arguments and sets
    ''' IdxType to the deepest level found. Only nJoNo, nJoSubNo, nHangNo, nHoNo, nHoSubNo and
    ''' nMokNo are written here. The other ByRef numbers keep the caller's values.
    ''' </summary>
    Private Shared Sub setTxtToIdx(ByVal sIdxTxt As String, ByRef IdxType As LawEditor.FrameWork.Com.LawPartType, _
        ByRef nJoNo As Integer, ByRef nJoSubNo As Integer, ByRef nHangNo As Integer, ByRef nHoNo As Integer, ByRef nHoSubNo As Integer, _
        ByRef nMokNo As Integer, ByRef nSeHoNo As Integer, ByRef nSeHoSubNo As Integer, ByRef nSeMokNo As Integer, _
        ByRef nSeSeHoNo As Integer, ByRef nSeSeHoSubNo As Integer, ByRef nSeSeMokNo As Integer)
        Dim sJo As String
        Dim sJoSub As String
        Dim sRevHang As String
        Dim sRevHo As String
        Dim sRevHoSub As String
        Dim sRevMok As String


        ' All six sub-texts are extracted before the level checks below. Each one stays an empty
        ' string when its pattern has no match in sIdxTxt.
        sJo = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternJo, sIdxTxt, 0, True)
        sJoSub = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternJoSub, sIdxTxt, 0, True)
        sRevHang = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevHang, sIdxTxt, 0, True)
        sRevHo = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevHo, sIdxTxt, 0, True)
        sRevHoSub = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevHoSub, sIdxTxt, 0, True)
        sRevMok = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevMok, sIdxTxt, 0, True)
        ' Text matching the patternFyun through patternKwanSub checks only sets IdxType and exits,
        ' so no 조 or lower number is parsed for it.
        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternFyun) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.PY
            Exit Sub
        End If

        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternFyunSub) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.PY
            Exit Sub

        End If

        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternJang) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JA
            Exit Sub
        End If
        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternJangSub) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JA
            Exit Sub
        End If

        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternJerl) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JE
            Exit Sub
        End If
        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternJerlSub) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JE
            Exit Sub
        End If

        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternKwan) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JE
            Exit Sub
        End If
        If UtilString.hasMatches(sIdxTxt, PatternDefined.INDEX_PATTERN.patternKwanSub) Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JE
            Exit Sub
        End If




        ' A 조 with a sub-number is split on 의: 제3조의2 gives 제3조 and 2, and stripping 제 and 조 leaves
        ' nJoNo 3 and nJoSubNo 2. The sub-number branch reads the piece after 의 directly. Text
        ' that TryParse rejects sets the number to 0.
        If sJoSub = "" Then
            If sJo <> "" Then
                Dim strJo = sJo.Replace("제", "").Replace("조", "")
                Integer.TryParse(strJo, nJoNo)
            End If
        Else
            Dim strArg As String() = New String() {"의"}
            Dim arrJoSplit As String() = sJoSub.Split(strArg, StringSplitOptions.RemoveEmptyEntries)
            Dim strRevJo = arrJoSplit(0).Replace("제", "").Replace("조", "")
            Integer.TryParse(strRevJo, nJoNo)
            Dim strRevJoSub As String = arrJoSplit(1)
            Integer.TryParse(strRevJoSub, nJoSubNo)
        End If


        ' 제2항 becomes 2 once 제 and 항 are removed; a non-numeric remainder leaves nHangNo at 0.
        If sRevHang <> "" Then
            Dim strRevHang = sRevHang.Replace("제", "").Replace("항", "")
            Integer.TryParse(strRevHang, nHangNo)
        End If


        ' The ho sub-number uses the same split on 의: 제5호의2 gives nHoNo 5 and nHoSubNo 2. When the
        ' split leaves only one piece, that piece still carries 제 and 호, TryParse fails and
        ' nHoSubNo becomes 0.
        If sRevHoSub = "" Then

            If sRevHo <> "" Then
                Dim strRevHo = sRevHo.Replace("제", "").Replace("호", "")
                Integer.TryParse(strRevHo, nHoNo)
            End If
        Else
            Dim strArg As String() = New String() {"의"}
            Dim arrMokSplit As String() = sRevHoSub.Split(strArg, StringSplitOptions.RemoveEmptyEntries)
            Dim strRevMok = arrMokSplit(0).Replace("제", "").Replace("호", "")
            Integer.TryParse(strRevMok, nHoNo)
            Dim strRevMokSub As String = ""
            If arrMokSplit.Length = 1 Then
                strRevMokSub = arrMokSplit(0)
            ElseIf arrMokSplit.Length > 1 Then
                strRevMokSub = arrMokSplit(1)
            End If
            Integer.TryParse(strRevMokSub, nHoSubNo)
        End If

        ' Mok symbols are not numeric, so once 목 is removed the remaining symbol is looked up with
        ' convertMockNo; an unknown symbol yields 0.
        If sRevMok <> "" Then
            Dim strRevMok = sRevMok.Replace("목", "")
            nMokNo = convertMockNo(strRevMok)

        End If
        ' The checks run from JO down to MO, so the deepest level with a positive number wins:
        ' 제3조제2항제1호 ends as HO.
        If nJoNo > 0 Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.JO
        End If
        If nHangNo > 0 Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.HA
        End If
        If nHoNo > 0 Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.HO
        End If
        If nMokNo > 0 Then
            IdxType = LawEditor.FrameWork.Com.LawPartType.MO
        End If

        ' A ho cited without a hang is placed in hang 1, so 제3조제1호 yields nHangNo 1, nHoNo 1 and
        ' type HO.
        If nHangNo = 0 AndAlso nHoNo > 0 Then
            nHangNo = 1
        End If

    End Sub


    ''' <summary>
    ''' True when at least one entry of map has both the given List value and the given Para value.
    ''' </summary>
    Public Shared Function HasControl(ByVal map As List(Of HwpCtrlPos), ByVal clist As Integer, ByVal cpara As Integer, Optional ByRef nCnt As Integer = 0) As Boolean

        If map.Exists(Function(item) item.List = clist AndAlso item.Para = cpara) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the first entry of map with the given List and Para, or Nothing when none matches.
    ''' An exception raised by the lookup, such as one from a Nothing map, is caught and also yields
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetControlPos(ByVal map As List(Of HwpCtrlPos), ByVal clist As Integer, ByVal cpara As Integer, Optional ByRef nCnt As Integer = 0) As HwpCtrlPos
        Dim it As HwpCtrlPos = Nothing
        Try

            it = map.Find(Function(item) item.List = clist AndAlso item.Para = cpara)
        Catch
        End Try
        Return it
    End Function
    ''' <summary>
    ''' Shared by every caller. When True, the searching FindHwpIdx overload moves to the top of the
    ''' list before scanning; when False it scans forward from the caret's paragraph. getADBomunHwp
    ''' sets it to False while it handles each AD document's groups and back to True afterwards.
    ''' </summary>
    Public Shared Property isFindHwpIdxTopSearch As Boolean = True
#End Region


    ''' <summary>
    ''' Builds an HWP body with revised parts colored, for the current text (OriginalJoMun) or the
    ''' revised text (ModifiedJoMun). sHwpData is loaded into a scratch control, and a
    ''' ReverseConverter bound to that control colors each revision command of every AD document in
    ''' revCoreData. The result is copied through a second control and returned as HWP data. An
    ''' empty string comes back when a thread interrupt or abort stops the work.
    ''' </summary>
    Public Shared Function getADBomunHwp(ByVal revCoreData As RevCoreData, ByVal sMainContType As LawEditor.FrameWork.Com.LawWorkDetType, Optional ByVal sHwpData As String = "")
        Dim revGrp As RevCommandGroup

        Dim cmdHwpCtrl As New LEHwpEdit
        Dim tmpLawPart As New LawPart

        Dim nNo As Integer = 0
        Dim bodyCtxt As bodyPartContexts
        ' cmdHwpCtrl is emptied here and only receives the finished data at the end, so the
        ' coloring steps never touch it.
        cmdHwpCtrl.UtilHwp.Clear()

        Dim nPos As Integer = 0
        bodyCtxt = New bodyPartContexts
        If sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun Then
            bodyCtxt = revCoreData.m_body_ctxt_data.OriginalPart
        Else
            bodyCtxt = revCoreData.m_body_ctxt_data.ModifiedPart
        End If

        Dim tmpHwpCtrl As New LEHwpEdit

        Try

            ' With an empty sHwpData nothing is loaded, and the converter works on the blank
            ' scratch document.
            If sHwpData <> "" Then
                tmpHwpCtrl.UtilHwp.SetData(sHwpData)
            End If


            ' The converter receives tmpHwpCtrl and the content type, so every coloring call below
            ' edits that same scratch document.
            Dim tmpRevConverter As New ReverseConverter(tmpHwpCtrl, sMainContType)

            For Each adDoc As LawAD In revCoreData.m_ad_docs
                Dim revGrpList As List(Of RevCommandGroup) = adDoc.m_rev_grp_list
                If revGrpList Is Nothing Then Continue For
                ' Lowered for the duration of one AD document's groups, so any FindHwpIdx search
                ' made meanwhile starts at the current caret instead of the list top. It is raised
                ' again after each document and once more after the loop.
                isFindHwpIdxTopSearch = False
                For Each revGrp In revGrpList
                    Dim idxSearch = revGrp.m_rev_indi_sbr.ToString()
                    ' A group whose indicator text starts with 제명 refers to the law title. The
                    ' whole trimmed title text is colored red in the current view and blue in the
                    ' revised view, and the group's command parts are not processed.
                    If idxSearch.StartsWith("제명") Then
                        If sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun Then

                            tmpHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), revCoreData.m_body_ctxt_data.OriginalPart.LawTitle.m_ctxt_cont.Trim())
                        Else
                            tmpHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), revCoreData.m_body_ctxt_data.ModifiedPart.LawTitle.m_ctxt_cont.Trim())
                        End If
                    Else
                        If Not revGrp.m_revl_indi_list Is Nothing Then
                            For Each revCmd As RevCommandPart In revGrp.m_revl_indi_list
                                Dim lawPart2 As LawPart = Nothing
                                ' Each command part is anchored at the first LawPart of the list
                                ' that matches the view: m_curr_law_list for OriginalJoMun,
                                ' m_revv_law_list for ModifiedJoMun. With an empty list, or any
                                ' other content type, lawPart2 stays Nothing and the caret is left
                                ' where the previous step put it.
                                If sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun AndAlso revCmd.m_curr_law_list.Count > 0 Then
                                    lawPart2 = revCmd.m_curr_law_list(0)
                                ElseIf sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun AndAlso revCmd.m_revv_law_list.Count > 0 Then
                                    lawPart2 = revCmd.m_revv_law_list(0)
                                End If

                                If Not lawPart2 Is Nothing Then
                                    tmpHwpCtrl.UtilHwp.SetPos(lawPart2.m_pos_list, lawPart2.m_pos_para, 0)
                                End If
                                ' Dispatches on the revision type. Only the delete, etc and move
                                ' coloring also receive the content type, and the delete coloring
                                ' also gets the whole revCoreData. Command parts of any other type
                                ' are skipped.
                                If revCmd.m_rev_type = LawRevPartType.MOONJANG_REV Then '전문개정일경우 문장의 색상 적용
                                    tmpRevConverter.PartRevBomunColor(revCmd)
                                ElseIf revCmd.m_rev_type = LawRevPartType.NEW_REVT Then
                                    tmpRevConverter.NewContentBomunColor(revCmd)
                                ElseIf revCmd.m_rev_type = LawRevPartType.FULL_REVT Then
                                    tmpRevConverter.AllRevBomunColor(revCmd)
                                ElseIf revCmd.m_rev_type = LawRevPartType.DEL_REVT Then
                                    tmpRevConverter.DelBomunColor(revCmd, sMainContType, revCoreData)
                                ElseIf revCmd.m_rev_type = LawRevPartType.ETC_REV Then
                                    tmpRevConverter.EtcRevBomunColor(revCmd, sMainContType)
                                ElseIf revCmd.m_rev_type = LawRevPartType.MOVE_REVT Then
                                    tmpRevConverter.MoveBomunColor(revCmd, sMainContType)
                                End If
                            Next
                        End If

                    End If

                Next
                isFindHwpIdxTopSearch = True
            Next

            isFindHwpIdxTopSearch = True

            ' The colored data is read from the scratch control and reloaded into cmdHwpCtrl, and
            ' the returned string is what cmdHwpCtrl produces from it.
            Dim tmpStr = tmpHwpCtrl.UtilHwp.GetData()
            cmdHwpCtrl.UtilHwp.SetData(tmpStr)
            Return cmdHwpCtrl.UtilHwp.GetData()

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Other exceptions propagate to the caller. The two thread exceptions above are caught
            ' with no action, so execution falls through to the final Return of an empty string.
            Throw ex
        Finally
            ' Both controls are disposed on every path, including the successful Return inside the
            ' Try.
            cmdHwpCtrl.Dispose()
            tmpHwpCtrl.Dispose()

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' 부칙(附則) 문단별 스타일 적용
    ''' </summary>
    Public Shared Function LawAdStyle(ByVal sHwpData As String, ByVal WorkDetType As LawEditor.FrameWork.Com.LawWorkDetType, Optional ByVal otherText As String = "", Optional ByVal PGOptional As Boolean = False) As String
        ' Re-styles an AD (부칙) document paragraph by paragraph. Each paragraph becomes a
        ' UtilLawStyle.adStructure holding the previous record's code and a jomunGubun code: 0
        ' heading, 1 text before any 조 heading, 2 조 heading, 3-9 hang/ho/mok symbol forms, 10
        ' other text, 11 object-only paragraph, 12 조 range. UtilLawStyle.resetADStyling then
        ' applies the list to the same control. otherText and PGOptional adjust 조 detection, and
        ' RevisionCommand disables 조-heading handling.
        Dim adHwpCtrl As New LEHwpEdit

        Dim adTemp As String()
        Dim p0 As String()
        Dim lastJomun As Integer
        Dim adTitleFlag As Boolean
        Dim titleUped As Boolean
        Dim parenCnt As Integer
        Dim lastContent As Boolean
        Dim contentFlag As Boolean
        Dim nJoNo As Short
        Dim nJoSubNo As Short
        Dim nStrPos As Integer
        Dim updateflag As Boolean
        Dim jomunFlag As Boolean
        Dim adStrucList As List(Of UtilLawStyle.adStructure)
        Dim adStruc As UtilLawStyle.adStructure
        Dim strText As String
        Dim allTextLinesArr As String()
        Dim m As Match
        Dim OtherTextArr As String()
        Dim orgLawCheck As Boolean
        Dim otherJomunCheck As Boolean
        Dim tempJo As String
        Dim startHang As String
        Dim startHo1 As String
        Dim st_pos_list As Integer
        Dim st_pos_para As Integer
        Dim st_pos_posi As Integer
        Dim ed_pos_list As Integer
        Dim ed_pos_para As Integer
        Dim ed_pos_posi As Integer

        ' startJo matches a 조 number at the start of a line, with or without a 의 sub-number. Group
        ' 2 holds the number and group 5 the sub-number, and both are read later. tempJo is the
        ' same pattern without the start anchor.
        Dim startJo As String = "(^[ ]{0,100}[제|第][ ]{0,100}(\d{1,})([조|條])(의(\d{1,}))*)"
        tempJo = "([ ]{0,100}[제|第][ ]{0,100}(\d{1,})([조|條])(의(\d{1,}))*)"
        startHo1 = "^[ ]{0,100}(\d{1,})(의(\d{1,}))*\."
        ' The hang, ho and mok patterns all require the symbol at line start after at most 100
        ' spaces. They differ in the symbol set and in a trailing '.', a trailing ')' or
        ' surrounding parentheses, and that decides which code from 3 to 9 a line receives.
        startHang = "^[ ]{0,100}((([" & PatternDefined.INDEX_SYMBOL_HANG_DESC & "])|(<\d{1,}>))(의(\d{1,}))*)"
        Dim startMok1 As String = "^[ ]{0,100}([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\."
        Dim startHo2 As String = "^[ ]{0,100}(\d{1,})(의(\d{1,}))*\)"
        Dim startMok2 As String = "^[ ]{0,100}([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\)"
        Dim startHo3 As String = "^[ ]{0,100}\((\d{1,})(의(\d{1,}))*\)"
        Dim startMok3 As String = "^[ ]{0,100}\(([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\)"

        ' State carried between paragraphs. jomunFlag turns on at the first 조 heading, adTitleFlag
        ' after any 조-like line, and lastContent when a heading's body was replaced by 생략.
        ' orgLawCheck stays on while lines belong to another law's amendment, and lastJomun holds
        ' the code of the previous record.
        jomunFlag = False
        contentFlag = False
        adStrucList = New List(Of UtilLawStyle.adStructure)
        adTitleFlag = False
        titleUped = False
        lastContent = False
        orgLawCheck = False
        otherJomunCheck = False
        lastJomun = 0

        Try

            adHwpCtrl.UtilHwp.SetData(sHwpData)

            Dim adStyle As UtilLawStyle = New UtilLawStyle(adHwpCtrl)

            Dim allText As String = adHwpCtrl.UtilHwp.GetText()
            allTextLinesArr = Split(allText, vbCrLf)

            ' Each line of otherText is compared with trimmed 조 lines below. An empty otherText
            ' yields a single empty entry, and since the comparison starts at index 1 the first
            ' line never takes part.
            If otherText = "" Then
                OtherTextArr = New String() {""}
            Else
                OtherTextArr = Split(otherText, vbCrLf)
            End If

            ' The end paragraph number is read first because the loop below stops once the caret's
            ' paragraph number reaches it.
            adHwpCtrl.UtilHwp.MoveToEnd()
            adHwpCtrl.UtilHwp.GetPos(ed_pos_list, ed_pos_para, ed_pos_posi)

            adHwpCtrl.UtilHwp.MoveToBegin()
            Dim xcnt As Integer = 0
            Dim contentString As String
            Dim addText As String
            Dim jomunAppendTitleMsg As String
            Dim jomunAppendTitleMsg2 As String
            Dim jomunContStr As String

            ' st_pos_para starts at 0 and is refreshed only after each move. The first paragraph
            ' is therefore handled without moving, and the loop stops after handling the paragraph
            ' numbered ed_pos_para. A document whose last paragraph is 0 is not walked at all.
            While st_pos_para <> ed_pos_para

                Try
                    If xcnt > 0 Then
                        adHwpCtrl.UtilHwp.MoveNextPara()
                        adHwpCtrl.UtilHwp.GetPos(st_pos_list, st_pos_para, st_pos_posi)
                    Else
                        xcnt = xcnt + 1
                    End If
                    contentString = "" '현재 문단 텍스트 얻기
                    adHwpCtrl.UtilHwp.GetTextPara(contentString)
                    contentString = contentString.Replace(vbCrLf, "")
                    ' 개체만 있는 빈 문단은 개체 데이터를 그대로 넘긴다
                    If contentString.Trim() = "" And adHwpCtrl.UtilHwp.hasObjectInLine(st_pos_para) Then
                        ' A paragraph with no text but an object is kept whole. The block from its
                        ' start to the next paragraph's start is read as HWP data and stored as
                        ' jomunStr with code 11.
                        adHwpCtrl.UtilHwp.SelectBlock(st_pos_para, 0, st_pos_para + 1, 0)
                        contentString = adHwpCtrl.UtilHwp.GetData(True)
                        adStruc = New UtilLawStyle.adStructure
                        adStruc.jomunGubun = 11
                        adStruc.jomunStr = contentString
                        adStruc.contentStr = ""
                        adStruc.otherLawFlag = orgLawCheck
                        adStruc.beforeJomunGubun = lastJomun
                        adStrucList.Add(adStruc)
                        lastJomun = adStruc.jomunGubun
                        Continue While
                    End If

                    '부칙 제목
                    If UtilString.removeBlank(contentString).Trim.IndexOf("부칙") = 0 Or _
                        UtilString.removeBlank(contentString).Trim.IndexOf("附則") = 0 Then
                        ' A paragraph starting with 부칙 or 附則, blanks ignored, opens a new AD.
                        ' jomunFlag, contentFlag, lastContent and orgLawCheck are reset, so the
                        ' following lines are classified afresh.
                        jomunFlag = False
                        contentFlag = False
                        lastContent = False
                        orgLawCheck = False

                        ' When the heading contains DOCUMENT_COMMAND_AD_TITLE, that text plus a
                        ' line break becomes jomunStr, and titleUped stays set for the rest of the
                        ' document, so later 조 headings keep their own body text. Otherwise
                        ' jomunStr is just 부칙.
                        If InStr(contentString, ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) > 0 Then
                            jomunAppendTitleMsg = ContentsDefined.DOCUMENT_COMMAND_AD_TITLE & vbCrLf
                            adTitleFlag = True
                            titleUped = True
                        Else
                            jomunAppendTitleMsg = "부칙"
                            adTitleFlag = False
                        End If

                        ' The second part is the heading from its first '(' when the spaceless
                        ' text contains 부칙(, and otherwise from its first '<'. Without either, a
                        ' single space is stored. For 부칙 <제123호> it is <제123호>.
                        jomunAppendTitleMsg2 = " "
                        If InStr(contentString.Replace(" ", ""), "부칙(") > 0 Then
                            nStrPos = InStr(contentString, "(")
                            If nStrPos > 0 Then
                                jomunAppendTitleMsg2 = Mid(contentString, nStrPos).Trim()
                            End If
                        Else
                            nStrPos = InStr(contentString, "<")
                            If nStrPos > 0 Then
                                jomunAppendTitleMsg2 = Mid(contentString, nStrPos).Trim()
                            End If
                        End If
                        If jomunAppendTitleMsg2 = "" Then jomunAppendTitleMsg2 = " "

                        adStruc = New UtilLawStyle.adStructure
                        adStruc.jomunGubun = 0
                        adStruc.jomunStr = jomunAppendTitleMsg
                        adStruc.contentStr = jomunAppendTitleMsg2
                        adStruc.beforeJomunGubun = lastJomun
                        adStrucList.Add(adStruc)
                        lastJomun = adStruc.jomunGubun
                        Continue While
                    End If


                    '조
                    m = Regex.Match(contentString, startJo, RegexOptions.IgnoreCase)
                    ' updateflag decides whether a matched 조 line is handled as a heading; the
                    ' checks below can clear it.
                    updateflag = True

                    If m.Success Then
                        addText = contentString.Trim()

                        adTemp = Split(addText, " ")
                        adTemp = Array.FindAll(adTemp, Function(s) s.ToString() <> "")

                        ' A line with more than two tokens, whose first or second token contains
                        ' '(', keeps updateflag True. Any other matched line starts False and is
                        ' only turned back on by the PGOptional 생략 case.
                        If adTemp.Length > 2 AndAlso (InStr(adTemp(0), "(") > 0 Or InStr(adTemp(1), "(") > 0) Then
                        Else
                            updateflag = False
                            p0 = Split(adTemp(0), "제")
                            If p0.Length > 2 Then
                                updateflag = False
                            End If
                            Dim szPos As Integer = InStr(adTemp(0), "조")
                            If Mid(adTemp(0), szPos + 1, 1) <> " " And m.Groups(5).Value = "" Then
                                updateflag = False
                            End If
                            ' With PGOptional, a line ending in 생략 is accepted as a heading. A
                            ' missing space after the first 조 is inserted, so 제9조생략 becomes 제9조 생략
                            ' before the split below.
                            If PGOptional And contentString.EndsWith("생략") Then
                                '"제9조생략" 을 "제9조 생략" 으로 바꾸어준다.
                                If contentString.Substring(contentString.IndexOf("조") + 1, 1) <> " " Then
                                    contentString = contentString.Substring(0, contentString.IndexOf("조") + 1) & " " & contentString.Substring(contentString.IndexOf("조") + 1)
                                End If
                                updateflag = True
                            End If
                        End If


                        ' A trimmed 조 line identical to any line of otherText after the first is
                        ' not treated as a heading.
                        For i As Integer = 1 To OtherTextArr.Length - 1
                            If addText = OtherTextArr(i).Trim Then
                                updateflag = False
                                Exit For
                            End If
                        Next


                        ' Text after the match that begins with 및, 부터, 내지 or ~ lists a range, as
                        ' in 제3조 및 제4조 삭제. Such a line is stored whole with code 12 and no further
                        ' classification.
                        Dim contText As String = contentString.Substring(m.Index + m.Length).Trim()

                        If contText.StartsWith("및") OrElse contText.StartsWith("부터") OrElse contText.StartsWith("내지") OrElse contText.StartsWith("~") Then
                            Dim adStruc01 As UtilLawStyle.adStructure
                            adStruc01 = New UtilLawStyle.adStructure
                            adStruc01.jomunGubun = 12
                            adStruc01.jomunStr = contentString.Trim()

                            adStruc01.otherLawFlag = orgLawCheck
                            adStruc01.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc01)
                            lastJomun = adStruc01.jomunGubun
                            Continue While
                        End If
                    End If

                    Dim otherCheck As Integer
                    ' Applies only to revision commands: a line containing (다른 together with 개정)
                    ' starts another law's amendment. otherCheck is 0 or 1, and And with the
                    ' Boolean comparison is nonzero only when both hold.
                    If WorkDetType = LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand AndAlso InStr(contentString.Trim, "(다른") > 0 Then '(다른 법령의개정)
                        otherCheck = 1
                    Else
                        otherCheck = 0
                    End If

                    If (otherCheck And InStr(contentString.Trim, "개정)") > 0) Then '(다른 법령의개정)
                        orgLawCheck = True
                        otherJomunCheck = True
                    End If


                    ' Heading handling runs only for a matched, accepted 조 line and never for
                    ' revision commands. Revision commands therefore fall through to the content
                    ' checks below.
                    If m.Success And updateflag And Not (WorkDetType = LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand) Then

                        Dim title As String

                        title = contentString.Trim

                        ' Outside revision commands, orgLawCheck is recalculated on every heading.
                        ' It is True only for a heading that carries both (다른 and 개정) and False
                        ' for all others, so the flag lasts until the next heading.
                        If InStr(title, "(다른") > 0 And InStr(title, "개정)") > 0 Then '(다른 법령의개정)
                            orgLawCheck = True
                            otherJomunCheck = True
                        ElseIf orgLawCheck And InStr(title, "(다른") > 0 And (InStr(title, "관계)") > 0 Or InStr(title, "폐지)") > 0) Then
                            orgLawCheck = False
                        Else
                            orgLawCheck = False
                        End If

                        nJoNo = CShort(Val(m.Groups(2).Value))
                        nJoSubNo = 0
                        If m.Groups(5).Value <> "" Then
                            nJoSubNo = CShort(Val(m.Groups(5).Value))
                        Else
                            nJoSubNo = 0
                        End If

                        ' The line is split at the end of the match. For 제2조(시행일) 이 법은 the prefix
                        ' is 제2조 and jomunContStr is (시행일) 이 법은. Both branches perform the same
                        ' split.
                        nStrPos = InStr(contentString, m.Groups(0).Value)
                        If nJoSubNo = 0 Then
                            jomunAppendTitleMsg = Trim(Mid(contentString, 1, nStrPos + Len(m.Groups(0).Value) - 1))
                            jomunContStr = Mid(contentString, nStrPos + Len(m.Groups(0).Value))
                        Else
                            nStrPos = InStr(contentString, m.Groups(0).Value)
                            jomunAppendTitleMsg = Trim(Mid(contentString, 1, nStrPos + Len(m.Groups(0).Value) - 1))
                            jomunContStr = Mid(contentString, nStrPos + Len(m.Groups(0).Value))
                        End If

                        '조 제목(괄호) 추출
                        jomunAppendTitleMsg2 = ""
                        ' Finds the first balanced parenthesised title from the start of the
                        ' remainder. For (시행일) the depth goes to 1 and back to 0 at position 5, so
                        ' the title is (시행일). Nested parentheses stay inside the title.
                        parenCnt = 0
                        For nStrPos = 1 To jomunContStr.Length
                            If Mid(jomunContStr, nStrPos, 1) = "(" Then
                                parenCnt = parenCnt + 1
                            End If
                            If Mid(jomunContStr, nStrPos, 1) = ")" Then
                                parenCnt = parenCnt - 1
                                If parenCnt = 0 Then
                                    jomunAppendTitleMsg2 = Mid(jomunContStr, 1, nStrPos)
                                    Exit For
                                End If
                            End If
                        Next
                        ' The body is whatever follows the title. When no balanced title was found
                        ' the whole remainder is the body, and the text none marks the empty title
                        ' for the check below.
                        jomunContStr = Mid(jomunContStr, jomunAppendTitleMsg2.Length + 1)
                        If jomunAppendTitleMsg2 = "" Then
                            jomunAppendTitleMsg2 = "none"
                        End If

                        ' The line is accepted as a heading when the prefix ends with 조, is
                        ' followed by '(' or a space (or the title ends in ')'), and the character
                        ' two after the prefix is not 중. A reference such as 제2조 중 therefore fails
                        ' and continues as body text.
                        If (Mid(contentString, jomunAppendTitleMsg.Length + 1, 1) = "(" Or Mid(contentString, jomunAppendTitleMsg.Length + 1, 1) = " " Or Mid(jomunAppendTitleMsg2, jomunAppendTitleMsg2.Length, 1) = ")") And Mid(jomunAppendTitleMsg, jomunAppendTitleMsg.Length, 1) = "조" And Not (Mid(contentString, jomunAppendTitleMsg.Length + 2, 1) = "중") Then
                            If jomunAppendTitleMsg2 = "none" Then
                                jomunAppendTitleMsg2 = ""
                            End If
                            jomunFlag = True
                            lastContent = False
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 2
                            adStruc.jomunStr = jomunAppendTitleMsg & jomunAppendTitleMsg2.Trim()
                            ' The heading that carried the (다른 ... 개정) marker is itself stored
                            ' with otherLawFlag False and clears otherJomunCheck; the lines after
                            ' it inherit orgLawCheck.
                            If otherJomunCheck Then
                                adStruc.otherLawFlag = False
                                otherJomunCheck = False
                            Else
                                adStruc.otherLawFlag = orgLawCheck
                            End If
                            ' After a DOCUMENT_COMMAND_AD_TITLE heading the body is always kept.
                            ' Otherwise a heading naming the repeal or amendment of other laws
                            ' (spaces removed) gets the body 생략 and sets lastContent, so the hang,
                            ' ho and mok lines that follow are not recorded.
                            If titleUped Then
                                adStruc.contentStr = jomunContStr
                            ElseIf InStr(adStruc.jomunStr.Replace(" ", ""), "다른법령의폐지") > 0 Or InStr(adStruc.jomunStr.Replace(" ", ""), "다른법령의개정") > 0 Or InStr(adStruc.jomunStr.Replace(" ", ""), "다른법률의폐지") > 0 Or InStr(adStruc.jomunStr.Replace(" ", ""), "다른법률의개정") > 0 Then
                                adStruc.contentStr = " 생략"
                                lastContent = True
                            Else
                                adStruc.contentStr = jomunContStr
                            End If
                            ' With PGOptional, a body such as ' 부터 제9조 생략' is stored trimmed,
                            ' which overrides the 생략 replacement above.
                            If PGOptional And jomunContStr.StartsWith(" 부터") And jomunContStr.EndsWith("생략") Then
                                adStruc.contentStr = Trim(jomunContStr)
                            End If
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            adTitleFlag = True
                            Continue While
                        End If
                        If jomunAppendTitleMsg2 = "none" Then
                            jomunAppendTitleMsg2 = ""
                        End If
                        ' A matched line that fails the heading test still enables the symbol
                        ' classification below; jomunFlag keeps its previous value.
                        adTitleFlag = True
                    End If

                    ' 부칙 내용
                    If Not jomunFlag And Not contentFlag Then
                        ' Until the first heading sets jomunFlag, every line that reaches this
                        ' point, hang, ho and mok lines included, is recorded as code 1 with its
                        ' untrimmed text.
                        adStruc = New UtilLawStyle.adStructure
                        adStruc.jomunGubun = 1
                        adStruc.jomunStr = contentString
                        adStruc.contentStr = ""
                        adStruc.otherLawFlag = orgLawCheck
                        adStruc.beforeJomunGubun = lastJomun
                        adStrucList.Add(adStruc)
                        lastJomun = adStruc.jomunGubun
                        Continue While
                    End If

                    ' Once a 조-like line has been seen and no 생략 body is in force, the line is
                    ' tested against the patterns in this order: hang (3), digit with '.' (4), mok
                    ' with '.' (5), digit with ')' (6), mok with ')' (7), digit in parentheses
                    ' (8), mok in parentheses (9). The first match wins.
                    If adTitleFlag And Not lastContent Then

                        m = Regex.Match(contentString, startHang, RegexOptions.IgnoreCase)
                        If m.Success Then

                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 3
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While

                        End If

                        m = Regex.Match(contentString, startHo1, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 4
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If

                        m = Regex.Match(contentString, startMok1, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 5
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If

                        m = Regex.Match(contentString, startHo2, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 6
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If


                        m = Regex.Match(contentString, startMok2, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 7
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If
                        m = Regex.Match(contentString, startHo3, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 8
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If


                        m = Regex.Match(contentString, startMok3, RegexOptions.IgnoreCase)
                        If m.Success Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 9
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If

                        ' Any other non-blank line is recorded as code 10. Blank lines, and every
                        ' line while lastContent is set, produce no record.
                        If contentString.Trim <> "" Then
                            adStruc = New UtilLawStyle.adStructure
                            adStruc.jomunGubun = 10
                            adStruc.jomunStr = contentString.Trim
                            adStruc.contentStr = ""
                            adStruc.otherLawFlag = orgLawCheck
                            adStruc.beforeJomunGubun = lastJomun
                            adStrucList.Add(adStruc)
                            lastJomun = adStruc.jomunGubun
                            Continue While
                        End If
                    End If

                Catch ex As Threading.ThreadInterruptedException

                Catch ex As Threading.ThreadAbortException

                Catch ex As Exception
                    ' Inside the loop, a thread interrupt or abort on one paragraph is swallowed
                    ' and the walk goes on with the next paragraph. Other exceptions reach the
                    ' outer handler, which rethrows them.
                    Throw ex
                End Try
            End While


            ' Styling runs once over the complete list. The records are in paragraph order, and
            ' each carries its predecessor's code in beforeJomunGubun.
            adStyle.resetADStyling(adStrucList)
            adHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll()
            strText = adHwpCtrl.UtilHwp.GetData()
            Return strText
        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' The control is disposed on every path. Thread interrupts and aborts outside the loop
            ' make the method return an empty string.
            adHwpCtrl.Dispose()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' 현재 위치를 LawPart에 저장
    ''' </summary>
    ''' <param name="hwpCtrl"></param>
    ''' <param name="part"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function setStruPos(ByVal hwpCtrl As LEHwpEdit, ByRef part As LawPart) As Boolean
        ' Copies the caret's list, paragraph and position into part; the result is always True.
        Dim list As Integer = 0
        Dim para As Integer = 0
        Dim posi As Integer = 0
        hwpCtrl.UtilHwp.GetPos(list, para, posi)
        part.m_pos_list = list
        part.m_pos_para = para
        part.m_pos_posi = posi
        Return True
    End Function
#Region "부칙 hwp Update"
    ''' <summary>
    ''' Deletes everything before the first paragraph whose trimmed text equals
    ''' DOCUMENT_COMMAND_AD_TITLE, up to the caret position recorded for that paragraph.
    ''' </summary>
    Public Shared Sub ADMoveHwp(ByRef hwpCtrl As LEHwpEdit)
        Dim isTitleCheck As Boolean = False
        Dim sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi, curSrchPos_list, curSrchPos_para, curSrchPos_posi, nextPos_list, nextPos_para, nextPos_posi, lastl, lastp, lastx As Long
        Dim prevPara As Long
        Dim m_cont As String = ""
        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfList, 0, 0)
        hwpCtrl.UtilHwp.GetPos(lastl, lastp, lastx)
        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList, 0, 0)
        hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
        prevPara = -1
        ' Walks the list paragraph by paragraph from the top. prevPara starts at -1 so the first
        ' paragraph is read, and the walk stops when moving to the next paragraph no longer
        ' changes the paragraph number.
        While curSrchPos_para <> prevPara
            hwpCtrl.UtilHwp.GetTextPara(m_cont)
            ' Only the first exact title match is recorded; isTitleCheck blocks any later one.
            If m_cont.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) And Not isTitleCheck Then
                isTitleCheck = True
                hwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
            End If
            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
            hwpCtrl.UtilHwp.GetPos(nextPos_list, nextPos_para, nextPos_posi)
            prevPara = curSrchPos_para
            hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
        End While
        ' When no title paragraph was found, the stored paragraph is still 0, the same as a title
        ' on the first paragraph, and nothing is deleted.
        If sCurSrPo_para = 0 Then
            hwpCtrl.UtilHwp.MoveToBegin()

        Else
            hwpCtrl.UtilHwp.SelectText(0, 0, sCurSrPo_para, sCurSrPo_posi)
            hwpCtrl.UtilHwp.Delete()
        End If

    End Sub
#End Region
#Region "테이블 셀의 라인색 변경 function "

    ''' <summary>
    ''' 테이블 해당 셀을 색지정
    ''' </summary>
    ''' <param name="targetHwpCtrl"></param>
    ''' <param name="list"></param>
    ''' <param name="para"></param>
    ''' <param name="pos"></param>
    ''' <param name="rgbColor"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetTableBlockColor(ByRef targetHwpCtrl As LEHwpEdit, ByVal list As Integer, ByVal para As Integer, ByVal pos As Integer, ByVal rgbColor As Integer)
        ' Places the caret in the cell at list/para/pos and starts a cell block. The block is
        ' extended with the control's page-down and column-end table moves, its text is colored,
        ' and Cancel then drops the block.
        targetHwpCtrl.UtilHwp.SetPos(list, para, pos)
        targetHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
        targetHwpCtrl.UtilHwp.TableColPageDown()
        targetHwpCtrl.UtilHwp.TableColEnd()
        targetHwpCtrl.UtilHwp.setFontColor(rgbColor)
        targetHwpCtrl.UtilHwp.HwpRun("Cancel")
    End Sub

    ''' <summary>
    ''' 테이블의 열을 색지정
    ''' </summary>
    ''' <param name="targetHwpCtrl"></param>
    ''' <param name="list"></param>
    ''' <param name="para"></param>
    ''' <param name="pos"></param>
    ''' <param name="rgbColor"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetRowBlockColor(ByRef targetHwpCtrl As LEHwpEdit, ByVal list As Integer, ByVal para As Integer, ByVal pos As Integer, ByVal rgbColor As Integer)
        ' Same as SetTableBlockColor but without the page-down move, so the block extends only
        ' with the column-end move from the starting cell.
        targetHwpCtrl.UtilHwp.SetPos(list, para, pos)
        targetHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
        targetHwpCtrl.UtilHwp.TableColEnd()
        targetHwpCtrl.UtilHwp.setFontColor(rgbColor)
        targetHwpCtrl.UtilHwp.HwpRun("Cancel")
    End Sub
    ''' <summary>
    ''' 테이블의 셀을 색지정 
    ''' </summary>
    ''' <param name="targetHwpCtrl"></param>
    ''' <param name="list"></param>
    ''' <param name="para"></param>
    ''' <param name="pos"></param>
    ''' <param name="rgbColor"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetCellBlockColor(ByRef targetHwpCtrl As LEHwpEdit, ByVal list As Integer, ByVal para As Integer, ByVal pos As Integer, ByVal rgbColor As Integer)
        ' Colors only the cell under the given position, then clears the block with Cancel.
        targetHwpCtrl.UtilHwp.SetPos(list, para, pos)
        targetHwpCtrl.UtilHwp.TableCellBlock()
        targetHwpCtrl.UtilHwp.setFontColor(rgbColor)
        targetHwpCtrl.UtilHwp.HwpRun("Cancel")
    End Sub
#End Region

#Region "cmmMoon에서 추가"

#Region "bodyPartContexts 또는 LawPart 종료"


    ''' <summary>
    ''' Collects the revised terms of the workspace law data and returns each term twice. One copy
    ''' is wrapped in Chr(&amp;HA1B0S) and Chr(&amp;HA1B1S), the other in ASCII double quotes.
    ''' </summary>
    Public Shared Function getAllPartTermList(ByVal LawViewMainLawDataList As LawViewMainLawData) As List(Of String)

        Dim allRevList As List(Of String) = New List(Of String)
        Dim allNewList As List(Of String) = New List(Of String)
        Dim allPartList As New List(Of String)
        LawViewMainLawDataList.LawViewLawDataList.getAllPartRevTermList(allRevList, allNewList)
        For innx As Integer = 0 To allRevList.Count - 1
            ' For two revised terms the result has four entries: term 1 with the Chr pair, term 1
            ' quoted, term 2 with the Chr pair, term 2 quoted.
            allPartList.Add(Chr(&HA1B0S) & allRevList(innx) & Chr(&HA1B1S))
            allPartList.Add("""" & allRevList(innx) & """")
        Next

        Return allPartList

    End Function
    Public Shared Function getAllPartTermList(ByVal revCoreData As RevCoreData) As List(Of String)
        ' An other-tab context gets an empty list instead of the workspace terms.
        If revCoreData.m_is_othr_tab Then
            Return New List(Of String)
        End If
        Return getAllPartTermList(revCoreData.workspaceDataList.LawViewMainLawDataList)
    End Function

#End Region

#End Region

#Region "본문 문단복사 원문하이라이트 추가"
    ''' <summary>
    ''' Turns revision-command text into an HWP document, one paragraph per line, styled by each
    ''' line's index type. Words enclosed in REV_MARKTAG_PAIR row 4 turn red and row 5 words turn
    ''' blue by searching for the tagged text; afterwards every tag string of every row is removed.
    ''' applyToAD switches to the AD styling and indents each line by two spaces.
    ''' </summary>
    Public Shared Function getTabeobRevContHwp(ByVal commandData As String, ByVal LawRevType As LawEditor.FrameWork.Com.LawRevType, Optional ByVal viewOnCommand As Boolean = False, Optional ByVal applyToAD As Boolean = False)
        Dim appendHwpCtrl As LEHwpEdit
        Dim tmpHwpCtrl As LEHwpEdit
        Dim rev_command_parser As RevCommandParser

        Dim strBuf() As String
        Dim comStrBuf As String
        Dim strBuf2 As String


        Dim strList As List(Of LawWord)
        Dim templaw_word As LawWord
        Dim currlaw_word As LawWord
        Dim appendPara As Boolean = True
        Dim irowfunctag As Integer
        Dim vc_l_pos_list As Long
        Dim vc_l_pos_para As Long
        Dim vc_l_pos_posi As Long

        tmpHwpCtrl = New LEHwpEdit
        appendHwpCtrl = New LEHwpEdit
        rev_command_parser = New RevCommandParser
        Try
            ' commandData is treated as HWP data to take text from, unless viewOnCommand says it
            ' is already plain text.
            If Not viewOnCommand Then
                tmpHwpCtrl.UtilHwp.SetData(commandData)
                comStrBuf = tmpHwpCtrl.UtilHwp.GetText
            Else
                comStrBuf = commandData
            End If
            Dim curPartType As LawEditor.FrameWork.Com.LawPartType
            appendHwpCtrl.UtilHwp.Clear()
            ' Lines are written into a fresh copy of the COM_TMPT_01 template opened in edit mode,
            ' not into an empty document.
            appendHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode)

            ' Lines are split on NEWLINE_SEPERATE_SYMBOL with empty entries kept, so blank lines
            ' still produce paragraphs.
            strBuf = comStrBuf.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.None)

            For Each strBuf2 In strBuf

                curPartType = IndexParser.ITEM_LIST_TYPE(strBuf2)

                ' A line ending with the PartRev tail gets the HA style in AD mode and no index
                ' style otherwise. Other lines take the style of their own index type.
                If strBuf2.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) Then
                    If applyToAD Then
                        appendHwpCtrl.UtilHwp.setHwpStyle(LawEditor.FrameWork.Com.LawPartType.HA, LawWorkDetType.OriginalJoMun, LawViewType.MODIFIED)
                    Else
                        appendHwpCtrl.UtilHwp.setHwpStyle(LawPartType.NULL)
                    End If
                Else
                    If applyToAD Then
                        appendHwpCtrl.UtilHwp.setHwpStyle(curPartType, LawWorkDetType.OriginalJoMun, LawViewType.MODIFIED)
                    Else
                        appendHwpCtrl.UtilHwp.setHwpStyle(curPartType)
                    End If
                End If
                If applyToAD Then
                    appendHwpCtrl.UtilHwp.InsertText("  ")
                End If
                appendHwpCtrl.UtilHwp.InsertText(strBuf2)

                ' The caret goes back to the paragraph start before each coloring pass, so both
                ' passes begin at the start of the paragraph just inserted.
                appendHwpCtrl.UtilHwp.MoveParaBegin()
                appendHwpCtrl.UtilHwp.GetPos(vc_l_pos_list, vc_l_pos_para, vc_l_pos_posi)

                ' getRevContWordList returns the words between the row 4 tags. Each word is
                ' colored by searching for open tag + word + close tag, which requires the tags to
                ' still be in the text at this point.
                strList = LawUtil.getRevContWordList(strBuf2, RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))
                For Each templaw_word In strList
                    appendHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 0) & templaw_word.m_word & RevisionResouce.REV_MARKTAG_PAIR(4, 1))
                Next

                appendHwpCtrl.UtilHwp.MoveParaBegin()
                Dim law_wordList As List(Of LawWord)
                law_wordList = LawUtil.getRevContWordList(strBuf2, RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                For Each currlaw_word In law_wordList
                    appendHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), RevisionResouce.REV_MARKTAG_PAIR(5, 0) & currlaw_word.m_word & RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                Next


                ' A new paragraph is opened after every line, so the document ends with an empty
                ' paragraph.
                appendHwpCtrl.UtilHwp.MoveParaEnd()
                appendHwpCtrl.UtilHwp.InsertEnter(True)
            Next

            ' REV_MARKTAG_PAIR is a two-column array, so Length / 2 is its row count. With 6 rows,
            ' Length is 12 and rows 0 to 5 have both of their tags removed.
            For irowfunctag = 0 To CInt(RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1)
                appendHwpCtrl.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(irowfunctag, 0), "", True)
                appendHwpCtrl.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(irowfunctag, 1), "", True)
            Next


            Dim rtnStr As String
            rtnStr = appendHwpCtrl.UtilHwp.GetData

            Return rtnStr
        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            appendHwpCtrl.Dispose()
            tmpHwpCtrl.Dispose()
        End Try
        Return ""
    End Function
#End Region
#Region "개정문 만들때 본문내용 복사"


    ''' <summary>
    ''' Returns SData of the last bill document whose ItemType is SRC_ID_LINE, or an empty string
    ''' when there is none.
    ''' </summary>
    Public Shared Function getLawContent(ByVal revCoreData As RevCoreData) As String
        Dim lawcont As String = ""
        Dim lawItem As LawItem
        For Each lawItem In revCoreData.m_bill_rel_docs
            If lawItem.ItemType = LawWorkDetType.SRC_ID_LINE Then
                lawcont = lawItem.SData
            End If
        Next

        Return lawcont
    End Function

#End Region

    ''' <summary>
    ''' 현재 위치에 있는 법령조문 index를 HwpLawIdx로 얻는다. 
    ''' </summary>
    ''' <param name="hwpCtrl">hwpActiveX 컨트롤</param>
    ''' <param name="detType">문서 구분</param>
    ''' <returns></returns> 
    Public Shared Function FindHwpIdx(ByVal hwpCtrl As LEHwpEdit, Optional ByVal detType As LawWorkDetType = LawWorkDetType.OriginalJoMun) As HwpLawIdx
        ' Works out which law part the caret belongs to. It reads paragraphs and moves on to the next
        ' paragraph until the paragraph number stops changing. The caret is moved and, in
        ' most branches, not restored. For attached tables the walk goes cell by cell and returns
        ' the last article row seen once it reaches the caret's list.
        Dim posList, posPara, posPos, curSrchPos_list, curSrchPos_para, curSrchPos_posi As Long
        Dim sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi, doclist, docpara, docpos As Long
        Dim mokHwpLawIdx As HwpLawIdx
        Dim prevPosList, prevPosPara As Long
        Dim revHwpLawIdx As HwpLawIdx
        Dim rev_command_parser As RevCommandParser
        Dim strBuf As String = ""

        rev_command_parser = New RevCommandParser
        hwpCtrl.UtilHwp.MoveParaBegin()
        Dim itCont2 As LawPart
        Dim itCont As String
        Dim bIpft As Boolean
        Dim ilk As LawPartType
        Dim istr As String
        Dim ipi As Integer
        Dim cmdType As RevCommandDescType
        Dim nTry As Integer
        Dim itCont3 As LawPart
        Dim revCmdList As List(Of RevRartCommandData)

        ' doclist/docpara/docpos keep the caret's paragraph start. The walks below compare against
        ' them to know when the caret's own paragraph or list has been reached.
        hwpCtrl.UtilHwp.GetPos(doclist, docpara, docpos)
        revHwpLawIdx = New HwpLawIdx
        mokHwpLawIdx = New HwpLawIdx

        ' In attached tables, posList is the cell's list number. Each cell's text updates
        ' revHwpLawIdx, and each JO cell is also copied into mokHwpLawIdx, which is returned when
        ' the walk reaches the caret's list.
        If detType = LawWorkDetType.ATTACHED Then
            hwpCtrl.UtilHwp.MoveListBegin()
            hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            prevPosList = -1
            While posList <> prevPosList
                hwpCtrl.UtilHwp.MoveParaBegin()
                hwpCtrl.UtilHwp.GetTextPara(strBuf)
                itCont = strBuf
                itCont2 = IndexParser.PARSE_ITEM_CONT(strBuf)
                revHwpLawIdx.nHwpList = posList
                revHwpLawIdx.nHwpPara = posPara
                revHwpLawIdx.nHwpPos = posPos
                revHwpLawIdx.IdxCont = itCont
                revHwpLawIdx.SetHwpLawIdx(CStr(itCont2.m_indx_type), itCont2.m_item_mno, itCont2.m_item_sno)

                If itCont2.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso itCont2.m_indx_type = LawPartType.JO Then
                    mokHwpLawIdx.CopyIdx(revHwpLawIdx)

                    mokHwpLawIdx.HwpIdxType = LawPartType.JO
                End If
                ' mokHwpLawIdx is returned as soon as the walk reaches the caret's cell, so a
                ' caret placed before any JO cell gets an empty mokHwpLawIdx.
                If doclist = posList Then Return mokHwpLawIdx


                ' MoveTableRightCell steps to the next cell; the walk ends when a step no longer
                ' changes the list number.
                hwpCtrl.UtilHwp.MoveTableRightCell()
                hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
                prevPosList = posList
                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)

            End While

        Else
            If detType <> LawWorkDetType.RevisionCommand Then
                ' Inside a nested list (list number above 0), the walk starts at the beginning of
                ' that list.
                If doclist > 0 Then
                    hwpCtrl.UtilHwp.MoveListEnd()
                    hwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
                    hwpCtrl.UtilHwp.MoveListBegin()
                Else
                    hwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
                    If sCurSrPo_para > 0 Then

                        istr = hwpCtrl.UtilHwp.GetParaText()
                        ilk = IndexParser.ITEM_LIST_TYPE(istr)
                        ipi = 0
                        bIpft = False
                        ' In the main list, when the caret paragraph is below JO level, the caret
                        ' steps back up to 101 paragraphs looking for a JO paragraph. If none is
                        ' found, the caret is restored and the walk starts at the caret's own
                        ' paragraph.
                        If ilk > LawPartType.JO Then
                            While True
                                ilk = IndexParser.ITEM_LIST_TYPE(hwpCtrl.UtilHwp.GetParaText())
                                If ilk = LawPartType.JO Then
                                    bIpft = True
                                    Exit While
                                End If
                                If ipi > 100 Then Exit While
                                ipi = ipi + 1
                                hwpCtrl.UtilHwp.MovePrevPara()
                            End While

                        End If

                        If Not bIpft Then
                            hwpCtrl.UtilHwp.SetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
                        End If
                    End If
                End If
                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            Else
                ' For revision commands, the caret may step back up to 21 paragraphs to the
                ' nearest ONLY_TAJUL_IDEOB command. This does not happen when the caret paragraph
                ' is already such a command or lies in paragraph 0 or 1. docpara then moves to the
                ' command found, so that command's paragraph is the one resolved.
                posPara = docpara
                hwpCtrl.UtilHwp.MoveParaBegin()
                hwpCtrl.UtilHwp.GetTextPara(strBuf)
                sCurSrPo_para = hwpCtrl.UtilHwp.getLastPara()
                cmdType = rev_command_parser.getCommandType(strBuf)
                If posPara >= 2 And Not (cmdType = RevCommandDescType.ONLY_TAJUL_IDEOB) Then
                    nTry = 0
                    While True
                        posPara = hwpCtrl.UtilHwp.GetPara()
                        strBuf = hwpCtrl.UtilHwp.GetParaText()
                        cmdType = rev_command_parser.getCommandType(strBuf)
                        If cmdType = RevCommandDescType.ONLY_TAJUL_IDEOB Then
                            docpara = posPara
                            Exit While
                        End If
                        ' Giving up at paragraph 2 or below, or after 21 steps, puts the caret
                        ' back at its original position.
                        If posPara <= 2 Or nTry > 20 Then
                            hwpCtrl.UtilHwp.SetPos(doclist, docpara, docpos)
                            Exit While
                        End If
                        nTry = nTry + 1
                        hwpCtrl.UtilHwp.MovePrevPara()
                    End While
                End If
            End If
            prevPosPara = -1
            ' The forward walk ends at the caret's paragraph, or when the paragraph number stops
            ' changing; in that case the last revHwpLawIdx is returned.
            While posPara <> prevPosPara

                strBuf = hwpCtrl.UtilHwp.GetParaText()
                itCont = strBuf
                If detType = LawWorkDetType.OriginalJoMun Or detType = LawWorkDetType.ModifiedJoMun Then
                    itCont2 = IndexParser.PARSE_ITEM_CONT(strBuf)
                    revHwpLawIdx.SetHwpLawIdx(CStr(itCont2.m_indx_type), itCont2.m_item_mno, itCont2.m_item_sno)
                    revHwpLawIdx.nHwpList = posList
                    revHwpLawIdx.nHwpPara = posPara
                    revHwpLawIdx.nHwpPos = posPos
                    revHwpLawIdx.IdxCont = itCont
                    revHwpLawIdx.m_item_mno = itCont2.m_item_mno
                    revHwpLawIdx.m_item_sno = itCont2.m_item_sno
                    revHwpLawIdx.HwpIdxType = itCont2.m_indx_type
                    revHwpLawIdx.m_indx_symb = itCont2.m_indx_symb
                    ' Reaching the caret paragraph fills in the content through getAllCont before
                    ' returning. Paragraphs before it only update revHwpLawIdx.
                    If docpara = posPara Then
                        revHwpLawIdx.getAllCont(hwpCtrl)
                        Return revHwpLawIdx
                    End If

                ElseIf detType = LawWorkDetType.RevisionCommand Then
                    ' A command paragraph is resolved through the first index description of its
                    ' first parsed command. The raw paragraph text is used when the parser yields
                    ' none.
                    revCmdList = rev_command_parser.parseCommand(strBuf)
                    If revCmdList IsNot Nothing AndAlso revCmdList.Count > 0 AndAlso revCmdList(0).m_indx_desc_rev_list.Count > 0 Then
                        Dim labelList As List(Of String) = New List(Of String)
                        Dim typeList As List(Of LawPartType) = New List(Of LawPartType)
                        IndexParser.PARSE_ITEM_FROM_ROW(revCmdList(0).m_indx_desc_rev_list(0), labelList, typeList)
                        If labelList.Count > 0 Then
                            itCont3 = IndexParser.PARSE_ITEM_CONT(labelList(0))
                        Else
                            itCont3 = IndexParser.PARSE_ITEM_CONT(strBuf)
                        End If
                    Else
                        itCont3 = IndexParser.PARSE_ITEM_CONT(strBuf)
                    End If
                    revHwpLawIdx.SetHwpLawIdx(CStr(itCont3.m_indx_type), itCont3.m_item_mno, itCont3.m_item_sno)
                    ' JO commands are kept in mokHwpLawIdx together with their text, and PY
                    ' commands change nothing. Commands below JO are rebuilt: GetNewRevCont
                    ' extends the GetTextIdx text using the kept JO command's text, 제 + HwpJoNo +
                    ' 조 is prefixed, and GetIdxTxtHwpLawIdx parses the result again.
                    If itCont3.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso itCont3.m_indx_type = LawPartType.JO Then
                        mokHwpLawIdx.CopyIdx(revHwpLawIdx)
                        mokHwpLawIdx.HwpIdxType = LawPartType.JO
                        mokHwpLawIdx.IdxCont = strBuf
                    ElseIf itCont3.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso itCont3.m_indx_type = LawPartType.PY Then
                    ElseIf itCont3.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso CInt(itCont3.m_indx_type) > LawPartType.JO Then
                        Dim subCont As String = GetTextIdx(itCont3.m_indx_type, itCont3.m_item_mno, itCont3.m_item_sno)
                        Dim newString As String = GetNewRevCont(mokHwpLawIdx.IdxCont, itCont3.m_indx_type, subCont, 0)
                        newString = "제" & revHwpLawIdx.HwpJoNo & "조" & newString

                        revHwpLawIdx = GetIdxTxtHwpLawIdx(newString)

                    End If

                    ' At the caret paragraph, a command below JO returns the rebuilt index;
                    ' anything else returns the last JO command.
                    If docpara = posPara Then
                        If itCont3.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                            If CInt(itCont3.m_indx_type) > LawPartType.JO Then
                                Return revHwpLawIdx
                            Else
                                Return mokHwpLawIdx
                            End If
                        Else
                            Return mokHwpLawIdx
                        End If

                    End If
                End If

                hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
                prevPosPara = posPara
                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            End While
        End If

        Return revHwpLawIdx
    End Function

    ''' <summary>
    ''' 문서에서 searchHwpLawIdx 와 일치하는 조문 index를 찾는다. 
    ''' </summary>
    ''' <param name="HwpCtrl">hwpActiveX 컨트롤</param>
    ''' <param name="searchHwpLawIdx">검색할 조문 index</param>
    ''' <param name="nEqual">비교 결과 값</param>
    ''' <param name="detType">문서 구분</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindHwpIdx(ByVal hwpCtrl As LEHwpEdit, ByVal searchHwpLawIdx As HwpLawIdx, Optional ByRef nEqual As Integer = 0, Optional ByVal detType As LawWorkDetType = LawWorkDetType.OriginalJoMun, Optional ByVal RepeatYN As Boolean = False) As HwpLawIdx
        ' Searches the document for the unit described by searchHwpLawIdx and returns its index
        ' with its position; nEqual receives the HwpLawIdxEquals result of the match. When nothing
        ' matches, the returned index has positions 0 and nEqual keeps the caller's value. The
        ' caret stays where the walk stopped.
        Dim revHwpLawIdx As HwpLawIdx
        Dim posList, posPara, posPos, curSrchPos_list, curSrchPos_para, curSrchPos_posi As Long
        Dim sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi, doclist, docpara, docpos As Long
        Dim mokHwpLawIdx As HwpLawIdx
        Dim nEqual2 As Integer
        Dim prevPosList, prevPosPara As Long
        Dim findLawPart As HwpLawIdx
        Dim srchLawPart As HwpLawIdx
        Dim rev_command_parser As RevCommandParser
        Dim strBuf As String = ""
        nEqual2 = 0
        rev_command_parser = New RevCommandParser


        hwpCtrl.UtilHwp.MoveParaBegin()
        Dim itCont2 As LawPart
        Dim itCont As String
        Dim parsedItem As LawPart
        Dim parsedItemText As String

        hwpCtrl.UtilHwp.GetPos(doclist, docpara, docpos)
        revHwpLawIdx = New HwpLawIdx

        ' posList, posPara and posPos are still 0 here, so this is the position reported when the
        ' search fails.
        revHwpLawIdx.nHwpList = posList
        revHwpLawIdx.nHwpPara = posPara
        revHwpLawIdx.nHwpPos = posPos
        srchLawPart = New HwpLawIdx
        mokHwpLawIdx = New HwpLawIdx
        findLawPart = New HwpLawIdx
        ' For a JO search, mokHwpLawIdx is a new index holding only HwpJoNo and HwpJoSubNo. For
        ' any other search it is the caller's searchHwpLawIdx object itself, so the HwpIdxType
        ' assignment in the table walk changes that object.
        If searchHwpLawIdx.HwpIdxType = LawPartType.JO Then
            mokHwpLawIdx.HwpIdxType = LawPartType.JO
            mokHwpLawIdx.HwpJoNo = searchHwpLawIdx.HwpJoNo
            mokHwpLawIdx.HwpJoSubNo = searchHwpLawIdx.HwpJoSubNo
        Else
            mokHwpLawIdx = searchHwpLawIdx
        End If

        If detType = LawWorkDetType.ATTACHED Then
            ' Attached tables are searched cell by cell from list 1, and only JO cells are
            ' compared. Any positive result other than 10 counts as a match.
            hwpCtrl.UtilHwp.SetPos(1, 0, 0)

            hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            prevPosList = -1
            While posList <> prevPosList
                hwpCtrl.UtilHwp.MoveParaBegin()
                hwpCtrl.UtilHwp.GetTextPara(strBuf)
                itCont = strBuf
                itCont2 = IndexParser.PARSE_ITEM_CONT(strBuf)
                srchLawPart.nHwpList = posList
                srchLawPart.nHwpPara = posPara
                srchLawPart.nHwpPos = posPos
                srchLawPart.SetHwpLawIdx(CStr(itCont2.m_indx_type), itCont2.m_item_mno, itCont2.m_item_sno)

                If itCont2.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso itCont2.m_indx_type = LawPartType.JO Then
                    mokHwpLawIdx.HwpIdxType = LawPartType.JO
                    nEqual2 = CInt(mokHwpLawIdx.HwpLawIdxEquals(srchLawPart))
                    If nEqual2 <> 10 AndAlso nEqual2 > 0 Then
                        nEqual = nEqual2
                        Return srchLawPart
                    End If

                End If


                hwpCtrl.UtilHwp.MoveTableRightCell()
                hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
                prevPosList = posList
                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            End While

        Else
            ' With the shared flag set, the walk starts at the top of the list; otherwise it
            ' starts at the paragraph the caret was in.
            If isFindHwpIdxTopSearch Then
                hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfList, 0, 0)
                hwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
                hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList, 0, 0)
            End If
            hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            prevPosPara = -1
            While posPara <> prevPosPara

                hwpCtrl.UtilHwp.GetTextPara(strBuf)
                parsedItemText = strBuf
                parsedItem = IndexParser.PARSE_ITEM_CONT(strBuf)
                If detType = LawWorkDetType.OriginalJoMun Or detType = LawWorkDetType.ModifiedJoMun Then
                    srchLawPart.SetHwpLawIdx(parsedItem)
                    ' When the search is for HA 1, a JO paragraph is given HwpHangNo 1, mno 1 and
                    ' the first INDEX_GIHO_LIST_HANG symbol, and its position is set just past the
                    ' paragraph text.
                    If srchLawPart.HwpIdxType = LawPartType.JO AndAlso (searchHwpLawIdx.HwpIdxType = LawPartType.HA And searchHwpLawIdx.HwpHangNo = 1) Then
                        srchLawPart.HwpIdxType = LawPartType.HA
                        srchLawPart.HwpHangNo = 1
                        srchLawPart.m_item_mno = 1
                        srchLawPart.m_indx_symb = PatternDefined.INDEX_GIHO_LIST_HANG(0)
                        curSrchPos_posi = parsedItemText.Length + 1

                    End If

                    ' The stored position was read after the previous move, which is the start of
                    ' the paragraph being compared. For the first paragraph of the walk it is
                    ' still 0.
                    srchLawPart.nHwpList = curSrchPos_list
                    srchLawPart.nHwpPara = curSrchPos_para
                    srchLawPart.nHwpPos = curSrchPos_posi
                    srchLawPart.HwpIdxType = parsedItem.m_indx_type
                    nEqual2 = CInt(searchHwpLawIdx.HwpLawIdxEquals(srchLawPart))
                    ' With RepeatYN, a result above 1 returns findLawPart, which still holds the
                    ' previous paragraph's index because the copy happens after this check; a
                    ' match on the first paragraph therefore returns an empty index. Without
                    ' RepeatYN, any positive result returns the current paragraph.
                    If RepeatYN Then
                        If nEqual2 > 1 Then
                            nEqual = nEqual2
                            Return findLawPart
                        End If

                    Else
                        If nEqual2 > 0 Then
                            nEqual = nEqual2
                            Return srchLawPart
                        End If
                    End If
                    findLawPart.CopyIdx(srchLawPart)


                    findLawPart.nHwpList = srchLawPart.nHwpList
                    findLawPart.nHwpPara = srchLawPart.nHwpPara
                    findLawPart.nHwpPos = srchLawPart.nHwpPos

                ElseIf detType = LawWorkDetType.RevisionCommand Then
                    ' Only ONLY_TAJUL_IDEOB paragraphs are parsed as commands; other paragraphs
                    ' keep the index parsed from their raw text. Only JO results are compared, and
                    ' the comparison is against mokHwpLawIdx.
                    If rev_command_parser.getCommandType(strBuf) = RevCommandDescType.ONLY_TAJUL_IDEOB Then

                        Dim revCmdList = rev_command_parser.parseCommand(strBuf)
                        If revCmdList IsNot Nothing AndAlso revCmdList.Count > 0 AndAlso revCmdList(0).m_indx_desc_rev_list.Count > 0 Then
                            Dim labelList As List(Of String) = New List(Of String)
                            Dim typeList As List(Of LawPartType) = New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(revCmdList(0).m_indx_desc_rev_list(0), labelList, typeList)
                            If labelList.Count > 0 Then
                                parsedItem = IndexParser.PARSE_ITEM_CONT(labelList(0))
                            Else
                                parsedItem = IndexParser.PARSE_ITEM_CONT(strBuf)
                            End If
                        Else
                            parsedItem = IndexParser.PARSE_ITEM_CONT(strBuf)
                        End If
                    End If

                    srchLawPart.SetHwpLawIdx(parsedItem)
                    srchLawPart.nHwpList = curSrchPos_list
                    srchLawPart.nHwpPara = curSrchPos_para
                    srchLawPart.nHwpPos = curSrchPos_posi
                    srchLawPart.HwpIdxType = parsedItem.m_indx_type
                    If parsedItem.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso parsedItem.m_indx_type = LawPartType.JO Then
                        nEqual2 = CInt(mokHwpLawIdx.HwpLawIdxEquals(srchLawPart))
                        If nEqual2 > 0 Then
                            nEqual = nEqual2
                            Return srchLawPart
                        End If
                    End If

                End If


                hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                hwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
                prevPosPara = posPara
                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)
            End While
        End If

        Return revHwpLawIdx
    End Function


    ''' <summary>
    ''' Finds where the unit inHwpLawIdx ends by walking the list from its start and comparing each
    ''' paragraph with inHwpLawIdx; doclist/docpara/docpos always receive the list's end position.
    ''' It returns the index of the paragraph that ends the unit, with the caret at the end of that
    ''' paragraph. It returns Nothing when the list ends first.
    ''' </summary>
    Public Shared Function findIdxEnd(ByVal HwpCtrl As LEHwpEdit, ByVal inHwpLawIdx As HwpLawIdx, _
             ByRef doclist As Integer, ByRef docpara As Integer, ByRef docpos As Integer) As HwpLawIdx

        Dim sCurSrPo_list As Long
        Dim sCurSrPo_para As Long
        Dim sCurSrPo_posi As Long
        Dim resList As Long
        Dim respara As Long
        Dim respos As Long
        Dim curSrchPos_list As Long
        Dim curSrchPos_para As Long
        Dim curSrchPos_posi As Long
        Dim iEndVal As Integer
        Dim prevPara As Long

        Dim resHwpLawIdx As New HwpLawIdx
        ' iEndVal is the exclusive upper bound on comparison results that end the unit. Types that
        ' ConvertEndVal does not map give 0, so for them no result ends the walk early.
        iEndVal = ConvertEndVal(inHwpLawIdx.HwpIdxType)
        resList = 0
        respara = 0
        respos = 0

        Dim hangText As String = ""

        HwpCtrl.UtilHwp.MoveParaBegin()

        Dim nComp As Integer
        Dim itCont2 As LawPart
        Dim hText As String
        HwpCtrl.UtilHwp.GetPos(curSrchPos_list, curSrchPos_para, curSrchPos_posi)
        HwpCtrl.UtilHwp.MoveListEnd()
        HwpCtrl.UtilHwp.GetPos(doclist, docpara, docpos)

        HwpCtrl.UtilHwp.MoveListBegin()

        HwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)

        prevPara = -1
        While sCurSrPo_para <> prevPara

            HwpCtrl.UtilHwp.GetTextPara(hangText)

            hText = hangText.Trim()
            itCont2 = IndexParser.PARSE_ITEM_CONT(hangText)

            resHwpLawIdx.SetHwpLawIdx(itCont2)

            ' resList/respara/respos hold the position read after the previous move, that is, the
            ' start of the paragraph being compared, or 0 for the first paragraph.
            resHwpLawIdx.nHwpList = resList
            resHwpLawIdx.nHwpPara = respara
            resHwpLawIdx.nHwpPos = respos
            nComp = CInt(inHwpLawIdx.HwpLawIdxEquals(resHwpLawIdx))
            ' A result above 1 and below iEndVal marks a following unit. The caret steps back one
            ' paragraph, or two when the result is below 10, and the end of that paragraph becomes
            ' the returned position.
            If nComp > 1 And nComp < iEndVal Then
                HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.movePrevPara, 0, 0)
                If nComp < 10 Then
                    HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.movePrevPara, 0, 0)
                End If


                Dim linSig = ""
                HwpCtrl.UtilHwp.MoveParaBegin()
                HwpCtrl.UtilHwp.GetTextPara(linSig)
                Dim sInSig = linSig.Trim()
                ' A line starting with '[' just before the following unit is also excluded, but
                ' only when the unit being ended is below JO level.
                If sInSig.StartsWith("[") AndAlso CInt(IndexParser.getIndexFirstType(inHwpLawIdx.m_indx_symb)) > LawPartType.JO Then
                    HwpCtrl.UtilHwp.MovePrevPara()
                End If
                HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfPara, 0, 0)
                HwpCtrl.UtilHwp.GetPos(resList, respara, respos)
                resHwpLawIdx.nHwpList = resList
                resHwpLawIdx.nHwpPara = respara
                resHwpLawIdx.nHwpPos = respos
                Return resHwpLawIdx

            ElseIf nComp = 1 Then
                ' A result of 1 copies the paragraph's index into the caller's inHwpLawIdx, so
                ' later comparisons use that paragraph's index.
                inHwpLawIdx.CopyIdx(resHwpLawIdx)
            End If
            HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
            HwpCtrl.UtilHwp.GetPos(resList, respara, respos)
            prevPara = sCurSrPo_para
            HwpCtrl.UtilHwp.GetPos(sCurSrPo_list, sCurSrPo_para, sCurSrPo_posi)
        End While
        ' Nothing tells callers such as SelectBlockIdxCont to extend the selection to the end of
        ' the document.
        Return Nothing
    End Function

#Region "부칙 및 제개정이유 문단새로만들기"

    ''' <summary>
    ''' Builds the whole-revision notice for the children of a level, with 외 when is_etc is set;
    ''' getEtcAllRev(HO, False) gives '  &lt;각 목 전문개정&gt;'. JO and HA both name 호. SSMO and any type
    ''' outside JO to SSHO give an empty string.
    ''' </summary>
    Public Shared Function getEtcAllRev(ByVal lawPartType As LawEditor.FrameWork.Com.LawPartType, Optional ByVal is_etc As Boolean = True) As String
        Dim etc_String As String
        Dim indx_name As String = ""

        etc_String = ""
        If is_etc Then
            etc_String = "외 "
        End If
        Select Case lawPartType
            Case LawEditor.FrameWork.Com.LawPartType.JO
                indx_name = "  <각 호 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.HA
                indx_name = "  <각 호 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.HO
                indx_name = "  <각 목 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.MO
                indx_name = "  <각 세호 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.SHO
                indx_name = "  <각 세목 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.SMO
                indx_name = "  <각 세세호 " & etc_String & "전문개정>"

            Case LawEditor.FrameWork.Com.LawPartType.SSHO
                indx_name = "  <각 세세목 " & etc_String & "전문개정>"

        End Select

        Return indx_name
    End Function
#End Region

#Region "index번호 관리 "
    ''' <summary>
    ''' 조 까지 상위 lawPart에서 조를 찾는다.
    ''' </summary>
    ''' <param name="inLawPart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindJoLawPart(ByVal inLawPart As LawPart) As LawPart
        ' Climbs m_pppp_lawi starting from inLawPart itself and returns the first IndexCode part
        ' of type JO. Meeting a TableCode part on the way returns Nothing.
        Dim curLawPart As LawPart = inLawPart

        While curLawPart.m_pppp_lawi IsNot Nothing

            If curLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                If curLawPart.m_indx_type = LawPartType.JO Then
                    Return curLawPart
                End If

            ElseIf curLawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                Return Nothing

            End If

            curLawPart = curLawPart.m_pppp_lawi
        End While
        ' The topmost part, which has no parent, is checked by type alone, without the
        ' context-type test.
        If curLawPart.m_indx_type = LawPartType.JO Then
            Return curLawPart
        End If
        Return Nothing

    End Function
    ''' <summary>
    ''' inLawPart기준하여 상위 PartTree의 Index정보를 HwpLawIdx로 반환함
    ''' </summary>
    ''' <param name="inLawPart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getAllLawPartIdx(ByVal inLawPart As LawPart) As HwpLawIdx
        ' Builds an HwpLawIdx that starts from inLawPart's own type and numbers, then adds those
        ' of each IndexCode ancestor up to its JO part. After that it adds each part reached
        ' through the m_pppp_pjjg links. Every SetHwpLawIdx call passes False.
        Dim curLawPart As LawPart
        Dim joNo As String
        Dim joSNo As String

        Dim resHwpLawIdx As New HwpLawIdx

        resHwpLawIdx.HwpIdxType = inLawPart.m_indx_type
        Dim jStr As String = CStr(inLawPart.m_indx_type)
        joNo = inLawPart.m_item_mno
        joSNo = inLawPart.m_item_sno

        resHwpLawIdx.SetHwpLawIdx(jStr, joNo, joSNo, False)

        curLawPart = inLawPart
        While curLawPart.m_pppp_lawi IsNot Nothing

            If curLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                jStr = CStr(curLawPart.m_indx_type)
                joNo = curLawPart.m_item_mno
                joSNo = curLawPart.m_item_sno
                resHwpLawIdx.SetHwpLawIdx(jStr, joNo, joSNo, False)
                If curLawPart.m_indx_type = LawPartType.JO Then
                    Exit While
                End If

            End If

            curLawPart = curLawPart.m_pppp_lawi
        End While
        If curLawPart.m_indx_type = LawPartType.JO Then
            jStr = CStr(curLawPart.m_indx_type)
            joNo = curLawPart.m_item_mno
            joSNo = curLawPart.m_item_sno
            resHwpLawIdx.SetHwpLawIdx(jStr, joNo, joSNo, False)


        End If

        ' The m_pppp_pjjg links are followed until one is Nothing, and each part reached adds its
        ' type and numbers to the same index.
        If curLawPart.m_pppp_pjjg IsNot Nothing Then
            While curLawPart.m_pppp_pjjg IsNot Nothing
                jStr = CStr(curLawPart.m_pppp_pjjg.m_indx_type)
                joNo = curLawPart.m_pppp_pjjg.m_item_mno
                joSNo = curLawPart.m_pppp_pjjg.m_item_sno
                resHwpLawIdx.SetHwpLawIdx(jStr, joNo, joSNo, False)
                curLawPart = curLawPart.m_pppp_pjjg
            End While
        End If
        Return resHwpLawIdx
    End Function
#End Region

#Region "index 편/관/장 처리"
    ''' <summary>
    ''' com1이 com2보다 하위 항목인지 판단
    ''' </summary>
    ''' <param name="com1">기준 LawPartType </param>
    ''' <param name="com2">비교 LawPartType</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function chkChildType(ByVal com1 As LawPartType, ByVal com2 As LawPartType)
        ' True when com1's enum value is greater than com2's. Elsewhere in this class, greater
        ' LawPartType values are treated as lower levels, as the '> LawPartType.JO' tests show.
        If com1 > com2 Then Return True
        Return False
    End Function


#End Region



#Region "개정문 문단나누기"


    ''' <summary>
    ''' 전단, 후단을 확인하여 서로 다른 경우 버튼텍스트와 전단 후단여부 결과를 return 한다. 
    ''' </summary>
    ''' <param name="sCont">문단내용</param>
    ''' <param name="sBtnPreNm">앞부분 버튼 이름</param>
    ''' <param name="sBtnAftNm">뒷부분 버튼 이름</param>
    ''' <param name="PartType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function setPreParaTxt(ByVal sCont As String, ByRef sBtnPreNm As String, ByRef sBtnAftNm As String, ByVal PartType As LawPartType) As Boolean
        ' Splits sCont into its index part and the text after it. When that text is non-blank,
        ' both button labels are chosen from how it starts and True is returned.
        Dim sIdxCont As String = UtilString.splitForeTailText(sCont, True)
        Dim sPocont As String = UtilString.splitForeTailText(sCont, False)

        PartType = IndexParser.getIndexFirstType(sIdxCont)

        If sPocont IsNot Nothing AndAlso sPocont.Trim().Length > 0 Then
            ' A tail opening with 다만,, 그러나, 단,, 但, or 단지 gives the labels 본문 and 단서; any other
            ' tail gives 전단 and 후단.
            If sPocont.Trim().StartsWith("다만,") Or sPocont.Trim().StartsWith("그러나") Or sPocont.Trim().StartsWith("단,") Or sPocont.Trim().StartsWith("但,") Or sPocont.Trim().StartsWith("단지") Then
                sBtnPreNm = "본문"
                sBtnAftNm = "단서"
            Else
                sBtnPreNm = "전단"
                sBtnAftNm = "후단"
            End If
            Return True
        End If
        ' Returns False for a blank or Nothing tail; sBtnPreNm and sBtnAftNm then stay unchanged.
        Return False
    End Function

#End Region


#Region "index번호 관리 "
    ''' <summary>
    ''' Gives the unit word for a level, from 편 for PY to 세세목 for SSMO; unmapped types give an empty
    ''' string. GetLawPartIdx and GetTextIdx append this word after the number.
    ''' </summary>
    Public Shared Function ConvertLawPartTypeToStr(ByVal inLawPartType As LawPartType)
        Dim convStr As String = ""
        Select Case inLawPartType
            Case LawPartType.PY
                convStr = "편"
            Case LawPartType.JA
                convStr = "장"
            Case LawPartType.JE
                convStr = "절"
            Case LawPartType.GW
                convStr = "관"
            Case LawPartType.JO
                convStr = "조"
            Case LawPartType.HA
                convStr = "항"
            Case LawPartType.HO
                convStr = "호"
            Case LawPartType.MO
                convStr = "목"
            Case LawPartType.SHO
                convStr = "세호"
            Case LawPartType.SMO
                convStr = "세목"
            Case LawPartType.SSHO
                convStr = "세세호"
            Case LawPartType.SSMO
                convStr = "세세목"
        End Select

        Return convStr
    End Function
    ''' <summary>
    ''' Gives findIdxEnd its exclusive upper bound on HwpLawIdxEquals results for each level from JO
    ''' (12) to SSMO (22); other types get 0.
    ''' </summary>
    Public Shared Function ConvertEndVal(ByVal inLawPartType As LawPartType) As Integer
        Dim convInt As Integer = 0
        Select Case inLawPartType
            Case LawPartType.JO
                convInt = 12
            Case LawPartType.HA
                convInt = 13
            Case LawPartType.HO
                convInt = 15
            Case LawPartType.MO
                convInt = 16
            Case LawPartType.SHO
                convInt = 18
            Case LawPartType.SMO
                convInt = 19
            Case LawPartType.SSHO
                convInt = 21
            Case LawPartType.SSMO
                convInt = 22
        End Select

        Return convInt
    End Function

    ''' <summary>
    ''' Scans the caret's paragraph one character at a time from its start. At the first character
    ''' equal to the first INDEX_GIHO_LIST_HANG symbol, it stores that position with type HA in
    ''' revHwpLawIdx and returns True. False means the paragraph has no such symbol.
    ''' </summary>
    Public Shared Function FindHangIdxStart(ByVal hwpCtrl As LEHwpEdit, ByRef revHwpLawIdx As HwpLawIdx) As Boolean
        Dim tGiho As String = ""
        Dim list As Integer = 0
        Dim para As Integer = 0
        Dim pos As Integer = 0
        Dim posEndList As Integer = 0
        Dim posEndPara As Integer = 0
        Dim posEndPos As Integer = 0

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.GetPos(posEndList, posEndPara, posEndPos)
        hwpCtrl.UtilHwp.MoveParaBegin()
        ' pos is read at the top of each pass, so the scan continues while the last position read
        ' is before the paragraph's end position.
        While posEndPos > pos
            hwpCtrl.UtilHwp.GetPos(list, para, pos)
            hwpCtrl.UtilHwp.GetTextSpecified(tGiho, para, pos, para, pos + 1)

            If tGiho = PatternDefined.INDEX_GIHO_LIST_HANG(0) Then
                revHwpLawIdx.HwpIdxType = LawPartType.HA
                revHwpLawIdx.nHwpList = list
                revHwpLawIdx.nHwpPara = para
                revHwpLawIdx.nHwpPos = pos
                Return True
            End If
            hwpCtrl.UtilHwp.MovePos(list, para, pos + 1)
        End While
        Return False
    End Function


    ''' <summary>
    ''' Formats the index symbol for a level. JO 3 with sub 2 gives 제3조의2, HO 5 gives 5., HO 5 with
    ''' sub 2 gives 5의2., SHO 2 with sub 1 gives 2-1) and SSHO 2 gives (2). HA goes through
    ''' convertEasyHangGiho and the mok levels through convertNoMock. Unmapped types give an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetIdxSymbol(ByVal inLawPartType As LawPartType, ByVal nNo As Integer, ByVal nSubNo As Integer)
        Dim idxSymbolName As String = ""
        Select Case inLawPartType
            Case LawPartType.PY
                If nSubNo > 0 Then
                    idxSymbolName = "제" & nNo & "편" & "의" & nSubNo
                Else
                    idxSymbolName = "제" & nNo & "편"
                End If

            Case LawPartType.JA
                If nSubNo > 0 Then
                    idxSymbolName = "제" & nNo & "장" & "의" & nSubNo
                Else
                    idxSymbolName = "제" & nNo & "장"
                End If
            Case LawPartType.JE
                If nSubNo > 0 Then
                    idxSymbolName = "제" & nNo & "절" & "의" & nSubNo
                Else
                    idxSymbolName = "제" & nNo & "절"
                End If
            Case LawPartType.GW
                If nSubNo > 0 Then
                    idxSymbolName = "제" & nNo & "관" & "의" & nSubNo
                Else
                    idxSymbolName = "제" & nNo & "관"
                End If

            Case LawPartType.JO
                If nSubNo > 0 Then
                    idxSymbolName = "제" & nNo & "조" & "의" & nSubNo
                Else
                    idxSymbolName = "제" & nNo & "조"
                End If

            Case LawPartType.HA
                idxSymbolName = convertEasyHangGiho(nNo)
            Case LawPartType.HO
                If nSubNo > 0 Then
                    idxSymbolName = nNo & "의" & nSubNo & "."
                Else
                    idxSymbolName = nNo & "."
                End If

            Case LawPartType.MO
                idxSymbolName = convertNoMock(nNo) & "."
            Case LawPartType.SHO
                If nSubNo > 0 Then
                    idxSymbolName = nNo & "-" & nSubNo & ")"
                Else
                    idxSymbolName = nNo & ")"
                End If

            Case LawPartType.SMO
                idxSymbolName = convertNoMock(nNo) & ")"
            Case LawPartType.SSHO
                If nSubNo > 0 Then
                    idxSymbolName = "(" & nNo & "-" & nSubNo & ")"
                Else
                    idxSymbolName = "(" & nNo & ")"
                End If

            Case LawPartType.SSMO
                idxSymbolName = "(" & convertNoMock(nNo) & ")"

        End Select

        Return idxSymbolName
    End Function

#End Region

#Region "webUpdate 처리"

    ''' <summary>
    ''' 검색조건의 조문 검색 매개 변수를 파싱하여 해당 조문으로 이동한다.
    ''' </summary>
    ''' <param name="innn_mvno_text">검색 조문번호 문자열</param>
    ''' <param name="hwpCtrl">hwp control</param>
    ''' <param name="innn_det_type"></param>
    ''' <remarks></remarks>
    Public Shared Sub MoveJoHwpCtrl(ByVal innn_mvno_text As String, ByRef hwpCtrl As LEHwpEdit, _
                                            ByVal innn_det_type As LawEditor.FrameWork.Com.LawWorkDetType, Optional ByVal innn_sel_item As LawViewDataLawListItem = Nothing)
        ' Moves the caret to the unit named by innn_mvno_text. The text is split on '-' and needs
        ' at least two non-empty parts: 12-3 gives 12 as the number and 3 as the second number
        ' passed to SetHwpLawIdx.
        Dim findCurJoLawPart As HwpLawIdx = New HwpLawIdx
        Dim nEqual As Integer

        Dim juldtxtno() As String
        Dim bcdtxtno() As String
        Dim intJoNo As Integer
        Dim intHangNo As Integer
        bcdtxtno = New String() {"-"}
        juldtxtno = innn_mvno_text.Split(bcdtxtno, StringSplitOptions.RemoveEmptyEntries)
        intJoNo = 0
        intHangNo = 0
        nEqual = 0

        Integer.TryParse(juldtxtno(0), intJoNo)
        Integer.TryParse(juldtxtno(1), intHangNo)

        ' With a selected list item, its type and its PY, JA, JE, GW and JO numbers are copied
        ' into the search index. Without one, a JO-level search is made.
        If innn_sel_item IsNot Nothing Then
            findCurJoLawPart.SetHwpLawIdx(CStr(innn_sel_item.HwpIdxType), intJoNo, intHangNo)

            findCurJoLawPart.HwpIdxType = innn_sel_item.HwpIdxType
            findCurJoLawPart.HwpFyunNo = innn_sel_item.GetTypeIdxKey(LawPartType.PY)
            findCurJoLawPart.HwpJangNo = innn_sel_item.GetTypeIdxKey(LawPartType.JA)
            findCurJoLawPart.HwpJerlNo = innn_sel_item.GetTypeIdxKey(LawPartType.JE)
            findCurJoLawPart.HwpKwanNo = innn_sel_item.GetTypeIdxKey(LawPartType.GW)

            findCurJoLawPart.HwpJoNo = innn_sel_item.GetTypeIdxKey(LawPartType.JO)
            findCurJoLawPart.HwpJoSubNo = innn_sel_item.GetTypeIdxKey(LawPartType.JO, True)
        Else
            findCurJoLawPart.SetHwpLawIdx(CStr(LawPartType.JO), intJoNo, intHangNo)
            findCurJoLawPart.HwpIdxType = LawPartType.JO
        End If

        Dim foundLawPart As HwpLawIdx = Nothing

        ' When the search fails, FindHwpIdx returns positions 0, so the caret goes to list 0,
        ' paragraph 0.
        foundLawPart = FindHwpIdx(hwpCtrl, findCurJoLawPart, nEqual, innn_det_type)

        ' Once the caret is on the found paragraph, it moves to the paragraph start and up one
        ' line, and MoveCurrentCaret is called.
        hwpCtrl.UtilHwp.SetPos(foundLawPart.nHwpList, foundLawPart.nHwpPara, foundLawPart.nHwpPos)
        hwpCtrl.UtilHwp.MoveParaBegin()
        hwpCtrl.UtilHwp.MovePrevLine()
        hwpCtrl.UtilHwp.MoveCurrentCaret()
    End Sub

#End Region

    ''' <summary>
    ''' 블럭 설정후 index와 내용 문자열 연속된 문자열 리턴
    ''' </summary>
    ''' <param name="hwpCtrl">hwpCtrl</param>
    ''' <param name="bSymbol">조문의 인덱스 문자열 길이 만큼 오프셋</param>
    ''' <param name="bOneHang">시작 조문을 한개의 항번호만을 포함 제한한다. 조문 index 범주가 조번호,항번호,호번호,목번호.. 순서중 조번호,항번호만 해당된다. </param>
    ''' <returns>index와 내용문자열 및 한번호만 취득 조문 인덱스</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectBlockIdxCont(ByRef hwpCtrl As LEHwpEdit, Optional ByVal bSymbol As Boolean = False, _
        Optional ByVal bOneHang As Boolean = False, Optional ByVal bLastParaLineDel As Boolean = False) As HwpLawIdx
        ' Selects the unit that contains the caret and returns its index. FindHwpIdx supplies the
        ' start and findIdxEnd the end; without an end, the selection runs to the end of the
        ' document. bSymbol skips the index symbol at the start. bOneHang retypes a JO-with-hang-1
        ' index to its first hang when that paragraph holds the hang symbol.
        Dim nStartList, nStartPara, nStartPos, nEndList, nEndPara, nEndPos As Integer
        Dim iType As LawPartType
        Dim revHwpLawIdx As HwpLawIdx
        Dim nStartOffest As Integer

        Dim sFont As String = hwpCtrl.UtilHwp.getFont()
        nStartOffest = 0
        revHwpLawIdx = FindHwpIdx(hwpCtrl)
        iType = revHwpLawIdx.HwpIdxType
        Dim tRevHwpLawIdx As HwpLawIdx
        hwpCtrl.UtilHwp.GetPos(nStartList, nStartPara, nStartPos)

        ' This case applies when FindHwpIdx reports type JO with HwpHangNo 1.
        If revHwpLawIdx.HwpIdxType = LawPartType.JO And revHwpLawIdx.HwpHangNo = 1 Then
            If bOneHang Then
                hwpCtrl.UtilHwp.SetPos(revHwpLawIdx.nHwpList, revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos)

                ' When the first hang symbol is found in the JO paragraph, the start moves to that
                ' symbol. The index is retyped to HA 1 before its end is looked up.
                Dim bFound = FindHangIdxStart(hwpCtrl, revHwpLawIdx)
                If bFound Then
                    iType = LawPartType.HA
                    revHwpLawIdx.SetHwpLawIdx(CStr(LawPartType.HA), 1, 0)

                    revHwpLawIdx.HwpIdxType = LawPartType.HA
                    revHwpLawIdx.m_indx_symb = PatternDefined.INDEX_GIHO_LIST_HANG(0)
                    revHwpLawIdx.m_item_mno = 1
                    revHwpLawIdx.m_item_sno = 0
                End If

                tRevHwpLawIdx = findIdxEnd(hwpCtrl, revHwpLawIdx, nEndList, nEndPara, nEndPos)

                ' When no end is found, the selection runs from the start to the end of the
                ' document.
                If tRevHwpLawIdx Is Nothing Then
                    hwpCtrl.UtilHwp.SetPos(revHwpLawIdx.nHwpList, revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos)
                    hwpCtrl.UtilHwp.MoveToEnd()
                    hwpCtrl.UtilHwp.GetPos(nEndList, nEndPara, nEndPos)
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos, nEndPara, nEndPos)
                Else
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos, tRevHwpLawIdx.nHwpPara, tRevHwpLawIdx.nHwpPos)
                End If
            Else
                tRevHwpLawIdx = findIdxEnd(hwpCtrl, revHwpLawIdx, nEndList, nEndPara, nEndPos)
                ' bSymbol moves the start forward by the length of m_indx_symb, for example 4
                ' characters for 제12조.
                If bSymbol AndAlso revHwpLawIdx.m_indx_symb IsNot Nothing Then
                    nStartOffest = revHwpLawIdx.m_indx_symb.Length
                Else
                    nStartOffest = 0
                End If
                If tRevHwpLawIdx Is Nothing Then
                    hwpCtrl.UtilHwp.SetPos(revHwpLawIdx.nHwpList, revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos)
                    hwpCtrl.UtilHwp.MoveToEnd()
                    hwpCtrl.UtilHwp.GetPos(nEndList, nEndPara, nEndPos)
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos + nStartOffest, nEndPara, nEndPos)
                Else
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos + nStartOffest, tRevHwpLawIdx.nHwpPara, tRevHwpLawIdx.nHwpPos)
                End If
            End If
        Else
            hwpCtrl.UtilHwp.SetPos(revHwpLawIdx.nHwpList, revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos)

            Dim nHangTextPos As Integer
            Dim sBlank As String
            Dim sHangTxt As String = ""


            hwpCtrl.UtilHwp.GetTextPara(sHangTxt)
            ' A blank start paragraph returns the index retyped as NO_ITEM, with nothing selected.
            If sHangTxt.Trim = "" Then
                revHwpLawIdx.HwpIdxType = LawPartType.NO_ITEM
                Return revHwpLawIdx
            End If

            ' The length of the blank text that UtilString.getBlank returns for the start
            ' paragraph is added to the start offset.
            sBlank = UtilString.getBlank(sHangTxt, True)

            nHangTextPos = sBlank.Length
            tRevHwpLawIdx = findIdxEnd(hwpCtrl, revHwpLawIdx, nEndList, nEndPara, nEndPos)

            If bSymbol AndAlso revHwpLawIdx.m_indx_symb IsNot Nothing Then
                nStartOffest = revHwpLawIdx.m_indx_symb.Length
            Else
                nStartOffest = 0
            End If
            If tRevHwpLawIdx Is Nothing Then
                hwpCtrl.UtilHwp.SetPos(revHwpLawIdx.nHwpList, revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos)
                Dim bDel As Boolean = False
                If CInt(IndexParser.getIndexFirstType(revHwpLawIdx.m_indx_symb)) > LawPartType.JO Then
                    bDel = True
                End If

                ' Without an end, the caret is moved to the last contents. The selection is made
                ' only when that position is in the same list as the start.
                HwpPositionController.moveLastContents(hwpCtrl, LawPartType.NO_ITEM)
                hwpCtrl.UtilHwp.GetPos(nStartList, nStartPara, nStartPos)
                If revHwpLawIdx.nHwpList = nStartList Then
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos + nHangTextPos + nStartOffest, nStartPara, nStartPos)
                End If
            Else
                ' When the end found lies before the start paragraph, the selection is limited to
                ' the start paragraph, up to its text length.
                If (revHwpLawIdx.nHwpPara > tRevHwpLawIdx.nHwpPara) Then
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos + nHangTextPos + nStartOffest, revHwpLawIdx.nHwpPara, sHangTxt.Length)
                Else
                    hwpCtrl.UtilHwp.SelectText(revHwpLawIdx.nHwpPara, revHwpLawIdx.nHwpPos + nHangTextPos + nStartOffest, tRevHwpLawIdx.nHwpPara, tRevHwpLawIdx.nHwpPos)

                End If
            End If
        End If
        Return revHwpLawIdx
    End Function

#Region "index 전문찾기 "

    ''' <summary>
    ''' Joins the index text of lawPart and all its m_pppp_lawi ancestors, root first. A 제2항 part
    ''' under a 제3조 part gives 제3조제2항. Parts without m_is_indx_symb_prn add nothing.
    ''' </summary>
    Public Shared Function GetFullLawPartIdx(ByVal lawPart As LawPart) As String

        Dim resLawIdx As String = ""
        Dim tmpLawPart As LawPart

        resLawIdx = GetLawPartIdx(lawPart)
        tmpLawPart = lawPart.m_pppp_lawi
        While tmpLawPart IsNot Nothing
            resLawIdx = GetLawPartIdx(tmpLawPart) & resLawIdx
            tmpLawPart = tmpLawPart.m_pppp_lawi
        End While

        Return resLawIdx
    End Function

    ''' <summary>
    ''' Only parts with m_is_indx_symb_prn produce text. MO uses its symbol plus 목. Other levels use
    ''' 제, the number and the unit word, followed by 의 and the sub-number when it is above 0.
    ''' </summary>
    Public Shared Function GetLawPartIdx(ByVal lawPart As LawPart) As String
        Dim sHangNm As String = ""
        If lawPart.m_is_indx_symb_prn Then
            If lawPart.m_indx_type = LawPartType.MO Then
                sHangNm = convertNoMock(lawPart.m_item_mno) & ConvertLawPartTypeToStr(lawPart.m_indx_type)
            Else
                If lawPart.m_item_sno > 0 Then
                    sHangNm = "제" & lawPart.m_item_mno & ConvertLawPartTypeToStr(lawPart.m_indx_type) & "의" & lawPart.m_item_sno
                Else
                    sHangNm = "제" & lawPart.m_item_mno & ConvertLawPartTypeToStr(lawPart.m_indx_type)
                End If
            End If
        End If

        Return sHangNm
    End Function
#End Region
    ''' <summary>
    ''' Loads the shared unformal index list from its XML file, or sets a new empty LawUnFormalIndex
    ''' when the file does not exist.
    ''' </summary>
    Public Shared Sub GetUnFormalIndexList()
        Dim pathUnFormalIndexList = LawCommonShared.LawFilePathUnFormalIndexList

        If File.Exists(pathUnFormalIndexList) Then
            LawCommonShared.LawUnFormalIndexList = XmlSerializeHelper.Deserialize(Of LawUnFormalIndex)(pathUnFormalIndexList)
        Else
            LawCommonShared.LawUnFormalIndexList = New LawUnFormalIndex
        End If

    End Sub

    ''' <summary>
    ''' Colors the text of inLawPart and, recursively, of all its children. A part is found by plain
    ''' search, then through its connected part, then in the current paragraph text with and without
    ''' normalisation, and finally through HwpPositionController.findIndexPosition. A found part is
    ''' colored, and in the original view it is also styled and aligned.
    ''' </summary>
    Public Shared Sub SetLawContCont(ByVal inLawPart As LawPart, ByVal color As ConsoleColor, ByRef inHwpCtrl As LEHwpEdit, Optional ByVal viewType As LawViewType = LawViewType.ORIGINAL)
        If inLawPart IsNot Nothing Then
            ' A part with no content is skipped together with its whole subtree.
            If String.IsNullOrEmpty(inLawPart.m_ctxt_cont) Then
                Exit Sub
            End If
            Dim result As Boolean = inHwpCtrl.UtilHwp.findText(inLawPart.m_ctxt_cont.Trim())
            Dim contText As String
            Dim findCont As String
            Dim nIndex As Integer
            Dim nPara As Integer
            If Not result Then
                ' The second search, from the paragraph start, for the connected part's text is
                ' made only for a part that is not current and has a connected part with content.
                If Not inLawPart.m_is_curr Then
                    If inLawPart.m_conn_lawi IsNot Nothing Then
                        If Not inLawPart.m_conn_lawi.m_ctxt_cont Is Nothing Then
                            inHwpCtrl.UtilHwp.MoveParaBegin()
                            result = inHwpCtrl.UtilHwp.findText(inLawPart.m_conn_lawi.m_ctxt_cont.Trim())
                        End If
                    End If
                End If
                If Not result Then
                    contText = inHwpCtrl.UtilHwp.GetParaText()
                    findCont = inLawPart.m_ctxt_cont.Trim()
                    nIndex = contText.IndexOf(findCont)
                    nPara = inHwpCtrl.UtilHwp.GetPara()
                    If nIndex < 0 Then
                        ' Both sides are normalised the same way, with CheckQMark.updatePlain and
                        ' UtilString.updateSpecCharsText, before the second comparison.
                        contText = UtilString.updateSpecCharsText(CheckQMark.updatePlain(contText))
                        findCont = UtilString.updateSpecCharsText(CheckQMark.updatePlain(findCont))
                        nIndex = contText.IndexOf(findCont)
                        If nIndex < 0 Then
                            '신구대비표 셀 내용 부분 변경 사항 찾을 때 문제가 생길수 있다. 
                            Dim HLP_pos_list As Integer = 0
                            Dim HLP_pos_para As Integer = 0
                            HwpPositionController.findIndexPosition(inHwpCtrl, inLawPart, HLP_pos_list, nPara, nIndex, HLP_pos_para, True)

                            If nIndex >= 0 Then
                                inHwpCtrl.UtilHwp.SetPos(0, nPara, 0)
                                contText = UtilString.updateSpecCharsText(CheckQMark.updatePlain(inHwpCtrl.UtilHwp.GetParaText()))

                                nIndex = contText.IndexOf(findCont)
                            End If
                        End If

                    End If

                    ' Only a positive offset leads to a selection, which spans the length of the
                    ' normalised search text.
                    If nIndex > 0 Then
                        If nPara = 0 Then
                            nIndex = nIndex + 16
                        End If
                        inHwpCtrl.UtilHwp.SelectBlock(nPara, nIndex, nPara, nIndex + findCont.Length)
                        result = True
                    End If
                End If


            End If

            ' The block is colored and released before the style and alignment are applied.
            If result Then
                inHwpCtrl.UtilHwp.setFontColor(color)
                inHwpCtrl.UtilHwp.Cancel()

                If viewType = LawViewType.ORIGINAL Then
                    If inLawPart.m_pppp_lawi IsNot Nothing Then
                        ' In the original view, a NoSymbolCode part takes its parent's index type
                        ' before its style is chosen; this changes the part object itself.
                        If inLawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                            inLawPart.m_indx_type = inLawPart.m_pppp_lawi.m_indx_type
                        End If
                    End If
                    inHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(inLawPart))
                    ' Title parts are centred and parts whose type value is below JO are
                    ' left-aligned; all others keep the style's alignment.
                    If inLawPart.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
                        inHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center)
                    ElseIf inLawPart.m_indx_type < LawPartType.JO Then
                        inHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left)
                    End If
                End If

            End If

            ' A part whose spaceless text is exactly its symbol followed by 삭제 is treated as
            ' deleted, and its children are not visited. For example, 제3조 삭제 with the symbol 제3조
            ' matches.
            Dim delSign As String = inLawPart.m_indx_symb & "삭제"
            Dim contCont As String = inLawPart.m_ctxt_cont.Replace(" ", "")
            If delSign = contCont Then
                Exit Sub
            End If
            If Not inLawPart.m_child_list Is Nothing Then
                If inLawPart.m_child_list.Count > 0 Then
                    For Each lawPartT As LawPart In inLawPart.m_child_list
                        SetLawContCont(lawPartT, color, inHwpCtrl, viewType)
                    Next
                End If

            End If


        End If


    End Sub

    ''' <summary>
    ''' Returns the words between sOpen and sClose, each with its offset in the text after all tags
    ''' are removed. For ab&lt;&lt;cd&gt;&gt;ef with &lt;&lt; and &gt;&gt;, the pieces are ab and
    ''' cd&gt;&gt;ef. ab moves the offset to 2; cd&gt;&gt;ef yields cd at offset 2 and moves it to 2
    ''' + 6 - 2 = 6. So cd sits at index 2 of abcdef.
    ''' </summary>
    Public Shared Function getRevContWordList(ByVal sTxt As String, ByVal sOpen As String, ByVal sClose As String) As List(Of LawWord)
        Dim aRet As New List(Of LawWord)
        Dim cnt_null As Integer
        Dim sTmpWordList() As String
        Dim sTmp As String
        Dim nTmp As Integer

        Dim sFindClose As String
        Dim aWord As LawWord
        Dim sDelim() As String
        Dim nOpen As Integer
        Dim nClose As Integer
        Dim nFrom As Integer
        Dim nPostion As Integer
        Dim sWord As String
        Dim i As Integer

        sDelim = New String() {sOpen}

        nOpen = sOpen.Length()
        nClose = sClose.Length()
        nFrom = 0
        nPostion = 0
        cnt_null = 0

        sFindClose = sClose

        '텍스트 구하기
        sTmpWordList = sTxt.Split(sDelim, StringSplitOptions.RemoveEmptyEntries)

        For i = 0 To sTmpWordList.Length() - 1
            '문단단위 문자열
            sTmp = sTmpWordList(i)

            '위치 찾기
            sWord = sTmp
            ' A close tag at index 0 (an empty word) yields no entry; that piece is counted as
            ' plain text with its full length.
            nTmp = sWord.IndexOf(sFindClose)

            '찾는 문자열이 있으면,
            If nTmp > 0 Then
                aWord = New LawWord
                aWord.m_posi = nFrom
                ' Every close tag in the piece is subtracted from the running offset, so the
                ' positions stay relative to the tag-free text.
                cnt_null = getWordCnt(sWord, sClose)
                nPostion = nPostion + sTmp.Length() - (cnt_null * nClose)
                nFrom = nPostion
                sWord = sWord.Substring(0, nTmp)
                aWord.m_word = sWord
                aRet.Add(aWord)
            ElseIf sWord.Length() > 0 Then
                nPostion = nPostion + sTmp.Length()
                nFrom = nPostion
            End If
        Next
        Return aRet
    End Function


    ''' <summary>
    ''' Writes sData as revJo.hwp in the tmp folder under the application's startup path.
    ''' </summary>
    Public Shared Sub SaveTmpHwp(ByVal type As LawEditor.FrameWork.Com.LawWorkDetType, ByVal sData As String)
        Dim tmpHwpCtrl As New LEHwpEdit
        Try
            tmpHwpCtrl.UtilHwp.SetData(sData)
            tmpHwpCtrl.UtilHwp.SaveAs(Application.StartupPath & "\tmp\revJo.hwp")

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            tmpHwpCtrl.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Counts non-overlapping occurrences of sFindTxt as the number of pieces minus one.
    ''' a&gt;&gt;b&gt;&gt; with &gt;&gt; splits into a, b and an empty piece, giving 2.
    ''' </summary>
    Public Shared Function getWordCnt(ByVal sTxt As String, ByVal sFindTxt As String) As Integer
        Dim sDelim() As String
        Dim sTmpWordList() As String
        sDelim = New String() {sFindTxt}
        sTmpWordList = sTxt.Split(sDelim, StringSplitOptions.None)
        Return sTmpWordList.Length() - 1
    End Function


    ''' <summary>
    ''' for AD
    ''' </summary>
    ''' <param name="AdList"></param>
    ''' <param name="lawSubType"></param>
    ''' <param name="sPubNo"></param>
    ''' <param name="sPubDt"></param>
    ''' <remarks></remarks>
    Public Shared Sub setAdList(ByRef AdList As List(Of LawAD), ByVal lawSubType As String, ByVal revTypeDesc As String, _
                                ByVal sPubNo As String, ByVal sPubDt As String, Optional ByVal NewYN As Boolean = False)
        ' Adds an AD entry for sPubNo and sPubDt unless one with the same number and date already
        ' exists, so repeated calls create no duplicates.
        Dim newflag As Boolean = True
        If AdList.Count = 0 Then
            newflag = True
        Else
            For Each lawAds As LawAD In AdList
                If lawAds.m_pub_no = sPubNo And lawAds.m_pub_date = sPubDt Then
                    newflag = False
                    Exit For
                End If
            Next
        End If
        If newflag Then
            Dim lawAd As LawAD = New LawAD()

            lawAd.m_pub_no = sPubNo
            lawAd.m_pub_date = sPubDt
            ' m_sort_indx records the order of addition, starting at 1 for the first entry.
            lawAd.m_sort_indx = AdList.Count + 1
            lawAd.m_law_type_name = lawSubType
            lawAd.RevTypeDesc = revTypeDesc
            ' NewYN marks the new entry as NEW_REVT. An existing entry is left unchanged even when
            ' NewYN is set.
            If NewYN Then
                lawAd.LawRevPartType = LawRevPartType.NEW_REVT
            End If
            AdList.Add(lawAd)

        End If

    End Sub


    ''' <summary>
    ''' for AD
    ''' </summary>
    ''' <param name="AdList"></param>
    ''' <param name="inLawPart"></param>
    ''' <param name="sPubNo"></param>
    ''' <param name="sPubDt"></param>
    ''' <param name="WorkType"></param>
    ''' <remarks></remarks>
    Public Shared Sub setAdLawPart(ByRef AdList As List(Of LawAD), ByVal inLawPart As LawPart, _
                                   ByVal sPubNo As String, ByVal sPubDt As String, ByVal WorkType As LawEditor.FrameWork.Com.LawWorkDetType)

        ' Adds inLawPart to the first AD entry with matching number and date: to the current parts
        ' for OriginalJoMun, to the revised parts for ModifiedJoMun, and to neither for any other
        ' work type. Without a matching entry the part is not stored.
        For Each lawAd As LawAD In AdList
            If lawAd.m_pub_no = sPubNo And lawAd.m_pub_date = sPubDt Then
                If WorkType = LawWorkDetType.OriginalJoMun Then
                    lawAd.NowLawPartList.Add(inLawPart)
                ElseIf WorkType = LawWorkDetType.ModifiedJoMun Then
                    lawAd.RevLawPartList.Add(inLawPart)
                End If
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' 입력텍스트를 조문색인으로 변환
    ''' </summary>
    ''' <param name="sIdxTxt">입력텍스트</param>
    ''' <returns>입력텍스트를 변환한 조문색인</returns>
    ''' <remarks></remarks>
    Public Shared Function GetIdxTxtHwpLawIdx(ByVal sIdxTxt As String) As HwpLawIdx
        ' Parses sIdxTxt with setTxtToIdx and builds a new HwpLawIdx from the result. IdxType
        ' starts at the enum's zero value and keeps it when no pattern matches.
        Dim IdxType As LawPartType = Nothing
        Dim nJoNo As Integer = 0
        Dim nJoSubNo As Integer = 0
        Dim nHangNo As Integer = 0
        Dim nHoNo As Integer = 0
        Dim nHoSubNo As Integer = 0
        Dim nMokNo As Integer = 0
        Dim nSeHoNo As Integer = 0
        Dim nSeHoSubNo As Integer = 0
        Dim nSeMokNo As Integer = 0
        Dim nSeSeHoNo As Integer = 0
        Dim nSeSeHoSubNo As Integer = 0
        Dim nSeSeMokNo As Integer = 0


        setTxtToIdx(sIdxTxt, IdxType _
        , nJoNo, nJoSubNo, nHangNo, nHoNo, nHoSubNo, nMokNo, nSeHoNo, nSeHoSubNo, nSeMokNo _
        , nSeSeHoNo, nSeSeHoSubNo, nSeSeMokNo)

        GetIdxTxtHwpLawIdx = New HwpLawIdx()

        ' For types whose value is below JO, IndexParser first parses the text with a trailing
        ' space added, and that LawPart's data is set before the numbers.
        If IdxType < LawPartType.JO Then
            Dim idxLawPart As LawPart = IndexParser.PARSE_ITEM_CONT(sIdxTxt & " ")
            GetIdxTxtHwpLawIdx.SetHwpLawIdx(idxLawPart)
        End If

        ' The function name serves as the result variable. This final call sets the type and every
        ' number setTxtToIdx produced, zeros included.
        GetIdxTxtHwpLawIdx.SetHwpLawIdx(IdxType, nJoNo, nJoSubNo, nHangNo _
            , nHoNo, nHoSubNo, nMokNo, nSeHoNo, nSeHoSubNo, nSeMokNo _
            , nSeSeHoNo, nSeSeHoSubNo, nSeSeMokNo)

    End Function


    ''' <summary>
    ''' 기준항목 뒤에 새로운 항목의 색인번호를 추가함 
    ''' </summary>
    ''' <param name="sCont">대상문자열</param>
    ''' <param name="sField">기준색인위치</param>
    ''' <param name="sIdxFindTxt">기준문자열</param>
    ''' <param name="nCnt">문자열 색인 index </param>
    ''' <returns>결과문자열</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNewRevCont(ByVal sCont As String, ByVal sField As LawPartType, ByVal sIdxFindTxt As String, ByVal nCnt As Integer) As String
        ' Builds the reference from hang down to sIdxFindTxt, using the text that precedes it in
        ' segment nCnt of sCont, where segments are split at 다음과 같이. For 제3조제2항제1호를 다음과 같이 한다 with
        ' HO and 제1호, that text is 제3조제2항. If patternRevHang picks out 제2항 there, the result is
        ' 제2항제1호.
        Dim sHangNm As String = ""

        Dim arr_sTmp01() As String
        Dim arr_sTmp02() As String
        Dim sRicontent As String
        Dim srhcontent As String
        Dim smocontent As String

        Dim sCont_tmp01 As String()

        sCont_tmp01 = New String() {"다음과 같이"}


        ' A Nothing sCont returns an empty string; nCnt must name an existing segment.
        If sCont Is Nothing Then
            Return ""

        End If
        arr_sTmp01 = sCont.Split(sCont_tmp01, StringSplitOptions.RemoveEmptyEntries)
        sCont_tmp01 = New String() {sIdxFindTxt}
        ' Empty pieces are dropped, so when sIdxFindTxt starts the segment, the text after it is
        ' searched instead.
        arr_sTmp02 = arr_sTmp01(nCnt).Split(sCont_tmp01, StringSplitOptions.RemoveEmptyEntries)

        sRicontent = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevHang, arr_sTmp02(0), 0, True)
        srhcontent = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevHo, arr_sTmp02(0), 0, True)
        smocontent = UtilString.RegExpReturnSubMatch(PatternDefined.INDEX_PATTERN.patternRevMok, arr_sTmp02(0), 0, True)


        ' HA returns sIdxFindTxt alone, and each lower level prepends the hang, ho and mok texts
        ' found before it. SMO, SSHO and SSMO return an empty string.
        Select Case sField
            Case LawPartType.HA
                sHangNm = sIdxFindTxt
            Case LawPartType.HO
                sHangNm = sRicontent + sIdxFindTxt

            Case LawPartType.MO
                sHangNm = sRicontent + srhcontent + sIdxFindTxt
            Case LawPartType.SHO
                sHangNm = sRicontent + srhcontent + smocontent + sIdxFindTxt

            Case LawPartType.SMO

            Case LawPartType.SSHO

            Case LawPartType.SSMO

        End Select

        Return sHangNm
    End Function
    ''' <summary>
    ''' 조문에서 색인의 str문자열 얻기
    ''' </summary>
    ''' <param name="sField"></param>
    ''' <param name="nNo"></param>
    ''' <param name="nSubNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTextIdx(ByVal sField As LawPartType, ByVal nNo As Integer, ByVal nSubNo As Integer) As String
        ' Builds the reference text for one level: MO 1 gives its symbol plus 목, HA 2 gives 제2항,
        ' and HO 1 with sub 2 gives 제1호의2.
        Dim strRet As String = ""

        Select Case sField
            Case LawPartType.MO
                strRet = convertNoMock(nNo) & ConvertLawPartTypeToStr(sField)
            Case Else
                If nSubNo > 0 Then
                    strRet = "제" & nNo & ConvertLawPartTypeToStr(sField) & "의" & nSubNo
                Else
                    strRet = "제" & nNo & ConvertLawPartTypeToStr(sField)
                End If

        End Select
        Return strRet
    End Function


#Region "ad 편단위 부터 하부 문단 까지 리스트 추가"

    ''' <summary>
    ''' 부칙 개정문 전문개정 형식 추가
    ''' </summary>
    ''' <param name="LawADList"></param>
    ''' <param name="cmdHwpCtrl"></param>
    ''' <param name="revHwpCtrl"></param>
    ''' <remarks></remarks>
    Public Shared Sub getAdContHwp(ByVal LawADList As List(Of LawAD), ByRef cmdHwpCtrl As LEHwpEdit, _
                                Optional ByRef revHwpCtrl As LEHwpEdit = Nothing)
        ' Writes the revision commands of every AD in LawADList into cmdHwpCtrl, one styled
        ' paragraph per command group, with command words in red and reason words in blue. It then
        ' inserts the content of new or wholly revised law parts in blue, followed by any group
        ' contents.
        Dim axisList As Integer
        Dim axisPara As Integer
        Dim axisPosi As Integer
        Dim strData As String = ""

        Dim sRevCommand As String
        Dim strList As List(Of LawWord)
        Dim templaw_word As LawWord
        Dim currlaw_word As LawWord
        Dim j As Integer

        cmdHwpCtrl.UtilHwp.GetPos(axisList, axisPara, axisPosi)

        cmdHwpCtrl.UtilHwp.MoveParaBegin()
        cmdHwpCtrl.UtilHwp.DeleteCrLf(0)

        Try

            If Not LawADList Is Nothing Then


                Dim ad As LawAD
                For Each ad In LawADList

                    ' ADs without a group list are skipped, and so are groups of type HWP or
                    ' ONLY_DESC below.
                    If ad.m_rev_grp_list Is Nothing Then
                        Continue For
                    End If
                    For j = 0 To ad.m_rev_grp_list.Count - 1
                        Dim revGrp As RevCommandGroup = Nothing
                        Dim law_wordList As List(Of LawWord)
                        strList = Nothing
                        law_wordList = Nothing
                        sRevCommand = ""

                        revGrp = ad.m_rev_grp_list(j)
                        If revGrp.m_revl_indi_type = RevCommandDescType.HWP Or revGrp.m_revl_indi_type = RevCommandDescType.ONLY_DESC Then
                            Continue For
                        End If

                        cmdHwpCtrl.UtilHwp.GetPos(axisList, axisPara, axisPosi)

                        ' The red word offsets are computed on the text with only the row 4 tags
                        ' removed. That text is exactly the sRevCommand inserted below, so m_posi
                        ' can be added to the paragraph start directly.
                        strList = LawUtil.getRevContWordList(revGrp.m_rev_indi_sbr.ToString(), RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))
                        sRevCommand = revGrp.m_rev_indi_sbr.ToString().Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 1), "")
                        cmdHwpCtrl.UtilHwp.MoveParaBegin()
                        cmdHwpCtrl.UtilHwp.GetTextPara(strData)
                        ' A new paragraph is opened only when the current one already holds text;
                        ' the first group and later groups are handled the same way.
                        If j = 0 Then
                            If strData.Trim.Length > 0 Then
                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                cmdHwpCtrl.UtilHwp.InsertEnter(True)

                            End If
                        Else
                            If strData.Trim.Length > 0 Then
                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                cmdHwpCtrl.UtilHwp.InsertEnter(True)

                            End If
                        End If
                        '전문개정 스타일 셋팅
                        cmdHwpCtrl.UtilHwp.ApplyStyle(9)
                        ' Style 9, left alignment, black and the font are all set before the
                        ' command text is inserted, so the text takes them.
                        cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left)
                        cmdHwpCtrl.UtilHwp.setFontColor(ConsoleColor.Black)
                        cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
                        cmdHwpCtrl.UtilHwp.InsertText(sRevCommand.Replace(vbCrLf, ""))

                        cmdHwpCtrl.UtilHwp.MoveParaBegin()
                        cmdHwpCtrl.UtilHwp.GetPos(axisList, axisPara, axisPosi)

                        ' For each red word, the block starting at paragraph start + m_posi and
                        ' spanning the word's length is colored.
                        For Each templaw_word In strList
                            'command 글자 빨간색 변환 
                            cmdHwpCtrl.UtilHwp.SelectText(axisPara, axisPosi + templaw_word.m_posi, axisPara, axisPosi + templaw_word.m_posi + templaw_word.m_word.Length)
                            cmdHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                        Next


                        cmdHwpCtrl.UtilHwp.MoveParaBegin()
                        '사유 부분 처리 
                        law_wordList = LawUtil.getRevContWordList(revGrp.m_rev_indi_sbr.ToString(), RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                        ' Row 5 words are still tagged in the inserted text, so they are colored
                        ' by searching for the tagged word rather than by offset.
                        For Each currlaw_word In law_wordList
                            'command 글자 파란색 변환 
                            cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), RevisionResouce.REV_MARKTAG_PAIR(5, 0) & currlaw_word.m_word & RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                        Next

                        If revGrp.m_revl_indi_list IsNot Nothing Then
                            For Each revCmd As RevCommandPart In revGrp.m_revl_indi_list
                                For Each revLawPart As LawPart In revCmd.m_revv_law_list
                                    '법령내용을 추가해준다.
                                    If revCmd.m_rev_type = LawRevPartType.NEW_REVT OrElse revCmd.m_rev_type = LawRevPartType.FULL_REVT Then
                                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                        ' The inserted text depends on the area. REVISED_AFTER and
                                        ' REVISED take the text after the index in m_indx_else;
                                        ' REVISED_BEFORE and MOVE take the index part. Each
                                        ' follows ITEM_TYPE_INDT_TEXT and two spaces. MOONJANG_REV
                                        ' writes the part's content and then each child.
                                        If revCmd.m_rev_area = LawRevPartArea.REVISED_AFTER OrElse revCmd.m_rev_area = LawRevPartArea.REVISED Then
                                            cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.RevisionCommand)
                                            Dim t_CtxtCont As String = UtilString.splitForeTailText(revLawPart.m_indx_else, False)
                                            t_CtxtCont = IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type, revLawPart.m_item_mno) & "  " & t_CtxtCont.Trim
                                            cmdHwpCtrl.UtilHwp.InsertColorText(t_CtxtCont, RGB(0, 0, 255))
                                        ElseIf revCmd.m_rev_area = LawRevPartArea.REVISED_BEFORE OrElse revCmd.m_rev_area = LawRevPartArea.MOVE Then
                                            cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.RevisionCommand)
                                            Dim t_CtxtCont As String = UtilString.splitForeTailText(revLawPart.m_indx_else, True)
                                            t_CtxtCont = IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type, revLawPart.m_item_mno) & "  " & t_CtxtCont.Trim
                                            cmdHwpCtrl.UtilHwp.InsertColorText(t_CtxtCont, RGB(0, 0, 255))
                                        ElseIf revCmd.m_rev_area = LawRevPartArea.MOONJANG_REV Then
                                            '전문개정문
                                            cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.RevisionCommand)
                                            Dim strBufCx As String = revLawPart.m_ctxt_cont.Trim
                                            strBufCx = IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type, revLawPart.m_item_mno) & strBufCx.Trim
                                            cmdHwpCtrl.UtilHwp.InsertColorText(strBufCx, RGB(0, 0, 255))
                                            For Each curJoHang As LawPart In revLawPart.m_child_list
                                                Dim strAddIdx As String = ""
                                                Dim strHangCx As String
                                                ' The HA 1 child continues on the parent's line
                                                ' after a space; every other child opens a new
                                                ' paragraph.
                                                If curJoHang.m_indx_type = LawPartType.HA And curJoHang.m_item_mno = 1 Then
                                                    strAddIdx = " "
                                                Else
                                                    cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                                    strAddIdx = IndexParser.ITEM_TYPE_INDT_TEXT(curJoHang.m_indx_type, 0)
                                                End If

                                                cmdHwpCtrl.UtilHwp.setHwpStyle(curJoHang.m_indx_type, LawWorkDetType.RevisionCommand)
                                                strHangCx = curJoHang.m_ctxt_cont.Trim()
                                                strHangCx = strAddIdx & IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type, revLawPart.m_item_mno) & strHangCx.Trim
                                                cmdHwpCtrl.UtilHwp.InsertColorText(strHangCx, RGB(0, 0, 255))

                                            Next


                                        End If

                                    End If

                                Next

                            Next
                        End If


                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                        '사유내용이 있을 경우에만 입력 해준다. 
                        If revGrp.Contents IsNot Nothing AndAlso revGrp.Contents.ToString <> "" Then
                            ' Group contents are appended in blue only when present, and the font
                            ' color is then reset to black.
                            cmdHwpCtrl.UtilHwp.InsertColorText(revGrp.Contents.ToString, RGB(0, 0, 255))
                        End If
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))

                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                    Next
                Next

            End If

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' 현재 부칙 내용을 개정문 뒤에 붙여 넣는다.
    ''' </summary>
    ''' <param name="cmdHwpCtrl"></param>
    ''' <param name="adHwpCtrl"></param>
    ''' <remarks></remarks>
    Public Shared Sub getCurAdContHwp(ByRef cmdHwpCtrl As LEHwpEdit, Optional ByRef adHwpCtrl As LEHwpEdit = Nothing)
        ' Appends the AD part of adHwpCtrl, from its DOCUMENT_COMMAND_AD_TITLE paragraph to the
        ' end, into cmdHwpCtrl with styles removed. It then formats the title paragraph with size
        ' 14, bold and centred. adHwpCtrl must be supplied.
        Dim sAdCont As String = ""
        Dim eleList, eleRow, elePosi, eleajql, elepjpi, elepjml, sellist, selpara, selposi As Integer
        Dim selectHwp As LEHwpEdit
        Dim row_text As String

        cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList)

        ' The position is read through KeyIndicator. When its first two values are equal, the
        ' caret goes to the bottom of the list. Otherwise it steps forward while KeyIndicator
        ' keeps reporting the same value and backs up one paragraph at the first difference.
        cmdHwpCtrl.UtilHwp.KeyIndicator(sellist, selpara, selposi, eleList, eleRow, elePosi, eleajql, sAdCont)
        eleList = selpara

        If sellist = selpara Then

            cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfList)
        Else
            Dim nLastPara As Integer = -1
            While selpara = eleList
                row_text = ""
                cmdHwpCtrl.UtilHwp.GetTextPara(row_text)
                cmdHwpCtrl.UtilHwp.KeyIndicator(sellist, elepjml, selposi, eleList, eleRow, elepjpi, eleajql, sAdCont)
                If selpara <> elepjml Then
                    cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.movePrevPara)
                    Exit While

                End If
                nLastPara = eleRow
                cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
            End While
        End If

        selectHwp = New LEHwpEdit
        Try
            ' selectHwp receives cmdHwpCtrl's data and is then emptied, giving a blank scratch
            ' document to assemble the AD part in.
            selectHwp.UtilHwp.SetData(cmdHwpCtrl.UtilHwp.GetData(False))

            selectHwp.UtilHwp.SelectAll()
            selectHwp.UtilHwp.Delete()

            ' The clipboard is cleared because the AD text is moved with Copy and Paste; its
            ' previous contents are lost.
            Call UtilContents.ClipboardClearData()

            If (adHwpCtrl.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE)) Then

                adHwpCtrl.UtilHwp.MoveParaBegin()
                adHwpCtrl.UtilHwp.GetPos(eleList, eleRow, elePosi)
                adHwpCtrl.UtilHwp.MoveToEnd()
                adHwpCtrl.UtilHwp.GetPos(sellist, selpara, selposi)
                adHwpCtrl.UtilHwp.SelectText(eleRow, elePosi, selpara, selposi)
                adHwpCtrl.UtilHwp.Copy()


                selectHwp.UtilHwp.Paste()

                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                ' Styles are stripped in the scratch document before the second copy, so the text
                ' pasted into cmdHwpCtrl arrives without them.
                selectHwp.UtilHwp.removeStyle()
                selectHwp.UtilHwp.SelectAll()
                selectHwp.UtilHwp.Copy()

                cmdHwpCtrl.UtilHwp.Paste()

                ' After pasting, the title paragraph is found again and formatted, and DeleteCrLf
                ' is applied to the paragraphs before and after it.
                If (cmdHwpCtrl.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE)) Then
                    cmdHwpCtrl.UtilHwp.SelectPara()
                    cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True)
                    cmdHwpCtrl.UtilHwp.setFontSize(14)
                    cmdHwpCtrl.UtilHwp.setFontBold(True)
                    cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center)

                    cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.movePrevPara)
                    cmdHwpCtrl.UtilHwp.DeleteCrLf(0, True)
                    cmdHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
                    cmdHwpCtrl.UtilHwp.DeleteCrLf(1, False)
                End If
            End If
        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            selectHwp.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' 부칙 시작 위치를 찾아 커서를 이동한다.
    ''' </summary>
    ''' <param name="hwpCtrl">전체 조문 hwp 컨트롤</param>
    ''' <param name="allPartRevWordList"></param>
    ''' <remarks></remarks>
    Public Shared Sub MoveCurAdCont(ByRef hwpCtrl As LEHwpEdit, ByVal allPartRevWordList As List(Of String))
        ' Moves the caret to the start of the AD area. That is the end of the paragraph before the
        ' first one containing any term of allPartRevWordList, or the first paragraph starting
        ' with DOCUMENT_COMMAND_AD_TITLE, whichever comes first. The walk stops early when
        ' KeyIndicator's second value is 2, and the end of the previous paragraph serves as the
        ' start if none was found by then.
        Dim adFindFlag As Boolean = False
        Dim cntList As Long
        Dim apjv As Integer
        Dim cntIdx As Long
        Dim cntPosi As Long
        Dim preStr As String
        Dim nextList As Long
        Dim nextPara As Long
        Dim nextPosi As Long
        Dim edPosList As Integer
        Dim edPosPara As Integer
        Dim edPosPosi As Integer
        Dim prPosPara As Integer
        Dim ataq As Integer
        Dim asqi As Short
        Dim atp As Integer
        Dim cntIdx2 As Long
        Dim apjml As Integer
        Dim ajqi As Integer
        Dim apjpi As Integer

        Dim endFlag As Boolean = False
        preStr = ""

        Dim startPosList As Integer
        Dim startPosPara As Integer
        Dim startPosPosi As Integer
        Dim sPrevText As String = ""

        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfList)
        hwpCtrl.UtilHwp.GetPos(cntList, prPosPara, cntPosi)


        hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList, 0, 0)

        hwpCtrl.UtilHwp.GetPos(cntList, cntIdx, cntPosi)

        cntIdx2 = -1
        While cntIdx <> cntIdx2

            hwpCtrl.UtilHwp.GetTextPara(sPrevText)

            If UtilString.contains(sPrevText, allPartRevWordList) And Not adFindFlag Then
                adFindFlag = True
                hwpCtrl.UtilHwp.MovePrevPara()
                hwpCtrl.UtilHwp.MoveParaEnd()
                hwpCtrl.UtilHwp.GetPos(startPosList, startPosPara, startPosPosi)


            ElseIf sPrevText.Trim.StartsWith(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) And Not adFindFlag Then
                adFindFlag = True

                hwpCtrl.UtilHwp.GetPos(startPosList, startPosPara, startPosPosi)
            End If

            hwpCtrl.UtilHwp.KeyIndicator(ajqi, apjpi, apjml, apjv, ataq, atp, asqi, preStr)


            If apjpi = 2 Then
                endFlag = True
                hwpCtrl.UtilHwp.MovePrevPara()
                hwpCtrl.UtilHwp.MoveParaEnd()
                If Not adFindFlag Then
                    hwpCtrl.UtilHwp.GetPos(startPosList, startPosPara, startPosPosi)
                End If

                hwpCtrl.UtilHwp.GetPos(edPosList, edPosPara, edPosPosi)
                Exit While
            End If


            hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)

            hwpCtrl.UtilHwp.GetPos(nextList, nextPara, nextPosi)
            cntIdx2 = cntIdx
            hwpCtrl.UtilHwp.GetPos(cntList, cntIdx, cntPosi)


        End While

        ' When the walk reaches the last paragraph without that stop, GetPosSetEndEmpty supplies
        ' the end position, and the start position as well if nothing was found.
        If Not endFlag Then

            If Not adFindFlag Then
                hwpCtrl.UtilHwp.GetPosSetEndEmpty(startPosList, startPosPara, startPosPosi)
            End If
            hwpCtrl.UtilHwp.GetPosSetEndEmpty(edPosList, edPosPara, edPosPosi)

        End If
        ' The caret is left at the start position.
        hwpCtrl.UtilHwp.SetPos(startPosList, startPosPara, startPosPosi)

    End Sub


#End Region
#Region "가상부칙의 개정이유포함 지원"

    ''' <summary>
    ''' 가상부칙의 개정이유포함 지원 
    ''' </summary>
    ''' <param name="CurLawPart"></param>
    ''' <param name="RevLawPart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindCurLawPart(ByVal CurLawPart As LawPart, ByVal RevLawPart As LawPart) As LawPart
        ' Finds the child of CurLawPart that corresponds to RevLawPart. When RevLawPart's content
        ' holds <종전의 … 에서 이동>, the former position in that note gives the numbers, parsed by
        ' IndexParser.ITEM_NO with RevLawPart's type. Otherwise RevLawPart's own main and sub
        ' numbers are used. Returns Nothing when CurLawPart is Nothing or no child matches.
        Dim foundLawPart As LawPart = Nothing
        Dim revCont As String = RevLawPart.m_ctxt_cont
        Dim itemMno As Integer = 0
        Dim itemSno As Integer = 0


        If Not revCont Is Nothing AndAlso revCont.Contains("<종전의") AndAlso revCont.Contains("에서 이동>") Then
            Dim prStart As Integer
            Dim prEnd As Integer

            prStart = revCont.LastIndexOf("<종전의")
            prEnd = revCont.LastIndexOf("에서 이동>")

            ' Skips the 4 characters of <종전의, so <종전의 제5조에서 이동> yields 제5조. The last occurrence of
            ' each marker is used.
            revCont = revCont.Substring(prStart + 4, prEnd - prStart - 4).Trim()
            IndexParser.ITEM_NO(revCont, RevLawPart.m_indx_type, itemMno, itemSno)

        Else
            itemMno = RevLawPart.m_item_mno
            itemSno = RevLawPart.m_item_sno
        End If

        If CurLawPart IsNot Nothing Then
            For Each tmp_child_part As LawPart In CurLawPart.m_child_list
                If tmp_child_part.m_item_mno = itemMno AndAlso tmp_child_part.m_item_sno = itemSno Then
                    foundLawPart = tmp_child_part
                    Exit For
                End If

            Next
        End If

        Return foundLawPart


    End Function

#End Region
#Region "hwp 문서 추가"


    ''' <summary>
    ''' 텍스트를 hwp문서에 추가 하는 범용 함수 
    ''' </summary>
    ''' <param name="hwpCtrl"></param>
    ''' <param name="sData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AddAtRevCont(ByRef hwpCtrl As LEHwpEdit, ByVal sData As String) As String
        ' Appends the HWP data sData at the end of the document and returns the data of the whole
        ' document.
        hwpCtrl.UtilHwp.MoveToEnd()
        '추가부분 입력
        hwpCtrl.UtilHwp.InsertHWPFileData(sData)
        Dim sReturn = hwpCtrl.UtilHwp.GetData()
        Return sReturn
    End Function

    ''' <summary>
    ''' Replaces sData with the same content inserted into a fresh body template chosen by law type.
    ''' LAW_CMT picks one of four templates by detail type and by whether the revision type is
    ''' CMT_BOMUN or CMT_BOMUN_OLD. ADM_OR picks one of two by the same test, and every other top
    ''' type uses LRP_ORD_BDY_01. On a thread interrupt or abort, sData is left unchanged.
    ''' </summary>
    Public Shared Sub RefreshHwpFile(ByRef sData As String, _
                                        ByVal LawTopType As LawEditor.FrameWork.Com.LawTopType, ByVal lawDetType As LawEditor.FrameWork.Com.LawType, ByVal revsionType As LawEditor.FrameWork.Com.LawRevType)
        Dim sHwpCtrolEx As New LEHwpEdit


        Try
            If LawTopType = LawEditor.FrameWork.Com.LawTopType.LAW_CMT Then
                If lawDetType = LawType.ACT Or _
                    lawDetType = LawType.REG_LICENSE Or _
                    lawDetType = LawType.REG_REGULATION Then
                    If (revsionType = LawRevType.CMT_BOMUN_OLD) Or (revsionType = LawRevType.CMT_BOMUN) Then
                        sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_BDY_02))
                    Else
                        sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_BDY_01))


                    End If
                Else
                    If (revsionType = LawRevType.CMT_BOMUN_OLD) Or (revsionType = LawRevType.CMT_BOMUN) Then
                        sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_BDY_04))
                    Else
                        sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_BDY_03))


                    End If
                End If
            ElseIf LawTopType = LawEditor.FrameWork.Com.LawTopType.ADM_OR Then
                If (revsionType = LawRevType.CMT_BOMUN_OLD) Or (revsionType = LawRevType.CMT_BOMUN) Then
                    sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ADM_BDY_02))
                Else
                    sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ADM_BDY_01))


                End If

            ElseIf LawTopType = LawEditor.FrameWork.Com.LawTopType.AUT_ORD Then
                sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ORD_BDY_01))
            Else
                sHwpCtrolEx.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ORD_BDY_01))

            End If

            ' The template's content is cleared before sData is inserted, so none of that content
            ' appears in the result.
            sHwpCtrolEx.UtilHwp.SelectAll()
            sHwpCtrolEx.UtilHwp.Delete()

            sHwpCtrolEx.UtilHwp.InsertData(sData)
            sData = sHwpCtrolEx.UtilHwp.GetData()

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            sHwpCtrolEx.Dispose()
        End Try

    End Sub

#End Region
End Class
