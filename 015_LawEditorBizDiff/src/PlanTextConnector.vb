' Aligns two trees of LawPart paragraphs, an original and a modified version, by linking matching
' parts through their mutual m_conn_lawi references, and turns each part's text into a list of
' WordProps. splitSentenceToWordList cuts paragraph text into pieces at split symbols. connectTo
' links runs of identical paragraphs, and connectToSimular pairs whatever is left inside the gaps
' between linked runs by a similarity score of at least 50. findDeletion and findCreation clone
' every part that is still unlinked into the other tree, so both sides line up. The core,
' connectToContext, picks the longest run of consecutive matching paragraphs, links it, descends
' into the children of each pair, and recurses on the unmatched stretches before and after the
' run; because links live on the shared LawPart objects, work done on GetRange sublists still
' updates the caller's trees.
Imports System.Collections.Generic
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

''' <summary>
''' プレーン文dシフト処理クラス
''' </summary>
''' <remarks></remarks>
Public Class PlanTextConnector
    Inherits IConnectController

    Private diffMoving As MovingController
    ''' <summary>
    ''' Read by addNewWordProp to choose the separator stored with each word; Nothing is tolerated
    ''' there and gives the space separator.
    ''' </summary>
    Private revCoreData As RevCoreData
    ''' <summary>
    ''' Shared scorer whose getAccuracy supplies the similarity percentages used by the near-match
    ''' search, by the run counting and by the m_accur_rate stored on linked pairs.
    ''' </summary>
    Private WordsController As WordsController
    ''' <summary>
    ''' Progress bar percentage where the matching loop of connectToContext starts; that loop adds
    ''' up to 40 points to it.
    ''' </summary>
    Private loadingStartRate As Integer = 10

    ''' <summary>
    ''' Both helpers are built from the same RevCoreData the connector keeps, so matching and
    ''' scoring work against one revision context.
    ''' </summary>
    Sub New(ByVal revCoreData As RevCoreData)
        Me.revCoreData = revCoreData
        Me.diffMoving = New MovingController(revCoreData)
        Me.WordsController = New WordsController(revCoreData, Nothing)
    End Sub

