' Reads the revision command text of the main law view and turns it into lists: word
' substitutions, affected index descriptors, and analyzed command groups. Each entry point uses
' text supplied by the caller or, when none is given, pulls text from the workspace's main-view
' CMMD HWP data or from RevisionCommandUtil.CreateAllRevisionCommand, loaded into a temporary
' LEHwpEdit. The three list builders split that text into lines, stop at the first addendum title,
' comparison-table title or line beginning with "[", and pass each line to
' RevCommandParser.parseCommand. No state is shared between calls; each method creates its own
' working objects. Thread interruption or abort is swallowed, so partial results can be returned.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork

Imports System.Threading
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Com
''' <summary>
''' MustInherit with only Shared members, so the helpers are called through the class name and the
''' class itself is never instantiated.
''' </summary>
Public MustInherit Class RevisionContentsUtil

    '####################################################################################################
    '20180117 수정
    Public Shared Function getRevWordList(ByVal workspaceDataList As LawViewMainList, Optional ByVal commandContents As Text.StringBuilder = Nothing) As List(Of WordChanges)
        ' Builds the list of word substitutions (original word to replacement) named by
        ' word-change commands. When no text is passed, the command text is read from the main
        ' view's CMMD HWP document. Results are unique by original word: the first command that
        ' names a word wins, so if one line maps "A" to "B" and a later one maps "A" to "C", only
        ' A→B is kept.
        Dim resultList As List(Of WordChanges) = New List(Of WordChanges)
        ' Original words already emitted, used to drop later duplicates across all lines.
        Dim checkList As List(Of String) = New List(Of String)
        Dim coreData As RevCoreData = New RevCoreData()
        Dim oRevGrpList As List(Of RevCommandGroup) = New List(Of RevCommandGroup)
        Dim oRevCommandParser As RevCommandParser = New RevCommandParser()
        Try
            If coreData.m_revl_grp_list.Count = 0 AndAlso Not coreData.m_body_ctxt_data Is Nothing AndAlso Not coreData.m_body_ctxt_data.m_rev_grp_list Is Nothing AndAlso coreData.m_body_ctxt_data.m_rev_grp_list.Count > 0 Then
                oRevGrpList = coreData.m_body_ctxt_data.m_rev_grp_list
            Else
                oRevGrpList = coreData.m_revl_grp_list
            End If
            ' An empty builder counts as absent, so an empty argument also falls back to the
            ' document text.
            If commandContents Is Nothing OrElse commandContents.Length = 0 Then
                commandContents = New Text.StringBuilder
                ' Without main-view law data the builder stays empty, and the loop below sees a
                ' single empty line.
                If Not workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainView, Nothing).GetLawData("") Is Nothing Then
                    Dim mainHwp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainView, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CMMD).HwpData
                    ' The HWP text is extracted through a throwaway editor; Using disposes it even
                    ' when extraction throws.
                    Using oSearchHwpALHwp As LEHwpEdit = New LEHwpEdit()

                        Try
                            oSearchHwpALHwp.UtilHwp.SetData(mainHwp, False)
                            commandContents.Append(oSearchHwpALHwp.UtilHwp.GetText(False))
                        Catch ex As Exception
                            Throw ex
                        End Try

                    End Using

                End If


            End If

            If Not commandContents Is Nothing Then
                ' Splits on CR only; if the text uses CR LF, every piece after the first begins
                ' with LF, which is why the title checks trim first.
                Dim resultCommand As String() = commandContents.ToString.Split(vbCr)
                For Each hwpCommand As String In resultCommand

                    ' The addendum, the comparison table or a bracketed heading ends the command
                    ' section, so scanning stops here instead of skipping the line.
                    If hwpCommand.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) OrElse hwpCommand.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE) OrElse hwpCommand.Trim.StartsWith("[") Then
                        Exit For
                    End If

                    ' One text line can yield several command records; a line that parses to
                    ' nothing is skipped.
                    Dim oRevRartCommandDataList As List(Of RevRartCommandData) = oRevCommandParser.parseCommand(hwpCommand)
                    If oRevRartCommandDataList Is Nothing OrElse oRevRartCommandDataList.Count = 0 Then
                        Continue For
                    End If

                    For Each oRevCommandData As RevRartCommandData In oRevRartCommandDataList
                        '1.단어변환
                        'WORD_CHANGE
                        If oRevCommandData.m_rev_type = LawRevPartType.WORD_CHANGE AndAlso oRevCommandData.OriginalContList.Count > 0 AndAlso oRevCommandData.ModifiedContList.Count > 0 Then
                            '단어변환

                            For intIndex As Integer = 0 To oRevCommandData.OriginalContList.Count - 1

                                Dim curr_data As String = oRevCommandData.OriginalContList(intIndex)
                                ' Pairs are matched by position. With originals {A, B} and
                                ' replacements {C}, A→C is added and B is skipped because index 1
                                ' has no replacement; an original already recorded is skipped too.
                                If checkList.Contains(curr_data) OrElse oRevCommandData.ModifiedContList.Count <= intIndex Then
                                    Continue For
                                End If

                                Dim word As WordChanges = New WordChanges()
                                word.m_curr_data = curr_data
                                word.m_revv_data = oRevCommandData.ModifiedContList(intIndex)
                                word.m_rev_type = LawRevPartType.WORD_CHANGE
                                resultList.Add(word)
                                checkList.Add(curr_data)

                            Next

                        ElseIf commandContents Is Nothing AndAlso oRevCommandData.m_rev_type = LawRevPartType.MOVE AndAlso Not oRevCommandData.m_indx_desc_ori_list Is Nothing AndAlso oRevCommandData.m_indx_desc_ori_list.Count > 0 AndAlso Not oRevCommandData.m_indx_desc_rev_list Is Nothing AndAlso oRevCommandData.m_indx_desc_rev_list.Count > 0 Then
                            For intIndex As Integer = 0 To oRevCommandData.m_indx_desc_ori_list.Count - 1

                                Dim curr_data As String = oRevCommandData.m_indx_desc_ori_list(intIndex)
                                If checkList.Contains(intIndex) = False And curr_data.Length > 0 AndAlso oRevCommandData.m_indx_desc_rev_list.Count > intIndex Then
                                    Dim word As WordChanges = New WordChanges()
                                    word.m_curr_data = curr_data
                                    word.m_revv_data = oRevCommandData.m_indx_desc_rev_list(intIndex)
                                    word.m_revv_data = ""
                                    word.m_rev_type = oRevCommandData.m_rev_type
                                    resultList.Add(word)
                                    checkList.Add(curr_data)

                                End If

                            Next

                        End If
                    Next

                Next

            End If
        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            ' Other exceptions propagate to the caller; an interruption or abort is swallowed
            ' above, so the pairs collected so far are returned below.
            Throw ex

        End Try

        Return resultList

    End Function

    '20180727 수정
    Public Shared Function getRevicedIndexDescList4ReferLaw(ByVal workspaceDataList As LawViewMainList) As List(Of String)
        ' Collects the index descriptors touched by scheduled revision commands, for use with a
        ' referring law. The full command text is regenerated by RevisionCommandUtil, scanned
        ' paragraph by paragraph, and only FORE_SCHEDULED paragraphs are analyzed. A
        ' title-renaming command ends the call with "제명" added to the result.
        Dim resultList As List(Of String) = New List(Of String)
        Dim schedContentsList As List(Of String) = New List(Of String)
        Dim oRevCommandParser As RevCommandParser = New RevCommandParser
        Dim oRevisionCommandUtil As New RevisionCommandUtil(workspaceDataList, workspaceDataList.LawViewMainLawDataList)
        ' The command text is rebuilt from the workspace on every call; this variant accepts no
        ' caller text.
        Dim allCommand As String = oRevisionCommandUtil.CreateAllRevisionCommand()

        Using oSearchHwp As LEHwpEdit = New LEHwpEdit
            Try
                oSearchHwp.UtilHwp.SetData(allCommand, False)
                oSearchHwp.UtilHwp.MoveFileTop()
                Dim i As Integer = 0

                ' A blank document returns an empty list before the paragraph loop, which would
                ' otherwise read at least one paragraph.
                If oSearchHwp.UtilHwp.GetText(False).Trim().Length = 0 Then
                    Return resultList
                End If

                ' Walks the paragraphs from the top, keeping those the parser classifies as
                ' scheduled commands.
                Do
                    Dim currText As String = oSearchHwp.UtilHwp.GetParaText(-1)

                    If oRevCommandParser.getCommandType(currText, Nothing) = RevCommandDescType.FORE_SCHEDULED Then
                        schedContentsList.Add(currText)
                    End If

                    i = i + 1
                    ' Stops once the cursor reaches the last paragraph; the counter caps the walk
                    ' at 100001 paragraphs in case the cursor stops advancing.
                    If oSearchHwp.UtilHwp.GetPara >= oSearchHwp.UtilHwp.getLastPara Or i > 100000 Then
                        Exit Do

                    Else
                        oSearchHwp.UtilHwp.MoveNextPara()
                    End If

                Loop While True

            Catch ex As Threading.ThreadInterruptedException

            Catch ex As Threading.ThreadAbortException


            Catch ex As Exception
                ' An interruption or abort during the scan is swallowed, and the analysis below
                ' continues with the paragraphs gathered so far.
                Throw ex

            End Try

        End Using

        Try
            Dim prResultIndex As String = ""

            For Each item As String In schedContentsList
                ' Same cutoff as the command loop in getRevWordList.
                If item.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) OrElse item.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE) OrElse item.Trim.StartsWith("[") Then
                    Exit For
                End If

                '전문예정명령
                prResultIndex = UtilString.getFirstMatch(item, PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)
                Dim oRevRartCommandDataList As List(Of RevRartCommandData) = oRevCommandParser.parseCommand(item)
                If oRevRartCommandDataList Is Nothing OrElse oRevRartCommandDataList.Count = 0 Then
                    Continue For
                End If

                For Each oRevCommandData As RevRartCommandData In oRevRartCommandDataList
                    ' Default level when the command has no revised index; otherwise the type of
                    ' the first revised descriptor decides below whether the command counts as
                    ' article-level.
                    Dim firstLevel As LawPartType = LawPartType.제편
                    If Not oRevCommandData.m_indx_desc_rev_list Is Nothing AndAlso oRevCommandData.m_indx_desc_rev_list.Count > 0 Then
                        firstLevel = IndexParser.getIndexFirstType(oRevCommandData.m_indx_desc_rev_list(0))

                    End If

                    ' A title command starting with 제명 ends the whole call: the descriptors
                    ' gathered so far are returned with "제명" appended, and no later command is
                    ' examined.
                    If oRevCommandData.m_rev_area = LawRevPartArea.TITLE AndAlso oRevCommandData.m_revl_indi.IndexOf("제명") = 0 Then
                        Dim condition As String = "제명"

                        If resultList.Contains(condition) = False Then
                            resultList.Add(condition)

                        End If
                        Return resultList
                    End If

                    '조문압축위한 Conditon
                    If (oRevCommandData.m_rev_area = LawRevPartArea.BODY Or oRevCommandData.m_rev_area = LawRevPartArea.TITLE) AndAlso (oRevCommandData.m_rev_type = LawRevPartType.MOVE Or oRevCommandData.m_rev_type = LawRevPartType.RENEW Or oRevCommandData.m_rev_type = LawRevPartType.DELETE Or (firstLevel >= LawPartType.조 And firstLevel < LawPartType.항목)) Then
                        Dim originDescList As List(Of String) = oRevCommandData.m_indx_desc_ori_list
                        ' Type of the first descriptor in this command that parses to any part;
                        ' Nothing gives 0, meaning not yet set.
                        Dim indexType As LawPartType = Nothing

                        For indx As Integer = 0 To originDescList.Count - 1

                            Dim descItem As String = originDescList(indx).Replace("제0항", "")
                            Dim indexName As List(Of String) = New List(Of String)
                            Dim indexTypeList As List(Of LawPartType) = New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(descItem, indexName, indexTypeList)

                            ' Once the command is anchored at 항 or 호, later descriptors are kept
                            ' only if they also begin with 항 or 호; for example, if the first item
                            ' is a 항, a later item starting with 조 or parsing to nothing is
                            ' dropped.
                            If (originDescList.Count > 1 And indx > 0) And (indexType = LawPartType.항 Or indexType = LawPartType.호) AndAlso (indexTypeList.Count = 0 OrElse Not (indexTypeList(0) = LawPartType.항 Or indexTypeList(0) = LawPartType.호)) Then
                                Continue For
                            End If
                            ' The anchor is fixed by the first descriptor that yields at least one
                            ' type and is not updated afterwards.
                            If indexType = 0 And indexTypeList.Count > 0 Then
                                indexType = indexTypeList(0)
                            End If

                            If indexType = LawPartType.항목 Then
                                ' For 항목 descriptors whose first part lies outside 조..목, the text
                                ' is rebuilt as the first name, a space, and the names of later
                                ' parts within 조..목 joined without separators; other parts are
                                ' dropped.
                                If (indexTypeList.Count > 1 AndAlso indexName.Count > 1) AndAlso (indexTypeList(0) < LawPartType.조 Or indexTypeList(0) > LawPartType.목) Then
                                    descItem = indexName(0) & " "
                                    For kk As Integer = 1 To indexTypeList.Count - 1
                                        If indexTypeList(kk) >= LawPartType.조 AndAlso indexTypeList(kk) <= LawPartType.목 AndAlso indexName.Count > kk Then
                                            descItem = descItem & indexName(kk)

                                        End If
                                    Next
                                End If
                            ElseIf indexType = LawPartType.항 Or indexType = LawPartType.호 Then
                                ' For 항/호-anchored commands only the first parsed name is kept.
                                descItem = indexName(0)

                            End If

                            ' Each descriptor not already in the list is appended, in first-seen
                            ' order; the prefix loop below leaves allMatching True on every path.
                            If resultList.Contains(descItem) = False Then
                                Dim allMatching As Boolean = True
                                For Each resultItem As String In resultList
                                    If resultItem.IndexOf(descItem) = 0 AndAlso Not resultItem.IndexOf(descItem & "의") = 0 Then
                                        allMatching = True
                                        Exit For
                                    ElseIf descItem.IndexOf(resultItem) = 0 AndAlso Not descItem.IndexOf(resultItem & "의") = 0 Then
                                        allMatching = True
                                        Exit For
                                    End If
                                Next

                                If allMatching Then
                                    resultList.Add(descItem)

                                End If

                            End If
                        Next

                    End If


                Next

            Next

        Catch ex As Exception
            ' Any failure during analysis is logged, and the descriptors collected up to that
            ' point are returned.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try

        Return resultList

    End Function

    '20180421 수정
    Public Shared Function getRevicedIndexDescList(ByVal workspaceDataList As LawViewMainList,
                                                   Optional ByVal commandContents As Text.StringBuilder = Nothing,
                                                   Optional isRequestFromEfDate As Boolean = Nothing,
                                                   Optional ByRef schPrefixContentsList As List(Of String) = Nothing,
                                                   Optional ByVal onlyRootIndex As Boolean = False) As List(Of String)
        ' Returns the index descriptors named by scheduled revision commands, taken from caller
        ' text or, when that is blank, from the regenerated full command text. Unlike the
        ' referring-law variant, it applies no area or type filter and has no title short-circuit.
        ' isRequestFromEfDate switches from original to revised descriptors, and onlyRootIndex
        ' trims each descriptor to its first part.
        Dim resultList As List(Of String) = New List(Of String)
        Dim schedContentsList As List(Of String) = New List(Of String)
        Dim oRevCommandParser As RevCommandParser = New RevCommandParser()

        ' The ByRef list is created when absent, so the caller's variable receives it; it is
        ' filled in step with the result.
        If schPrefixContentsList Is Nothing Then schPrefixContentsList = New List(Of String)

        If Not commandContents Is Nothing AndAlso commandContents.ToString.Trim.Length > 0 Then
            ' Caller text is split on CR LF and used as is: every line is parsed, without the
            ' FORE_SCHEDULED filter applied to document paragraphs below.
            schedContentsList = UtilString.split(commandContents.ToString, vbCrLf, False)


        Else

            Dim oRevisionCommandUtil As New RevisionCommandUtil(workspaceDataList, workspaceDataList.LawViewMainLawDataList)
            Dim allCommand As String = oRevisionCommandUtil.CreateAllRevisionCommand()

            Using oSearchHwp As LEHwpEdit = New LEHwpEdit
                Try
                    oSearchHwp.UtilHwp.SetData(allCommand, False)
                    oSearchHwp.UtilHwp.MoveFileTop()
                    Dim i As Integer = 0

                    ' Same paragraph scan as in getRevicedIndexDescList4ReferLaw, capped at 100001
                    ' paragraphs.
                    Do
                        Dim currText As String = oSearchHwp.UtilHwp.GetParaText(-1)

                        If oRevCommandParser.getCommandType(currText, Nothing) = RevCommandDescType.FORE_SCHEDULED Then
                            schedContentsList.Add(currText)
                        End If

                        i = i + 1
                        If oSearchHwp.UtilHwp.GetPara >= oSearchHwp.UtilHwp.getLastPara Or i > 100000 Then
                            Exit Do
                        Else
                            oSearchHwp.UtilHwp.MoveNextPara()
                        End If
                    Loop While True
                Catch ex As Threading.ThreadInterruptedException

                Catch ex As Threading.ThreadAbortException

                Catch ex As Exception
                    ' Other exceptions propagate; an interruption or abort leaves the scheduled
                    ' lines gathered so far for the analysis below.
                    Throw ex

                End Try

            End Using

        End If

        Try
            Dim prResultIndex As String = ""

            For Each item As String In schedContentsList
                ' Same cutoff at the addendum, the comparison table or a bracketed heading.
                If item.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) OrElse item.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE) OrElse item.Trim.StartsWith("[") Then
                    Exit For
                End If

                '전문예정명령
                prResultIndex = UtilString.getFirstMatch(item, PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)

                Dim oRevRartCommandDataList As List(Of RevRartCommandData) = oRevCommandParser.parseCommand(item)
                If oRevRartCommandDataList Is Nothing OrElse oRevRartCommandDataList.Count = 0 Then
                    Continue For
                End If

                For Each oRevCommandData As RevRartCommandData In oRevRartCommandDataList
                    Dim originDescList As List(Of String)
                    '2017.04.21
                    '내부내용 검색합안에서 사용하는 경우 조문대비표 내에서 신구가 바뀐 개정문을 열 수 있도록 조문대비표의 개정
                    If isRequestFromEfDate Then
                        ' The default Nothing for isRequestFromEfDate is False, so by default the
                        ' original-side descriptors are read; True reads the revised side.
                        originDescList = oRevCommandData.m_indx_desc_rev_list
                    Else
                        originDescList = oRevCommandData.m_indx_desc_ori_list
                    End If

                    ' Anchor type for this command, set from its first descriptor that parses to
                    ' any part.
                    Dim indexType As LawPartType = Nothing

                    For indx As Integer = 0 To originDescList.Count - 1

                        Dim descItem As String = originDescList(indx).Replace("제0항", "")
                        Dim indexName As List(Of String) = New List(Of String)
                        Dim indexTypeList As List(Of LawPartType) = New List(Of LawPartType)
                        IndexParser.PARSE_ITEM_FROM_ROW(descItem, indexName, indexTypeList)

                        ' Same 항/호 anchoring as in the referring-law variant: later items that do
                        ' not begin with 항 or 호 are skipped.
                        If (originDescList.Count > 1 And indx > 0) And (indexType = LawPartType.항 Or indexType = LawPartType.호) AndAlso (indexTypeList.Count = 0 OrElse Not (indexTypeList(0) = LawPartType.항 Or indexTypeList(0) = LawPartType.호)) Then
                            Continue For
                        End If
                        If indexType = 0 And indexTypeList.Count > 0 Then
                            indexType = indexTypeList(0)
                        End If

                        ' 항목 descriptors are rebuilt as in the referring-law variant, but here 항/호
                        ' descriptors keep their full text.
                        If indexType = LawPartType.항목 Then
                            If (indexTypeList.Count > 1 AndAlso indexName.Count > 1) AndAlso (indexTypeList(0) < LawPartType.조 Or indexTypeList(0) > LawPartType.목) Then
                                descItem = indexName(0) & " "
                                For kk As Integer = 1 To indexTypeList.Count - 1
                                    If indexTypeList(kk) >= LawPartType.조 AndAlso indexTypeList(kk) <= LawPartType.목 AndAlso indexName.Count > kk Then
                                        descItem = descItem & indexName(kk)

                                    End If
                                Next
                            End If
                        ElseIf indexType = LawPartType.항 Or indexType = LawPartType.호 Then

                        End If
                        ' With onlyRootIndex, a descriptor with several parts is cut to its first
                        ' parsed name, so several descriptors can collapse into one entry.
                        If onlyRootIndex And indexName.Count > 1 Then descItem = indexName(0)

                        If resultList.Contains(descItem) = False Then
                            ' The prefix matched from the command line is recorded once per new
                            ' descriptor, so for a list passed in empty, entry i is the prefix
                            ' belonging to result i.
                            schPrefixContentsList.Add(prResultIndex)
                            resultList.Add(descItem)
                        End If

                    Next

                Next

            Next

        Catch ex As Exception
            ' Errors are logged and the partial list is returned.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)

        End Try

        Return resultList

    End Function

    ''' <summary>
    ''' Produces analyzed revision command groups. With caller text, each CR-separated line becomes
    ''' its own group marked FORE_SCHEDULED before analysis; otherwise the main view's CMMD HWP data
    ''' is parsed into the core data first. The result is the core data's group list after
    ''' analyzeCommand.
    ''' </summary>
    Public Shared Function getRevCommand(ByVal workspaceDataList As LawViewMainList, Optional ByVal commandContents As Text.StringBuilder = Nothing) As List(Of RevCommandGroup)

        Dim revAnalyzer As New RevisionAnalyzer()
        Dim coreData As New RevCoreData()
        Dim resultList As New List(Of RevCommandGroup)
        Try


            ' Only Nothing selects the document path; an empty builder splits into one empty line
            ' and yields a single empty group.
            If Not commandContents Is Nothing Then
                Dim commandItems As String() = commandContents.ToString.Split(vbCr)
                For Each item As String In commandItems


                    Dim tempCommandGrp As RevCommandGroup = New RevCommandGroup()
                    tempCommandGrp.m_rev_indi_sbr.Append(item)
                    tempCommandGrp.m_revl_indi_type = RevCommandDescType.FORE_SCHEDULED
                    resultList.Add(tempCommandGrp)

                Next
                ' The wrapped lines become the core data's group list, which analyzeCommand then
                ' works on.
                coreData.m_revl_grp_list = resultList
                revAnalyzer.analyzeCommand(coreData, LawWorkDetType.CMMD, False, Nothing)
            Else
                ' Parses the main view's CMMD HWP data into coreData through its document parser,
                ' so that analyzeCommand below has groups to analyze.
                coreData.getDocumentParser(LawWorkDetType.CMMD, LawViewType.MainView, True).toObject(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainView, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CMMD).HwpData, False, False)
                revAnalyzer.analyzeCommand(coreData, LawWorkDetType.CMMD, False, Nothing)

            End If
            ' If the thread is interrupted or aborted before this line, the Catch swallows it and
            ' the initial list is returned: on the text path, the line groups built above in
            ' whatever state analysis left them; on the document path, an empty list.
            resultList = coreData.m_revl_grp_list
        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex

        End Try


        Return resultList

    End Function
End Class