#Region "プレーン文に分割"

    ''' <summary>
    ''' プレーン文に分割オーバーライドメソッド
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub splitSentenceToWordList(ByVal originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal allPartRevWordList As List(Of [Structure].WordChanges))

        ' Only top-level parts are tested for an existing word list: a part that already has words
        ' is skipped whole, children included, while any other part has every descendant re-split
        ' by splitSentence. A ThreadAbortException or ThreadInterruptedException ends the loop
        ' silently; other exceptions are rethrown.
        Try
            Dim originalLaw As LawPart
            For i As Integer = 0 To originalLawList.Count - 1

                originalLaw = originalLawList(i)
                ' m_is_curr is set on top-level parts only, True on the original side here and
                ' False on the modified side below; children are not marked.
                originalLaw.m_is_curr = True
                If originalLaw.m_word_prop_list Is Nothing OrElse originalLaw.m_word_prop_list.Count = 0 Then
                    Me.splitSentence(originalLaw, True, allPartRevWordList)
                End If

            Next

            Dim modifiedLaw As LawPart
            For i As Integer = 0 To modifiedLawList.Count - 1

                modifiedLaw = modifiedLawList(i)
                modifiedLaw.m_is_curr = False
                If modifiedLaw.m_word_prop_list Is Nothing OrElse modifiedLaw.m_word_prop_list.Count = 0 Then
                    Me.splitSentence(modifiedLaw, False, allPartRevWordList)
                End If

            Next

        Catch ex As Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' プレーン文1作業
    ''' </summary>
    ''' <param name="lawPart"></param>
    ''' <remarks></remarks>
    Public Sub splitSentence(ByRef lawPart As LawPart, ByVal isCurrentLaw As Boolean, ByVal allPartRevWordList As List(Of [Structure].WordChanges))
        ' Cuts m_ctxt_cont into words that each begin at a split symbol: a character found in
        ' PLAINTEXT_SPLIT_SYMBOL_TEXT opens a new word unless the previous character was that same
        ' symbol, so a run of one symbol stays in a single word. For example, if ',' is one of the
        ' symbols, "ab,cd" yields "ab" and ",cd", and "a,,b" yields "a" and ",,b".
        Try
            Dim text As String = lawPart.m_ctxt_cont
            If text IsNot Nothing AndAlso text.Length > 0 Then
                If lawPart.m_word_prop_list Is Nothing Then
                    lawPart.m_word_prop_list = New List(Of WordProps)
                End If
                ' Earlier words are discarded, so calling this again rebuilds the list rather than
                ' appending to it.
                lawPart.m_word_prop_list.Clear()
                ' Symbol indexes are -1 for ordinary characters; comparing the current index with
                ' the previous one keeps repeated identical symbols together.
                Dim currentSymbol As Integer = -1
                Dim prevSymbol As Integer = -1
                Dim startIndex As Integer = 0
                For i As Integer = 0 To text.Length - 1

                    ' The last character never opens a new word: everything from startIndex, even
                    ' a single trailing symbol, becomes the final word, and a one-character text
                    ' becomes one word.
                    If i = text.Length - 1 Then
                        addNewWordProp(lawPart.m_word_prop_list, text.Substring(startIndex, text.Length - startIndex))
                    Else
                        currentSymbol = SymbolDefined.PLAINTEXT_SPLIT_SYMBOL_TEXT.IndexOf(text.Chars(i))
                        If currentSymbol >= 0 And Not prevSymbol = currentSymbol Then
                            ' A symbol at position 0 has nothing before it, so no empty word is
                            ' added and the first word simply begins with that symbol.
                            If i > 0 Then
                                addNewWordProp(lawPart.m_word_prop_list, text.Substring(startIndex, i - startIndex))
                            End If
                            startIndex = i
                        End If
                    End If
                    ' prevSymbol follows every character, so only a symbol directly after the same
                    ' symbol is absorbed into the current word.
                    prevSymbol = currentSymbol

                Next
            End If

            ' Children are split whether or not this part had text of its own, and their old word
            ' lists are cleared as well.
            If lawPart.m_child_list IsNot Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                For Each child As LawPart In lawPart.m_child_list
                    Me.splitSentence(child, isCurrentLaw, allPartRevWordList)
                Next
            End If

        Catch ex As Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 新しい単語を追加
    ''' </summary>
    ''' <param name="wordPropList">単語リスト</param>
    ''' <param name="word">新しい単語</param>
    ''' <remarks></remarks>
    Public Sub addNewWordProp(ByRef wordPropList As List(Of WordProps), ByVal word As String)

        Dim wordProp As New WordProps
        ' m_indx is the zero-based position the word will take, because Count is read before the
        ' Add.
        wordProp.m_indx = wordPropList.Count
        wordProp.m_phra_text = word
        wordProp.m_sepr_char = ""
        ' The separator stays empty only when revCoreData exists and m_is_doc_diff is set;
        ' otherwise words carry a single space.
        If revCoreData Is Nothing OrElse Not revCoreData.m_is_doc_diff Then
            wordProp.m_sepr_char = " "
        End If
        wordProp.m_is_diff = False
        wordProp.m_is_frhd = True

        wordPropList.Add(wordProp)

    End Sub

#End Region

#Region "段落儘に接続"

    ''' <summary>
    ''' 段落毎に接続オーバーライドメソッド
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub connectTo(ByRef originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal doLoading As Boolean)
        ' Exact pass: blanks are kept (checkByChar False) and minAccuracy 100 selects string
        ' equality instead of similarity scores.
        connectToContext(originalLawList, modifiedLawList, doLoading, False, 100)
    End Sub

    ''' <summary>
    ''' 1つの段落内部で接続(文字単位）
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Sub connectToContext(ByRef originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal doLoading As Boolean, ByVal checkByChar As Boolean, ByVal minAccuracy As Integer)

        ' Finds the longest run of consecutive paragraph pairs that match, links each pair and its
        ' children, then repeats on the stretch before and after that run. With minAccuracy 100 a
        ' match means equal trimmed text; below 100 it means a getAccuracy score of at least
        ' minAccuracy, and originals already linked are skipped. Example: original A,B,C,D against
        ' modified X,B,C,Y gives the run B,C at indexes 1 to 2 on both sides; then A is tried
        ' against X and D against Y.
        Dim originalStartIndex As Integer = -1
        Dim originalEndIndex As Integer = -1
        Dim modifiedStartIndex As Integer = -1
        Dim modifiedEndIndex As Integer = -1
        ' bestCount stays 0 when nothing matches; then no link is made and no recursion follows.
        Dim bestCount As Integer = 0
        Dim nextRate As Integer
        Dim loadingInnerRate As Integer = 0
        Try

            If originalLawList IsNot Nothing AndAlso modifiedLawList IsNot Nothing Then

                Dim nextIndex As Integer
                Dim prevIndex As Integer
                Dim nextCount As Integer
                Dim foundIndex As Integer
                Dim accuracy As Integer
                Dim i As Integer
                For i = 0 To originalLawList.Count - 1
                    ' Progress runs from loadingStartRate toward loadingStartRate + 40 across the
                    ' originals; VB's / is floating division and the Integer assignment rounds, so
                    ' with 10 originals i = 5 gives 10 + 0.5 * 40 = 30. Recursive calls pass
                    ' doLoading False, so only the outermost call moves the bar.
                    If doLoading And LoadingHelper.bFirstShow Then
                        nextRate = loadingStartRate + i / originalLawList.Count * 40
                        If loadingInnerRate < nextRate Then
                            LoadingHelper.ProgressBarPerformStep(nextRate, "")
                        End If
                        loadingInnerRate = nextRate
                    End If
                    ' In a similarity pass, originals already linked by an earlier pass keep their
                    ' partner and are not searched again.
                    If minAccuracy < 100 AndAlso Not originalLawList(i).m_conn_lawi Is Nothing Then Continue For

                    nextIndex = 0
                    prevIndex = -1
                    nextCount = 0
                    ' Visits each occurrence of a match for original i in the modified list: every
                    ' found position is turned into an absolute index, measured for run length,
                    ' and the search resumes one past it.
                    While nextIndex >= 0

                        If minAccuracy = 100 Then
                            foundIndex = Me.getNextEqualsIndex(originalLawList(i).m_ctxt_cont.Trim, modifiedLawList.GetRange(nextIndex, modifiedLawList.Count - nextIndex), checkByChar)
                        Else
                            foundIndex = Me.getNextSimularIndex(originalLawList(i).m_ctxt_cont.Trim, modifiedLawList.GetRange(nextIndex, modifiedLawList.Count - nextIndex), checkByChar, minAccuracy)
                        End If
                        ' foundIndex is relative to the GetRange slice starting at nextIndex, so
                        ' it is offset back; when nextIndex equals Count the slice is empty and
                        ' the search returns -1.
                        nextIndex = If(foundIndex < 0, -1, nextIndex + foundIndex)
                        ' Stops when no further match exists or the index has not moved past the
                        ' previous one.
                        If prevIndex >= nextIndex OrElse nextIndex < 0 Then Exit While


                        If minAccuracy = 100 Then
                            ' The run length counts pairs that match in lockstep from original i
                            ' and modified nextIndex, so it never exceeds the shorter of the two
                            ' remaining slices.
                            nextCount = Me.getEqualsCount(originalLawList.GetRange(i, originalLawList.Count - i), modifiedLawList.GetRange(nextIndex, modifiedLawList.Count - nextIndex), checkByChar)
                        Else
                            nextCount = Me.getSimularCount(originalLawList.GetRange(i, originalLawList.Count - i), modifiedLawList.GetRange(nextIndex, modifiedLawList.Count - nextIndex), checkByChar, minAccuracy)
                        End If

                        If nextCount < 0 Then Exit While

                        ' Only a strictly longer run replaces the best, so among equal runs the
                        ' earliest original and then the earliest modified position wins.
                        If nextCount > bestCount Then

                            originalStartIndex = i
                            originalEndIndex = i + nextCount - 1
                            modifiedStartIndex = nextIndex
                            modifiedEndIndex = nextIndex + nextCount - 1
                            bestCount = nextCount
                            ' A run covering at least half the modified list is accepted at once;
                            ' the Integer is compared with the Double from /, so 3 of 5 (2.5)
                            ' qualifies but 2 of 5 does not.
                            If bestCount >= modifiedLawList.Count / 2 Then
                                Exit For
                            End If
                        End If
                        ' Moving one past the current match lets the loop find a later occurrence
                        ' that may start a longer run.
                        prevIndex = nextIndex
                        nextIndex += 1

                    End While

                    ' Likewise the search ends once the best run covers at least half the original
                    ' list.
                    If bestCount >= originalLawList.Count / 2 Then
                        Exit For
                    End If
                Next


                If bestCount > 0 Then

                    For i = 0 To bestCount - 1
                        If originalLawList.Count > originalStartIndex + i AndAlso modifiedLawList.Count > modifiedStartIndex + i Then
                            ' Links are written on the shared LawPart objects, so they show
                            ' through the caller's lists even when these lists are GetRange
                            ' copies.
                            originalLawList(originalStartIndex + i).m_conn_lawi = modifiedLawList(modifiedStartIndex + i)
                            modifiedLawList(modifiedStartIndex + i).m_conn_lawi = originalLawList(originalStartIndex + i)

                            ' Exact matches record 100; similarity matches store a fresh
                            ' getAccuracy score, taken with blanks kept (False) even when
                            ' checkByChar is set.
                            accuracy = 100
                            If minAccuracy < 100 Then
                                accuracy = Me.WordsController.getAccuracy(modifiedLawList(modifiedStartIndex + i).m_ctxt_cont.Trim, originalLawList(originalStartIndex + i).m_ctxt_cont.Trim, False)
                            End If
                            originalLawList(originalStartIndex + i).m_accur_rate = accuracy
                            modifiedLawList(modifiedStartIndex + i).m_accur_rate = accuracy

                            originalLawList(originalStartIndex + i).m_has_conn = True
                            modifiedLawList(modifiedStartIndex + i).m_has_conn = True

                            ' Children are aligned only inside a linked pair, so a child is never
                            ' linked to a child of a different parent; the modified child list may
                            ' be Nothing, in which case the recursive call does nothing.
                            If originalLawList(originalStartIndex + i).m_child_list IsNot Nothing AndAlso originalLawList(originalStartIndex + i).m_child_list.Count > 0 _
                                Then

                                ' In a similarity pass the children first get an exact pass, so
                                ' identical children are locked in before near matches are chosen
                                ' among the rest, which then skip the originals already linked.
                                If minAccuracy < 100 Then
                                    Me.connectToContext(originalLawList(originalStartIndex + i).m_child_list, modifiedLawList(modifiedStartIndex + i).m_child_list, False, checkByChar, 100)
                                End If

                                ' The second, or only, pass on the children uses the caller's
                                ' minAccuracy.
                                Me.connectToContext(originalLawList(originalStartIndex + i).m_child_list, modifiedLawList(modifiedStartIndex + i).m_child_list, False, checkByChar, minAccuracy)
                            End If

                        End If
                    Next
                End If

                ' The sides are processed only when a best run was found, and each side only when
                ' both lists have at least one part there; parts on one side alone stay unlinked
                ' here.
                If originalStartIndex >= 0 AndAlso modifiedStartIndex >= 0 _
                    AndAlso originalStartIndex <= originalEndIndex AndAlso modifiedStartIndex <= modifiedEndIndex Then

                    ' Left stretch: the parts before the run on both sides, in the same
                    ' exact-then-similar order used for children.
                    If (originalStartIndex > 0 AndAlso modifiedStartIndex > 0) Then
                        If minAccuracy < 100 Then
                            Me.connectToContext(originalLawList.GetRange(0, originalStartIndex), modifiedLawList.GetRange(0, modifiedStartIndex), False, checkByChar, 100)
                        End If
                        Me.connectToContext(originalLawList.GetRange(0, originalStartIndex), modifiedLawList.GetRange(0, modifiedStartIndex), False, checkByChar, minAccuracy)
                    End If

                    ' Right stretch: the parts after the run on both sides, each of length Count -
                    ' end - 1.
                    If originalEndIndex < originalLawList.Count - 1 AndAlso modifiedEndIndex < modifiedLawList.Count - 1 Then
                        If minAccuracy < 100 Then
                            Me.connectToContext(originalLawList.GetRange(originalEndIndex + 1, originalLawList.Count - originalEndIndex - 1), modifiedLawList.GetRange(modifiedEndIndex + 1, modifiedLawList.Count - modifiedEndIndex - 1), False, checkByChar, 100)
                        End If
                        Me.connectToContext(originalLawList.GetRange(originalEndIndex + 1, originalLawList.Count - originalEndIndex - 1), modifiedLawList.GetRange(modifiedEndIndex + 1, modifiedLawList.Count - modifiedEndIndex - 1), False, checkByChar, minAccuracy)
                    End If
                End If
            End If

        Catch ex As Exception
            ' Exceptions are logged and swallowed, so links made before the failure stay in place.
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 段落毎に移動オーバーライドメソッド
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub moveTo(ByRef originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal doLoading As Boolean)
    End Sub

#End Region

#Region "段落毎に優先度を低く接続"

    ''' <summary>
    ''' 段落毎に優先度を低く接続オーバーライドメソッド
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub connectToSimular(ByRef originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal doLoading As Boolean, Optional ByVal checkByChar As Boolean = False)

        ' Pairs still-unlinked paragraphs by similarity with threshold 50, but only within
        ' matching gaps: the stretch before the first linked part on each side, and the stretch
        ' after each linked run. Near matches therefore never cross links already made. Example:
        ' original A*,B*,c,d,E*,f with * linked gives run starts 0 and 4 and gaps c,d and f, each
        ' tried against the gap after the partner of A* or E* in the modified list.
        Try
            Dim isNewSeries As Boolean = True
            ' Holds the index of the first part of each run of consecutive linked originals; an
            ' unlinked part ends the run.
            Dim originalNoneStarts As New List(Of Integer)
            For o As Integer = 0 To originalLawList.Count - 1
                If Not originalLawList(o).m_conn_lawi Is Nothing Then
                    If isNewSeries Then
                        originalNoneStarts.Add(o)
                    End If
                    isNewSeries = False
                Else
                    isNewSeries = True
                End If
            Next

            ' With no links at all there are no gaps to respect, so the whole lists go through one
            ' similarity pass.
            If originalNoneStarts.Count = 0 Then
                ' doLoading True lets this pass move the progress bar from loadingStartRate.
                Me.connectToContext(originalLawList, modifiedLawList, True, checkByChar, 50)
                Return
            End If

            Dim originalIndex As Integer = 0
            Dim modifiedNoneStarts As New List(Of Integer)
            ' Finds the partners of those run starts in modified order; the scan waits for the
            ' partner of the current start, so once one is missing or out of order no later start
            ' is recorded, and the gap loop below stops at that count.
            For m As Integer = 0 To modifiedLawList.Count - 1

                If modifiedLawList(m).Equals(originalLawList(originalNoneStarts(originalIndex)).m_conn_lawi) Then
                    modifiedNoneStarts.Add(m)
                    originalIndex += 1
                    If originalNoneStarts.Count <= originalIndex Then
                        Exit For
                    End If
                End If

            Next

            ' Leading gap: the unlinked parts before the first linked one on each side.
            Dim originalNoneLaws As List(Of LawPart)
            Dim modifiedNoneLaws As List(Of LawPart)
            originalNoneLaws = New List(Of LawPart)
            modifiedNoneLaws = New List(Of LawPart)
            For o As Integer = 0 To originalLawList.Count - 1
                If Not originalLawList(o).m_conn_lawi Is Nothing Then
                    Exit For
                End If
                originalNoneLaws.Add(originalLawList(o))
            Next

            For m As Integer = 0 To modifiedLawList.Count - 1

                If Not modifiedLawList(m).m_conn_lawi Is Nothing Then
                    Exit For
                End If
                modifiedNoneLaws.Add(modifiedLawList(m))
            Next

            ' And evaluates both counts; a gap that is empty on either side is skipped.
            If originalNoneLaws.Count > 0 And modifiedNoneLaws.Count > 0 Then
                connectToContext(originalNoneLaws, modifiedNoneLaws, True, checkByChar, 50)
            End If

            Dim originalIsStarted As Boolean
            For o As Integer = 0 To originalNoneStarts.Count - 1
                ' Gaps are paired by position: the gap after the o-th original run goes only with
                ' the gap after the o-th recorded modified start.
                If modifiedNoneStarts.Count <= o Then Exit For

                originalNoneLaws = New List(Of LawPart)
                modifiedNoneLaws = New List(Of LawPart)
                originalIsStarted = False
                ' From the run start, linked parts are passed over until the first unlinked one,
                ' then unlinked parts are gathered until the next linked one, giving the gap that
                ' follows the o-th run; originalIsStarted is reused for the modified side below.
                For oi As Integer = originalNoneStarts(o) To originalLawList.Count - 1
                    If Not originalLawList(oi).m_conn_lawi Is Nothing Then
                        If originalIsStarted Then Exit For
                    Else
                        originalIsStarted = True
                        originalNoneLaws.Add(originalLawList(oi))
                    End If
                Next
                originalIsStarted = False
                ' Same walk, starting at the partner's position in the modified list.
                For mi As Integer = modifiedNoneStarts(o) To modifiedLawList.Count - 1
                    If Not modifiedLawList(mi).m_conn_lawi Is Nothing Then
                        If originalIsStarted Then Exit For
                    Else
                        originalIsStarted = True
                        modifiedNoneLaws.Add(modifiedLawList(mi))
                    End If
                Next

                If originalNoneLaws.Count > 0 And modifiedNoneLaws.Count > 0 Then
                    connectToContext(originalNoneLaws, modifiedNoneLaws, True, checkByChar, 50)
                End If
            Next


        Catch ex As Exception
            ' Errors are logged with message and stack text and swallowed; gaps already paired
            ' keep their links.
            UtilLog.DateLog(ex.Message + ex.ToString)
        End Try


    End Sub

#End Region

#Region "段落単位内の位置に接続"


    ''' <summary>
    ''' 段落単位内の位置に接続オーバーライドメソッド
    ''' </summary>
    ''' <param name="originalLawList"></param>
    ''' <param name="revisionLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub connectToSameLocate(ByRef originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef revisionLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal doLoading As Boolean)

    End Sub

    ''' <summary>
    ''' Removes the link from every linked part in the list and from its partner, setting
    ''' m_accur_rate to -1 on both. Children of a linked part are cleared first; an unlinked part is
    ''' skipped together with its whole subtree, and Nothing entries are ignored.
    ''' </summary>
    Public Sub clearChildConnect(ByRef pLawList As List(Of LawPart))

        For i As Integer = 0 To pLawList.Count - 1
            Dim law As LawPart = pLawList(i)
            If Not law Is Nothing Then
                If law.m_conn_lawi Is Nothing Then Continue For
                If Not law.m_child_list Is Nothing Then
                    Me.clearChildConnect(law.m_child_list)
                End If
                If law.m_conn_lawi IsNot Nothing Then
                    law.m_conn_lawi.m_accur_rate = -1
                    law.m_conn_lawi.m_conn_lawi = Nothing
                End If
                law.m_accur_rate = -1
                law.m_conn_lawi = Nothing
            End If
        Next

    End Sub

#End Region

#Region "接続する単位を探す"



    ''' <summary>
    ''' 現在の位置から一番近い処理が済んでいない位置を探す
    ''' </summary>
    ''' <param name="originalText"></param>
    ''' <param name="compareLawList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNextEqualsIndex(ByVal originalText As String, ByVal compareLawList As List(Of LawPart), ByVal checkByChar As Boolean) As Integer

        ' Returns the first position whose trimmed text equals the trimmed original, or -1; with
        ' checkByChar both sides also pass through UtilString.removeBlank. Unlike
        ' getNextSimularIndex it does not skip entries that are already linked.
        Dim originalStr1 As String
        originalStr1 = originalText.Trim
        If checkByChar Then
            originalStr1 = UtilString.removeBlank(originalStr1)
        End If
        Dim compareStr1 As String
        For i As Integer = 0 To compareLawList.Count - 1
            compareStr1 = compareLawList(i).m_ctxt_cont.Trim
            If checkByChar Then
                compareStr1 = UtilString.removeBlank(compareStr1)
            End If
            If originalStr1.Equals(compareStr1) Then
                Return i
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Counts how many leading pairs have equal trimmed text, blank-removed when checkByChar,
    ''' stopping at the first difference or at the end of either list. Example: B,C,D against B,C,Y
    ''' gives 2, and B against B,C gives 1.
    ''' </summary>
    Public Function getEqualsCount(ByVal originalLawList As List(Of LawPart), ByVal compareLawList As List(Of LawPart), ByVal checkByChar As Boolean) As Integer

        Dim comp1 As String
        Dim comp2 As String
        For i As Integer = 0 To compareLawList.Count - 1

            If originalLawList.Count <= i Then
                Return i
            End If
            comp1 = originalLawList(i).m_ctxt_cont.Trim
            comp2 = compareLawList(i).m_ctxt_cont.Trim
            If checkByChar Then
                comp1 = UtilString.removeBlank(comp1)
                comp2 = UtilString.removeBlank(comp2)
            End If
            If Not comp1.Equals(comp2) Then
                Return i
            End If
        Next

        Return compareLawList.Count

    End Function

    ''' <summary>
    ''' Returns the unlinked entry with the highest getAccuracy score that is above 10 and at least
    ''' accurate, or -1 when none qualifies. Ties keep the earliest entry because only a strictly
    ''' higher score replaces the best. Example: with accurate 50 and scores 40, 72, 72, 65 the
    ''' result is 1.
    ''' </summary>
    Public Function getNextSimularIndex(ByVal originalText As String, ByVal compareLawList As List(Of LawPart), ByVal checkByChar As Boolean, ByVal accurate As Integer) As Integer

        Dim bestRate As Double = 0
        Dim index As Integer = -1
        Dim originalStr1 As String
        originalStr1 = originalText.Trim
        If checkByChar Then
            originalStr1 = UtilString.removeBlank(originalStr1)
        End If

        Dim compareStr1 As String
        Dim accuracy As Double
        For i As Integer = 0 To compareLawList.Count - 1

            ' Linked entries are never candidates, so a similarity pass cannot take a partner that
            ' is already assigned.
            If Not compareLawList(i).m_conn_lawi Is Nothing Then Continue For

            compareStr1 = compareLawList(i).m_ctxt_cont.Trim
            If checkByChar Then
                compareStr1 = UtilString.removeBlank(compareStr1)
            End If


            accuracy = Me.WordsController.getAccuracy(originalStr1, compareStr1, checkByChar)
            If accuracy > 10 And accuracy >= accurate And accuracy > bestRate Then
                bestRate = accuracy
                index = i
            End If
        Next

        Return index

    End Function

    ''' <summary>
    ''' Counts leading pairs whose getAccuracy score is at least accurate, stopping at the first
    ''' lower score, at the first compare entry that is already linked, or at the end of either
    ''' list. Only the compare side is tested for existing links.
    ''' </summary>
    Public Function getSimularCount(ByVal originalLawList As List(Of LawPart), ByVal compareLawList As List(Of LawPart), ByVal checkByChar As Boolean, ByVal accurate As Integer) As Integer

        Dim accuracy As Double
        Dim comp1 As String
        Dim comp2 As String
        For i As Integer = 0 To compareLawList.Count - 1

            If Not compareLawList(i).m_conn_lawi Is Nothing Then Return i
            If originalLawList.Count <= i Then Return i

            comp1 = originalLawList(i).m_ctxt_cont.Trim
            comp2 = compareLawList(i).m_ctxt_cont.Trim
            If checkByChar Then
                comp1 = UtilString.removeBlank(comp1)
                comp2 = UtilString.removeBlank(comp2)
            End If


            accuracy = Me.WordsController.getAccuracy(comp1, comp2, checkByChar)

            If accuracy < accurate Then
                Return i
            End If
        Next

        Return compareLawList.Count

    End Function

    ''' <summary>
    ''' 指定された文を一番正確的文の位置検索
    ''' </summary>
    ''' <param name="originalText"></param>
    ''' <param name="compareLawList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getBestConnectIndexInCompare(ByVal originalText As String, ByVal compareLawList As List(Of LawPart)) As Integer

        ' Returns the index of the best-scoring compare part above two thirds (about 66.67, since
        ' / gives a Double), or -1 when none reaches it; a fresh WordsController does the scoring.
        Dim llWordCnt As Double = 0
        Dim bestFitIndex As Integer = -1
        Dim tmpWordsHelper As New WordsController(revCoreData, Nothing)

        'すっくり同じもの
        For h As Integer = 0 To compareLawList.Count - 1
            ' An exact text match returns at once; originalText is compared as given while the
            ' compare text is trimmed.
            If originalText.Equals(compareLawList(h).m_ctxt_cont.Trim) Then Return h
        Next

        For i As Integer = 0 To compareLawList.Count - 1
            Dim wordAcc As Double = 0

            '項目名と見出しを考慮
            If originalText.Trim.Split(" ").Length < 3 AndAlso compareLawList(i).m_ctxt_cont.Trim.Split(" ").Length < 3 Then
                wordAcc = tmpWordsHelper.getWordsAccuracy(originalText, compareLawList(i).m_ctxt_cont.Trim)
            Else
                wordAcc = tmpWordsHelper.getAccuracy(originalText, compareLawList(i).m_ctxt_cont.Trim, False)
            End If

            If wordAcc > 2 * 100 / 3 And wordAcc > llWordCnt Then
                ' A part already linked with an m_accur_rate higher than the new score is passed
                ' over, so a weaker candidate does not replace it.
                If Not compareLawList(i).m_conn_lawi Is Nothing AndAlso compareLawList(i).m_accur_rate > wordAcc Then
                    Continue For
                End If

                Dim flag As Boolean = False
                If Not flag Then
                    llWordCnt = wordAcc
                    bestFitIndex = i
                End If
            End If
        Next

        Return bestFitIndex


    End Function

#End Region

#Region "消された段落に接続"

    ''' <summary>
    ''' Any original part still unlinked is cloned into the modified list, marked Deleted on both
    ''' sides, and linked to its clone.
    ''' </summary>
    Public Overrides Sub findDeletion(ByRef revCoreData As [Structure].RevCoreData, ByVal originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart))
        addNewPart(modifiedLawList, originalLawList, LawRevPartType.Deleted)
    End Sub

#End Region

#Region "加えた段落に接続"

    ''' <summary>
    ''' Mirror of findDeletion: unlinked modified parts are cloned into the original list and marked
    ''' Created.
    ''' </summary>
    Public Overrides Sub findCreation(ByVal originalLawList As System.Collections.Generic.List(Of [Structure].LawPart), ByRef modifiedLawList As System.Collections.Generic.List(Of [Structure].LawPart))
        addNewPart(originalLawList, modifiedLawList, LawRevPartType.Created)
    End Sub

    ''' <summary>
    ''' 新しい段落を拼接
    ''' </summary>
    ''' <param name="requestPartList"></param>
    ''' <param name="comparePartList"></param>
    ''' <param name="diffType"></param>
    ''' <remarks></remarks>
    Public Sub addNewPart(ByVal requestPartList As List(Of LawPart), ByRef comparePartList As List(Of LawPart), ByVal diffType As LawRevPartType)
        ' Walks comparePartList in order; each unlinked part is cloned, both copies get the diff,
        ' and the clone is inserted into requestPartList near the partner of its next linked
        ' neighbour. Linked parts are not cloned, but their children are still walked, so unlinked
        ' children get clones under the partner.
        Try

            Dim originalLaw As LawPart
            For i As Integer = 0 To comparePartList.Count - 1

                originalLaw = comparePartList(i)

                Dim modifiedPart As LawPart = Nothing
                Dim insertIndex As Integer = 0

                Dim newConnectLawi As LawPart
                If originalLaw.m_conn_lawi Is Nothing Then


                    modifiedPart = originalLaw.Clone

                    originalLaw.addDiff(diffType, LawRevPartArea.NONE_PART, Nothing)

                    modifiedPart.addDiff(diffType, LawRevPartArea.NONE_PART, Nothing)
                    ' The clone is flagged m_is_exist_ori False, while updateSort sets that flag
                    ' True on every part it visits.
                    modifiedPart.m_is_exist_ori = False

                    ' The mutual link makes both parts count as connected for later steps and
                    ' recursive calls.
                    modifiedPart.m_conn_lawi = originalLaw
                    originalLaw.m_conn_lawi = modifiedPart

                    ' The first compare part always goes to the front of requestPartList; if the
                    ' clone carries a prev or next link, it is chained before the old first part
                    ' and takes its m_pos_list and m_pos_para.
                    If i = 0 Then
                        If Not modifiedPart.m_prev_lawi Is Nothing OrElse Not modifiedPart.m_next_lawi Is Nothing Then

                            If requestPartList.Count > 0 Then
                                modifiedPart.m_next_lawi = requestPartList(0)
                                requestPartList(0).m_prev_lawi = modifiedPart
                                modifiedPart.m_pos_list = requestPartList(0).m_pos_list
                                modifiedPart.m_pos_para = requestPartList(0).m_pos_para
                            End If
                        End If

                        requestPartList.Insert(0, modifiedPart)
                    Else


                        ' Otherwise the clone goes before the partner of the next linked compare
                        ' part: starting at compare part i + 1, m_next_lawi is followed while the
                        ' part is unlinked, for at most 102 hops, and that part's partner is
                        ' looked up in requestPartList.
                        Dim nextIndex As Integer = -1
                        If comparePartList.Count > i + 1 Then
                            newConnectLawi = comparePartList(i + 1)
                            Dim nextIndex2 As Integer = 0
                            While newConnectLawi.m_conn_lawi Is Nothing
                                If newConnectLawi.m_next_lawi Is Nothing Then
                                    Exit While
                                Else
                                    newConnectLawi = newConnectLawi.m_next_lawi
                                    If nextIndex2 > 100 Then Exit While
                                    nextIndex2 += 1
                                End If
                            End While

                            For j As Integer = 0 To requestPartList.Count - 1
                                If Not newConnectLawi.m_conn_lawi Is Nothing Then

                                    ' Equals locates the partner in requestPartList; if it is
                                    ' absent, nextIndex stays -1 and the clone is appended.
                                    If requestPartList(j).Equals(newConnectLawi.m_conn_lawi) Then
                                        nextIndex = j
                                        Exit For
                                    End If
                                End If
                            Next

                        End If


                        ' Inserting at nextIndex puts the clone just before that partner; prev and
                        ' next links are rewired around it only when the clone already carries
                        ' one.
                        If nextIndex >= 0 Then

                            If Not modifiedPart.m_prev_lawi Is Nothing OrElse Not modifiedPart.m_next_lawi Is Nothing Then
                                If requestPartList.Count > nextIndex Then
                                    If Not requestPartList(nextIndex).m_prev_lawi Is Nothing Then
                                        requestPartList(nextIndex).m_prev_lawi.m_next_lawi = modifiedPart
                                        modifiedPart.m_prev_lawi = requestPartList(nextIndex).m_prev_lawi
                                    End If
                                    modifiedPart.m_next_lawi = requestPartList(nextIndex)
                                    requestPartList(nextIndex).m_prev_lawi = modifiedPart
                                    modifiedPart.m_pos_list = requestPartList(nextIndex).m_pos_list
                                    modifiedPart.m_pos_para = requestPartList(nextIndex).m_pos_para
                                End If
                            End If

                            requestPartList.Insert(nextIndex, modifiedPart)
                        Else

                            ' With no later linked neighbour found, the clone is appended and,
                            ' when it carries a link, chained after the last part with that part's
                            ' position fields.
                            If Not modifiedPart.m_prev_lawi Is Nothing OrElse Not modifiedPart.m_next_lawi Is Nothing Then
                                If requestPartList.Count > 0 Then
                                    requestPartList(requestPartList.Count - 1).m_next_lawi = modifiedPart
                                    modifiedPart.m_prev_lawi = requestPartList(requestPartList.Count - 1)
                                    modifiedPart.m_pos_list = requestPartList(requestPartList.Count - 1).m_pos_list
                                    modifiedPart.m_pos_para = requestPartList(requestPartList.Count - 1).m_pos_para
                                End If

                            End If
                            requestPartList.Add(modifiedPart)
                        End If
                    End If
                Else
                    ' For a part that is already linked, the partner receives the child clones
                    ' instead of a new clone.
                    modifiedPart = originalLaw.m_conn_lawi
                End If


                ' Children are handled recursively under the clone or partner; an empty child list
                ' is created on it first so child clones have a list to go into.
                If Not originalLaw.m_child_list Is Nothing Then
                    If modifiedPart.m_child_list Is Nothing Then
                        modifiedPart.m_child_list = New List(Of LawPart)
                    End If
                    If originalLaw.m_child_list.Count > 0 Or modifiedPart.m_child_list.Count > 0 Then
                        Me.addNewPart(modifiedPart.m_child_list, originalLaw.m_child_list, diffType)
                    End If
                End If

            Next
        Catch ex As Exception
            ' Errors are logged and swallowed; clones inserted so far stay in the lists.
            UtilLog.DateLog(ex)
        End Try

    End Sub

#End Region

#Region "差分ボ増加"

    ''' <summary>
    ''' Numbers top-level parts and their direct children consecutively in pre-order from sort + 1,
    ''' setting m_is_exist_ori True on each; deeper levels take the number of the child above them
    ''' through updateSort_sub. Example: from 0, P1 with children C1 (children G1, G2) and C2, then
    ''' P2, gives P1 1, C1 2, G1 2, G2 2, C2 3, P2 4. sort is ByVal, so the caller's value is
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub updateSort(ByVal requestPartList As System.Collections.Generic.List(Of [Structure].LawPart), ByVal sort As Integer)

        For Each cont As LawPart In requestPartList
            sort += 1
            cont.m_sort_reix = sort
            cont.m_is_exist_ori = True
            If Not cont.m_child_list Is Nothing AndAlso cont.m_child_list.Count > 0 Then
                For Each child As LawPart In cont.m_child_list
                    sort += 1
                    child.m_sort_reix = sort
                    child.m_is_exist_ori = True
                    If Not child.m_child_list Is Nothing AndAlso child.m_child_list.Count > 0 Then
                        Me.updateSort_sub(child.m_child_list, sort)
                    End If
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Gives every part in the subtree the same sort number, without incrementing, and sets
    ''' m_is_exist_ori True on each.
    ''' </summary>
    Public Sub updateSort_sub(ByVal requestPartList As List(Of LawPart), ByVal sort As Integer)

        For Each cont As LawPart In requestPartList
            cont.m_sort_reix = sort
            cont.m_is_exist_ori = True
            If Not cont.m_child_list Is Nothing AndAlso cont.m_child_list.Count > 0 Then
                For Each child As LawPart In cont.m_child_list
                    child.m_sort_reix = sort
                    child.m_is_exist_ori = True
                    If Not child.m_child_list Is Nothing AndAlso child.m_child_list.Count > 0 Then
                        Me.updateSort_sub(child.m_child_list, sort)
                    End If
                Next
            End If
        Next

    End Sub

#End Region

End Class
