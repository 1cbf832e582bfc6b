' Applies parsed revision commands (lists of RevCommandGroup, each holding RevCommandPart entries)
' to HWP documents held in LEHwpEdit editors, rewriting law text and marking each change with
' colors, shading and notes. ITransBODY edits a caller's editor in two ordered passes through
' updateBODYInSplit. ITransAD rebuilds the NewsForm modified body from its original text and
' re-appends the supplementary block. ITransATFM updates per-form workspace entries, either
' replacing their stored data or replaying the Trans* routines on separate revised and original
' editors. The cursor position is the state shared between steps, and each Trans* routine leaves
' the text it wrote selected so the next ContentColorStyle call colors exactly that text; thread
' interruption or abort is swallowed as a user stop, while other exceptions are rethrown.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Resource

''' <summary>
''' Holds the shared machinery for turning revision commands into edited HWP text; being
''' MustInherit, it runs through a derived class that calls ITransBODY, ITransAD or ITransATFM. The
''' Trans* routines that take bTop (TransAllRev, TransDel, TransNewContent, TransPartRev,
''' PGTransDel) first jump to the part's stored list or paragraph position when it is False, instead
''' of working from wherever the cursor already is.
''' </summary>
Public MustInherit Class ITransBase
    ''' <summary>
    ''' The revision colors are read from LawComGlobal once, when an instance is built;
    ''' ContentColorStyle applies cRevColorMod to new text and cRevColorOrg to marked original text.
    ''' </summary>
    Protected cRevColorMod As Integer = LawComGlobal.cRevColorMod
    Protected cRevColorOrg As Integer = LawComGlobal.cRevColorOrg

    Protected bodyHwpData As String = ""
    ''' <summary>
    ''' revCoreData is the hub every step reads: the workspace entry lists per view type, the parsed
    ''' body context (original title, modified law parts), the view type and the main data type.
    ''' </summary>
    Protected revCoreData As RevCoreData
    Protected EFDate As String = ""
    ''' <summary>
    ''' Starts as MainForm. Many steps branch on it: MainForm gets paragraph styles, InsertEnter,
    ''' underline or shading and indentation text, while AT and FM get blue text plus
    ''' updateAttStyle; ITransATFM also uses it to pick which workspace list to edit. Content
    ''' insertion in TransAllRev and TransNew tests revCoreData.m_view_type instead of this field.
    ''' </summary>
    Protected workViewType As LawViewType = LawViewType.MainForm

    ''' <summary>
    ''' Only stores its arguments; no editor is opened here, and each entry point creates or
    ''' receives its own LEHwpEdit.
    ''' </summary>
    Sub New(ByVal bodyHwpData As String, ByVal revCoreData As RevCoreData, ByVal EFDate As String)
        Me.revCoreData = revCoreData
        Me.bodyHwpData = bodyHwpData
        Me.EFDate = EFDate
    End Sub
    ''' <summary>
    ''' 개정내역을 이용하여 body hwp에 적용하여 준다.
    ''' </summary>
    ''' <param name="BodyHwpCtrl"></param>
    ''' <param name="RevGroupList"></param>
    ''' <remarks></remarks>
    Protected Sub ITransBODY(ByVal BodyHwpCtrl As LEHwpEdit, ByVal RevGroupList As List(Of RevCommandGroup))
        ' Progress is sized to RevGroupList.Count, but updateBODYInSplit steps once per group in
        ' each of its two passes, so a run performs twice that many steps: 4 groups give a range
        ' of 0 to 4 and 8 steps. Progress calls happen only while LoadingHelper.bFirstShow is
        ' True.
        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarInitSecond(0, RevGroupList.Count, 1)
            LoadingHelper.LoadingMessage("", "개정결과를 이용하여 본문을 작성하고 있습니다.")
        End If

        Try
            ' Order matters: the first pass (updateMove True) applies moves and deletions walking
            ' the groups from last to first, and only then does the second pass apply creations,
            ' full revisions, partial changes and deletions again from first to last. DEL_REVT
            ' parts are visited in both passes, and the pass flag is handed on to
            ' ITransUpdator.delete each time.
            updateBODYInSplit(BodyHwpCtrl, RevGroupList, True)
            updateBODYInSplit(BodyHwpCtrl, RevGroupList, False)

            Try

                ' User-intent marks go in last, after every structural edit, so they are laid on
                ' the final text. A fresh ITransUpdator is built per group and called for every
                ' part regardless of revision type; groups with a null or empty part list are
                ' skipped.
                For i As Integer = 0 To RevGroupList.Count - 1
                    Dim cmdGrp As RevCommandGroup
                    cmdGrp = RevGroupList.Item(i)
                    If cmdGrp.m_revl_indi_list IsNot Nothing AndAlso cmdGrp.m_revl_indi_list.Count > 0 Then
                        Dim reqPartUpdator As ITransUpdator = New ITransUpdator(revCoreData, BodyHwpCtrl, cmdGrp)
                        For Each revCmdPart As RevCommandPart In cmdGrp.m_revl_indi_list
                            reqPartUpdator.updateUserIntents(revCmdPart)
                        Next
                    End If
                Next
            Catch ex As Exception
                Throw ex
            End Try
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' body Data를 만들어 준다.
    ''' </summary>
    ''' <param name="BodyHwpCtrl"></param>
    ''' <param name="RevGroupList"></param>
    ''' <remarks></remarks>
    Protected Sub updateBODYInSplit(ByVal BodyHwpCtrl As LEHwpEdit, ByVal RevGroupList As List(Of RevCommandGroup), ByVal updateMove As Boolean)

        Try

            ' The loop index runs from Count-1 down to 0 in both passes, but which group it picks
            ' depends on the pass. With 3 groups, the move pass takes indexes 2, 1, 0 (back to
            ' front) and the other pass takes Count-i-1, that is 0, 1, 2 (front to back). Each
            ' group counts one progress step whether or not it has parts.
            For i As Integer = RevGroupList.Count - 1 To 0 Step -1
                Dim cmdGrp As RevCommandGroup = Nothing
                If updateMove Then
                    cmdGrp = RevGroupList(i)
                Else
                    cmdGrp = RevGroupList(RevGroupList.Count - i - 1)
                End If
                If LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If
                If cmdGrp.m_revl_indi_list IsNot Nothing AndAlso cmdGrp.m_revl_indi_list.Count > 0 Then
                    ' Groups whose m_rev_indi_sbr text starts with "제명" bypass ITransUpdator and
                    ' rewrite the title directly: the cursor goes to the top, that paragraph
                    ' number is noted, the trimmed original title is searched, the first modified
                    ' law part's text is inserted at the match, and the noted paragraph is colored
                    ' with the modification color. If the original title is not found nothing
                    ' changes. This branch runs in both passes.
                    If cmdGrp.m_rev_indi_sbr.ToString.StartsWith("제명") Then
                        BodyHwpCtrl.UtilHwp.MoveFileTop()
                        Dim lPara As Integer = BodyHwpCtrl.UtilHwp.GetPara()
                        If BodyHwpCtrl.UtilHwp.findText(revCoreData.m_body_ctxt_data.OriginalPart.LawTitle.m_ctxt_cont.Trim) Then
                            BodyHwpCtrl.UtilHwp.InsertText(revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Item(0).m_ctxt_cont)
                            BodyHwpCtrl.UtilHwp.SelectBlock(lPara, lPara)
                            BodyHwpCtrl.UtilHwp.setFontColor(cRevColorMod)
                        End If
                    Else
                        ' One ITransUpdator serves all parts of the group, visited in list order
                        ' even though the groups themselves are walked in the pass-dependent
                        ' order. Types not listed in the current pass's Select Case are left for
                        ' the other pass or ignored.
                        Dim reqPartUpdator As ITransUpdator = New ITransUpdator(revCoreData, BodyHwpCtrl, cmdGrp)
                        For k As Integer = 0 To cmdGrp.m_revl_indi_list.Count - 1
                            Dim revCmdPart As RevCommandPart = cmdGrp.m_revl_indi_list.Item(k)

                            Try
                                If updateMove Then
                                    ' Move pass: MOVE_REVT, MVDL_REVT and MVNW_REVT all go to move
                                    ' together with the whole group; DEL_REVT goes to delete with
                                    ' updateMove True.
                                    Select Case revCmdPart.m_rev_type
                                        Case LawRevPartType.MOVE_REVT, LawRevPartType.MVDL_REVT, LawRevPartType.MVNW_REVT
                                            reqPartUpdator.move(cmdGrp, revCmdPart)
                                        Case LawRevPartType.DEL_REVT
                                            reqPartUpdator.delete(revCmdPart, updateMove)
                                    End Select
                                Else
                                    ' Second pass: NEW_REVT, AllRev and CHGW_REVT are applied
                                    ' here, after all moves, and DEL_REVT is handed to delete
                                    ' again with updateMove False.
                                    Select Case revCmdPart.m_rev_type
                                        Case LawRevPartType.NEW_REVT
                                            reqPartUpdator.create(cmdGrp, revCmdPart)
                                        Case LawRevPartType.AllRev
                                            reqPartUpdator.allRev(cmdGrp, revCmdPart)
                                        Case LawRevPartType.CHGW_REVT
                                            reqPartUpdator.partRev(revCmdPart)
                                        Case LawRevPartType.DEL_REVT
                                            reqPartUpdator.delete(revCmdPart, updateMove)
                                    End Select
                                End If
                            Catch ex As Exception
                                Throw ex
                            End Try

                        Next
                    End If
                End If
            Next

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the NewsForm modified body from its original body, writes the result back to the
    ''' NewsForm ModifiedJoMun entry and returns it. Unlike ITransBODY it makes one forward pass in
    ''' which every group's parts are dispatched by type, moves included. If a thread interruption
    ''' or abort is caught, the write-back may be skipped and the returned string is whatever was
    ''' set so far, empty unless the interruption came after the final GetData.
    ''' </summary>
    Protected Function ITransAD(ByVal RevGroupList As List(Of RevCommandGroup))
        Dim contStartPos As Integer, contEndPos As Integer
        Dim rtnStr As String = ""

        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarInitSecond(0, RevGroupList.Count, 1)
            LoadingHelper.LoadingMessage("", "개정결과를 이용하여 본문을 작성하고 있습니다.")
        End If
        ' Two private editors: bodyNewHwp receives the edits, bodyMoveHwp only serves to read the
        ' supplementary block. Both are disposed in Finally, on success or failure.
        Dim bodyNewHwp As New LEHwpEdit()
        Dim bodyMoveHwp As New LEHwpEdit()

        Try
            Dim cmdContText As String = ""
            Dim hwpRevCommand As New HwpRevisedCommand()
            ' Edits start from OriginalJoMun and the result overwrites ModifiedJoMun, so running
            ' this again replays the commands on the original text rather than on an already
            ' revised copy.
            bodyNewHwp.UtilHwp.SetData(revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.NewsForm).GetLawData.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData)
            bodyMoveHwp.UtilHwp.SetData(revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.NewsForm).GetLawData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData)

            ' 부칙 정보.
            hwpRevCommand.getContPosHwp(bodyMoveHwp, RevionCommandContextType.Supplementary, contStartPos, contEndPos)
            ' The supplementary block is read from the current ModifiedJoMun before that entry is
            ' overwritten at the end. getContPosHwp fills contStartPos and contEndPos; only a
            ' start above zero counts as found, and then the block is selected and its HWP data
            ' kept in cmdContText for re-appending.
            cmdContText = ""
            If contStartPos > 0 Then
                bodyMoveHwp.UtilHwp.SelectBlock(contStartPos, contEndPos)
                cmdContText = bodyMoveHwp.UtilHwp.GetData(True)
            End If


            ' Single forward pass over the groups, with the same title handling as
            ' updateBODYInSplit and one progress step per group.
            For i As Integer = 0 To RevGroupList.Count - 1
                Dim cmdGrp As RevCommandGroup
                cmdGrp = RevGroupList.Item(i)
                If LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If
                If cmdGrp.m_revl_indi_list IsNot Nothing AndAlso cmdGrp.m_revl_indi_list.Count > 0 Then
                    If cmdGrp.m_rev_indi_sbr.ToString.StartsWith("제명") Then
                        bodyNewHwp.UtilHwp.MoveFileTop()
                        Dim lPara As Integer = bodyNewHwp.UtilHwp.GetPara()
                        If bodyNewHwp.UtilHwp.findText(revCoreData.m_body_ctxt_data.OriginalPart.LawTitle.m_ctxt_cont.Trim) Then
                            bodyNewHwp.UtilHwp.InsertText(revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Item(0).m_ctxt_cont)
                            bodyNewHwp.UtilHwp.SelectBlock(lPara, lPara)
                            bodyNewHwp.UtilHwp.setFontColor(cRevColorMod)
                        End If
                    Else
                        Dim reqPartUpdator As ITransUpdator = New ITransUpdator(revCoreData, bodyNewHwp, cmdGrp)
                        For k As Integer = 0 To cmdGrp.m_revl_indi_list.Count - 1
                            Dim revCmdPart As RevCommandPart = cmdGrp.m_revl_indi_list.Item(k)
                            Try
                                Select Case revCmdPart.m_rev_type
                                    Case LawRevPartType.NEW_REVT
                                        reqPartUpdator.create(cmdGrp, revCmdPart)
                                    Case LawRevPartType.AllRev
                                        reqPartUpdator.allRev(cmdGrp, revCmdPart)
                                    Case LawRevPartType.CHGW_REVT
                                        reqPartUpdator.partRev(revCmdPart)
                                    ' With no separate move pass here, a deletion runs both halves
                                    ' back to back, first with True and then with False.
                                    Case LawRevPartType.DEL_REVT
                                        reqPartUpdator.delete(revCmdPart, True)
                                        reqPartUpdator.delete(revCmdPart, False)
                                    ' Moves are applied in this same pass, interleaved with the
                                    ' other types in list order.
                                    Case LawRevPartType.MOVE_REVT, LawRevPartType.MVDL_REVT, LawRevPartType.MVNW_REVT
                                        reqPartUpdator.move(cmdGrp, revCmdPart)
                                End Select

                            Catch ex As Exception
                                Throw ex
                            End Try

                        Next
                    End If
                End If
            Next

            Try
                ' User intents are added only when revCoreData.m_view_type is MainForm; other
                ' views get the structural edits alone.
                If revCoreData.m_view_type = LawViewType.MainForm Then
                    For i As Integer = 0 To RevGroupList.Count - 1
                        Dim cmdGrp As RevCommandGroup
                        cmdGrp = RevGroupList.Item(i)
                        If cmdGrp.m_revl_indi_list IsNot Nothing AndAlso cmdGrp.m_revl_indi_list.Count > 0 Then
                            Dim reqPartUpdator As ITransUpdator = New ITransUpdator(revCoreData, bodyNewHwp, cmdGrp)
                            For Each revCmdPart As RevCommandPart In cmdGrp.m_revl_indi_list
                                reqPartUpdator.updateUserIntents(revCmdPart)
                            Next
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' The supplementary block saved earlier is appended after the edits. If the last
            ' paragraph has text or holds an object, a line break is added at its end first so the
            ' appended data starts on a new paragraph.
            If contStartPos > 0 Then
                bodyNewHwp.UtilHwp.MoveFileEnd()
                If bodyNewHwp.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse bodyNewHwp.UtilHwp.hasObjectInLine() Then
                    bodyNewHwp.UtilHwp.MoveParaEnd()
                    bodyNewHwp.UtilHwp.InsertText(vbCrLf)
                End If
                bodyNewHwp.UtilHwp.appendHwpData(cmdContText)
            End If
            ' The finished body is both stored in the NewsForm ModifiedJoMun entry and returned.
            rtnStr = bodyNewHwp.UtilHwp.GetData()
            revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.NewsForm).GetLawData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = rtnStr
        Catch ex As Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        Finally
            bodyNewHwp.Dispose()
            bodyMoveHwp.Dispose()
        End Try

        Return rtnStr
    End Function


    ''' <summary>
    ''' Updates the per-form workspace entries of workViewType from the revision groups. Entries
    ''' named by the groups are first reset to their original data; then, for each part, a root
    ''' revision changes the entry itself (adds, replaces, deletes or moves it), while any other
    ''' part is replayed on two scratch editors, one for the revised text and one for marking the
    ''' original.
    ''' </summary>
    Protected Sub ITransATFM(ByVal revCmdGrpList As List(Of RevCommandGroup))
        'DocFM Controll
        Dim AllRevCmdGrp As RevCommandGroup = Nothing

        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarInitSecond(0, revCmdGrpList.Count, 1)
            LoadingHelper.LoadingMessage("", String.Format("개정결과를 이용하여 {0}를(을) 작성하고 있습니다.", UtilLawTypeNameCode.GetLawTypeData(workViewType)))
        End If

        ' Reset: every entry whose key DiffUtils.getMapKeyList returns gets its ModifiedJoMun
        ' replaced by its OriginalJoMun, so the edits below start from the original each time.
        ' Keys with no entry are skipped.
        Dim revContKeyList As List(Of String) = DiffUtils.getMapKeyList(revCmdGrpList)

        For Each revContKey As String In revContKeyList
            Dim newContent As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList. _
                LawViewLawSubUtil(workViewType).GetLawData(revContKey)
            If newContent IsNot Nothing Then
                newContent.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = newContent.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData
            End If
        Next

        Try
            ' bAllRev becomes True as soon as any part of any group is MOVE_REVT; both loops stop
            ' at the first one.
            Dim bAllRev As Boolean = False
            'DocFM 목록 작성.
            For Each revCmdGrp As RevCommandGroup In revCmdGrpList
                For Each revPart As RevCommandPart In revCmdGrp.m_revl_indi_list
                    If revPart.m_rev_type = LawRevPartType.MOVE_REVT Then
                        bAllRev = True
                        Exit For
                    End If
                Next
                If bAllRev Then
                    Exit For
                End If
            Next

            ' bAllRev chooses the order: with a move present, groups and their parts are walked
            ' front to back; otherwise both are walked back to front (with 3 groups, indexes 2, 1,
            ' 0). Each group takes one progress step.
            For i As Integer = 0 To revCmdGrpList.Count - 1
                If bAllRev Then
                    AllRevCmdGrp = revCmdGrpList(i)
                Else
                    If revCmdGrpList.Count - i > 0 Then
                        AllRevCmdGrp = revCmdGrpList(revCmdGrpList.Count - i - 1)
                    End If
                End If
                If LoadingHelper.bFirstShow = True Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If
                If AllRevCmdGrp.m_revl_indi_list IsNot Nothing AndAlso AllRevCmdGrp.m_revl_indi_list.Count > 0 Then
                    For j As Integer = 0 To AllRevCmdGrp.m_revl_indi_list.Count - 1
                        Dim revCmdPart As RevCommandPart = AllRevCmdGrp.m_revl_indi_list.Item(j)
                        If bAllRev Then
                            revCmdPart = AllRevCmdGrp.m_revl_indi_list.Item(j)
                        Else
                            ' Back-to-front mode also decides m_is_multi for single partial
                            ' changes: a CHGW_REVT part that is not yet multi and has both
                            ' m_curr_data and m_revv_data is compared with the parts listed before
                            ' it in the group.
                            revCmdPart = AllRevCmdGrp.m_revl_indi_list.Item(AllRevCmdGrp.m_revl_indi_list.Count - j - 1)
                            If revCmdPart.m_rev_type = LawRevPartType.CHGW_REVT AndAlso _
                                Not revCmdPart.m_is_multi AndAlso revCmdPart.m_curr_data IsNot Nothing AndAlso _
                                revCmdPart.m_curr_data.Length > 0 AndAlso revCmdPart.m_revv_data IsNot Nothing Then

                                'part councurrent.
                                Dim revChkPart As RevCommandPart
                                ' Scans those earlier parts nearest first. One that is also
                                ' CHGW_REVT, whose m_curr_data contains this part's m_curr_data
                                ' but not its m_revv_data, marks this part multi. Example: this
                                ' part changes "A" to "B" and an earlier part's m_curr_data is
                                ' "xAy"; it contains "A" and not "B", so m_is_multi becomes True
                                ' and TransPartRev later replaces repeatedly instead of once.
                                For k As Integer = AllRevCmdGrp.m_revl_indi_list.Count - j - 1 - 1 To 0 Step -1
                                    revChkPart = AllRevCmdGrp.m_revl_indi_list.Item(k)
                                    If revChkPart.m_rev_type = LawRevPartType.CHGW_REVT AndAlso _
                                       revChkPart.m_curr_data IsNot Nothing AndAlso revChkPart.m_curr_data.Length > 0 AndAlso _
                                       revChkPart.m_curr_data.IndexOf(revCmdPart.m_curr_data) >= 0 AndAlso _
                                       revChkPart.m_curr_data.IndexOf(revCmdPart.m_revv_data) < 0 Then
                                        revCmdPart.m_is_multi = True
                                        Exit For
                                    End If
                                Next

                            End If
                        End If

                        ' Root revisions act on the workspace entry rather than on its text.
                        ' CHGW_REVT needs no entry change here and falls through without action.
                        If revCmdPart.m_has_root_rev Then
                            Select Case revCmdPart.m_rev_type
                                Case LawRevPartType.NEW_REVT
                                    ' Form name: the first m_revv_law_list symbol, as is for
                                    ' FM_REV documents or through UtilString.GetFMName otherwise;
                                    ' if that is blank, the first m_indx_desc_list entry.
                                    Dim formName As String = ""
                                    If revCmdPart.m_revv_law_list.Count > 0 Then
                                        If revCmdPart.m_doc_type = CommandDocumentType.FM_REV Then
                                            formName = revCmdPart.m_revv_law_list(0).m_indx_symb
                                        Else
                                            formName = UtilString.GetFMName(revCmdPart.m_revv_law_list(0).m_indx_symb, False)
                                        End If
                                    End If
                                    If formName.Trim.Length = 0 AndAlso revCmdPart.m_indx_desc_list.Count > 0 Then
                                        formName = revCmdPart.m_indx_desc_list(0)
                                    End If
                                    ' Names starting with "별지" are rewritten into the "서식 ..."
                                    ' form: "별지 제3호서식" loses "별지 제" to give "3호서식", loses "서식" to
                                    ' give "3호", and becomes "서식 3호".
                                    If formName.StartsWith("별지") Then
                                        formName = formName.Replace("별지 제", "")
                                        formName = formName.Replace("서식", "")
                                        formName = "서식 " & formName
                                    End If

                                    ' If an entry with this name already exists, its LawItemEtc
                                    ' (filled from LawItemName when missing) equals the name, and
                                    ' the FM list holds an entry with the same key that is not
                                    ' MOVE_REVT, that entry is removed with DEL_REVT before the
                                    ' new one is added.
                                    Dim createData As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).GetLawData(formName)
                                    If createData IsNot Nothing Then
                                        If createData.LawItemEtc Is Nothing Then
                                            createData.LawItemEtc = createData.LawItemName
                                        End If
                                        If createData.LawItemEtc.Equals(formName) AndAlso _
                                            revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.FM).GetLawData(createData.m_law_key) IsNot Nothing AndAlso _
                                            revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.FM).GetLawData(createData.m_law_key).LawRevPartType <> LawRevPartType.MOVE_REVT Then
                                            revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).LawDataRemove(createData.m_law_key, LawRevPartType.DEL_REVT)
                                        End If
                                    End If

                                    ' The new entry gets the group header as title, the group's
                                    ' content HWP data, type NEW_REVT and the workspace's selected
                                    ' effective date; LawDataAdd returns its key, which is used to
                                    ' reload it.
                                    Dim newLawKey As String = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).LawDataAdd( _
                                        AllRevCmdGrp.Header.ToString, formName, True, AllRevCmdGrp.m_cont_hwp_data, "", "", _
                                        LawViewDataFileStateType.None, LawViewDataFileType.None, LawRevPartType.NEW_REVT, _
                                        revCoreData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate)
                                    createData = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).GetLawData(newLawKey)
                                    ' A created entry has no original text: Current is "<신설>",
                                    ' OriginalJoMun is empty and ModifiedJoMun holds the group
                                    ' content.
                                    createData.Current = "<신설>"
                                    createData.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData = ""
                                    createData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = AllRevCmdGrp.m_cont_hwp_data
                                Case LawRevPartType.AllRev
                                    ' Full revision replaces the entry's modified data with the
                                    ' whole group content and takes the group header as title when
                                    ' it is not empty. A blank map key does nothing, and a key
                                    ' with no entry moves on to the next part.
                                    If revCmdPart.m_map_key IsNot Nothing AndAlso revCmdPart.m_map_key.Trim.Length > 0 Then
                                        Dim lawData As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).GetLawData(revCmdPart.m_map_key)
                                        If lawData Is Nothing Then
                                            Continue For
                                        End If
                                        lawData.LawItemEtc = lawData.LawItemEtc
                                        lawData.LawRevPartType = LawRevPartType.AllRev
                                        lawData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = AllRevCmdGrp.m_cont_hwp_data

                                        If Not String.IsNullOrEmpty(AllRevCmdGrp.Header.ToString) Then
                                            lawData.LawTitle = AllRevCmdGrp.Header.ToString
                                        End If
                                    End If
                                Case LawRevPartType.CHGW_REVT
                                Case LawRevPartType.DEL_REVT
                                    ' Deletion builds a placeholder from a blank template opened
                                    ' from the document folder, AT_BLNK_01 or FM_BLNK_01 for FM
                                    ' entries, with the entry's current name in brackets, passed
                                    ' through GetFMName unless the entry is AT.
                                    ' AttachedTableUserIntent.DeleteTable turns it into the
                                    ' replacement data, and the entry is marked DEL_REVT with "<삭
                                    ' 제>" as LawItemEtc.
                                    If revCmdPart.m_map_key IsNot Nothing AndAlso revCmdPart.m_map_key.Trim.Length > 0 Then

                                        Dim lawDeleteData As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).GetLawData(revCmdPart.m_map_key)
                                        If lawDeleteData Is Nothing Then
                                            Continue For
                                        End If
                                        Dim attDeleteTable As DelAttachedTable = New DelAttachedTable()
                                        attDeleteTable.Description = "<삭 제>"

                                        Dim attFileName As String = RFiles.AT_BLNK_01
                                        If lawDeleteData.LawViewType = LawViewType.FM Then
                                            attFileName = RFiles.FM_BLNK_01
                                        End If

                                        ' The scratch editor is disposed by Using once its data is
                                        ' read, even if Open or GetData throws.
                                        Using tmpEdit As LEHwpEdit = New LEHwpEdit()
                                            tmpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), attFileName), UtilHwpCtrl.OpenModeType.modeEditMode)
                                            If lawDeleteData.LawViewType = LawViewType.AT Then
                                                tmpEdit.UtilHwp.InsertText(String.Format("[{0}]", lawDeleteData.Current))
                                            Else
                                                tmpEdit.UtilHwp.InsertText(String.Format("[{0}]", UtilString.GetFMName(lawDeleteData.Current)))
                                            End If
                                            attDeleteTable.Data = tmpEdit.UtilHwp.GetData(False)
                                        End Using

                                        Dim delDataTmp As String = AttachedTableUserIntent.DeleteTable(attDeleteTable)

                                        lawDeleteData.LawRevPartType = LawRevPartType.DEL_REVT
                                        lawDeleteData.LawItemEtc = attDeleteTable.Description
                                        lawDeleteData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = delDataTmp
                                    End If
                                Case LawRevPartType.MOVE_REVT
                                    ' Move: each new location in m_revv_law_list, last first,
                                    ' names its entry by its own map key or, when that is blank,
                                    ' by the command part's key; locations with no key or no entry
                                    ' are skipped.
                                    For p As Integer = revCmdPart.m_revv_law_list.Count - 1 To 0 Step -1
                                        Dim lawMovePart As LawPart = revCmdPart.m_revv_law_list(p)
                                        Dim mapKey As String = lawMovePart.m_map_key
                                        If lawMovePart.m_map_key Is Nothing OrElse lawMovePart.m_map_key.Trim.Length = 0 Then
                                            mapKey = revCmdPart.m_map_key
                                        End If
                                        If mapKey Is Nothing OrElse mapKey.Trim.Length = 0 Then
                                            Continue For
                                        End If
                                        Dim lawMoveData As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(workViewType).GetLawData(mapKey)
                                        If lawMoveData Is Nothing Then
                                            Continue For
                                        End If
                                        Dim attMoveTable As AllModifyAttachedTable = New AllModifyAttachedTable()
                                        ' The moved entry keeps its modified data and gains the
                                        ' note "<종전의 {Current}에서 이동>"; MoveTable places it under
                                        ' the bracketed new symbol. Only a non-null result changes
                                        ' the entry.
                                        attMoveTable.Description = String.Format("<종전의 {0}에서 이동>", lawMoveData.Current)
                                        attMoveTable.Data = lawMoveData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData
                                        Dim moveLocation As String = String.Format("[{0}]", lawMovePart.m_indx_symb)
                                        Dim moveData As String = AttachedTableUserIntent.MoveTable(attMoveTable, moveLocation)
                                        '변경 후 데이터 수정.
                                        If moveData IsNot Nothing Then
                                            lawMoveData.LawRevPartType = LawRevPartType.MOVE_REVT
                                            If lawMoveData.LawViewType = LawViewType.AT Then
                                                ' LawItemEtc takes the new symbol without "별지 제" and
                                                ' "서식": "별지 제5호서식" becomes "5호" for AT entries and
                                                ' "서식 5호" otherwise.
                                                lawMoveData.LawItemEtc = lawMovePart.m_indx_symb.Replace("별지 제", "").Replace("서식", "").Trim()
                                            Else
                                                lawMoveData.LawItemEtc = String.Format("서식 {0}", lawMovePart.m_indx_symb.Replace("별지 제", "").Replace("서식", "").Trim())
                                            End If
                                            lawMoveData.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = moveData
                                        End If
                                    Next
                            End Select

                        Else
                            ' Non-root parts are replayed on the entry's text: the modified data
                            ' goes to newHwpCtrl and the original data to oldHwpCtrl; both are
                            ' saved back at the end and both editors are disposed in Finally.
                            If revCmdPart.m_map_key IsNot Nothing AndAlso revCmdPart.m_map_key.Trim.Length > 0 Then
                                Dim newContent As LawViewMainLawDataSub = revCoreData.workspaceDataList.LawViewMainLawDataList. _
                                    LawViewLawSubUtil(workViewType).GetLawData(revCmdPart.m_map_key)
                                If newContent Is Nothing Then
                                    Continue For
                                End If

                                Dim newHwpCtrl As LEHwpEdit = New LEHwpEdit()
                                Dim oldHwpCtrl As LEHwpEdit = New LEHwpEdit()
                                Try
                                    ' 개정후...
                                    newHwpCtrl.UtilHwp.SetData(newContent.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData)
                                    ' 개정전.
                                    oldHwpCtrl.UtilHwp.SetData(newContent.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData)

                                    ' 개정후 정보.
                                    Select Case revCmdPart.m_rev_type
                                        Case LawRevPartType.NEW_REVT
                                            TransNewContent(newHwpCtrl, AllRevCmdGrp, revCmdPart, False)
                                        Case LawRevPartType.AllRev
                                            TransAllRev(newHwpCtrl, AllRevCmdGrp, revCmdPart, False)
                                        Case LawRevPartType.CHGW_REVT
                                            TransPartRev(newHwpCtrl, revCmdPart, LawViewType.FM, False)
                                        Case LawRevPartType.DEL_REVT
                                            TransDel(newHwpCtrl, revCmdPart, False)
                                        Case LawRevPartType.MOVE_REVT
                                            TransMove(newHwpCtrl, revCmdPart, False)
                                    End Select

                                    ' Then the original text is marked: for each new law part,
                                    ' last first, the cursor goes to the part's stored position in
                                    ' oldHwpCtrl and the affected text is searched from there.
                                    Dim currLawPartMove As LawPart
                                    Dim newLawPartMove As LawPart
                                    If revCmdPart.m_revv_law_list.Count > 0 Then
                                        For k As Integer = revCmdPart.m_revv_law_list.Count - 1 To 0 Step -1

                                            newLawPartMove = revCmdPart.m_revv_law_list.Item(k)
                                            currLawPartMove = Nothing
                                            If newLawPartMove.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse
                                                   newLawPartMove.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                                currLawPartMove = TableCellUtils.firstChildContentsLaw(newLawPartMove)
                                            End If
                                            If currLawPartMove Is Nothing Then
                                                currLawPartMove = newLawPartMove
                                            End If
                                            oldHwpCtrl.SetPos(newLawPartMove.m_pos_list, newLawPartMove.m_pos_para, newLawPartMove.m_pos_posi)

                                            '[2013-03-09]
                                            ' 처리 방법 변경.
                                            '1) 기준 개정에의 Item Index를 찾고.
                                            '2) 커서를 이동한다.

                                            Select Case revCmdPart.m_rev_type
                                                Case LawRevPartType.NEW_REVT
                                                Case LawRevPartType.CHGW_REVT
                                                    ' Partial change: the old wording m_curr_data is
                                                    ' found and colored with the original color; a miss
                                                    ' skips this part.
                                                    If Not oldHwpCtrl.UtilHwp.findText(revCmdPart.m_curr_data) Then
                                                        Continue For
                                                    End If
                                                    ContentColorStyle(oldHwpCtrl, LawWorkDetType.OriginalJoMun)
                                                Case LawRevPartType.AllRev
                                                    ' Full revision and deletion both look up the part's
                                                    ' trimmed m_ctxt_cont; an empty content or a miss
                                                    ' skips the part.
                                                    If String.IsNullOrEmpty(newLawPartMove.m_ctxt_cont) Then
                                                        Continue For
                                                    End If
                                                    If Not oldHwpCtrl.UtilHwp.findText(newLawPartMove.m_ctxt_cont.Trim) Then
                                                        Continue For
                                                    End If
                                                    ContentColorStyle(oldHwpCtrl, LawWorkDetType.OriginalJoMun)
                                                Case LawRevPartType.DEL_REVT
                                                    If String.IsNullOrEmpty(newLawPartMove.m_ctxt_cont) Then
                                                        Continue For
                                                    End If
                                                    If Not oldHwpCtrl.UtilHwp.findText(newLawPartMove.m_ctxt_cont.Trim) Then
                                                        Continue For
                                                    End If
                                                    ContentColorStyle(oldHwpCtrl, LawWorkDetType.OriginalJoMun)
                                                Case LawRevPartType.MOVE_REVT
                                                    ' Move: the part's index symbol is shaded pink (RGB
                                                    ' 255, 204, 204), underlined only for MainForm, and
                                                    ' not recolored.
                                                    If Not oldHwpCtrl.UtilHwp.findText(newLawPartMove.m_indx_symb.Trim) Then
                                                        Continue For
                                                    End If
                                                    oldHwpCtrl.UtilHwp.setShadeColor(RGB(255, 204, 204))
                                                    If workViewType = LawViewType.MainForm Then
                                                        oldHwpCtrl.UtilHwp.setUnderLine(True)
                                                    End If

                                            End Select

                                        Next

                                    Else
                                        ' With no new law parts, only MainForm_Rev_Detail
                                        ' documents are marked, by coloring each occurrence of
                                        ' m_curr_data after the cursor.
                                        If revCmdPart.m_doc_type = CommandDocumentType.MainForm_Rev_Detail Then
                                            Dim beginPos As Integer = 0
                                            Dim endPos As Integer = 0
                                            Dim iLoopCount As Integer = 0

                                            Dim firstPara As Integer, firstPos As Integer, firstInPara As Integer
                                            Dim lastPara As Integer, lastPos As Integer, lastInPara As Integer
                                            oldHwpCtrl.UtilHwp.GetPos(firstPara, firstPos, firstInPara)
                                            ' Positions are packed into one number as para*10000 +
                                            ' pos*100 + in-paragraph offset; for example 3, 2, 15
                                            ' packs to 30215. The loop ends when a match does not
                                            ' lie beyond the previous one, so a search that comes
                                            ' back to an earlier point stops.
                                            beginPos = firstPara * 10000 + firstPos * 100 + firstInPara

                                            Do While oldHwpCtrl.UtilHwp.findText(revCmdPart.m_curr_data)
                                                ' 개정후 정보와 혼합될 경우...
                                                ' --> 셀테이블 처리 방안 확인 결과 혼동이 가능하다.
                                                ' 양식에서 범위를 지정하여 변경해 주어야 한다.
                                                oldHwpCtrl.UtilHwp.GetPos(lastPara, lastPos, lastInPara)
                                                endPos = lastPara * 10000 + lastPos * 100 + lastInPara

                                                ' iLoopCount caps the marking at 101 matches; it is
                                                ' checked before coloring and incremented after.
                                                If beginPos >= endPos Or iLoopCount > 100 Then
                                                    Exit Do
                                                End If
                                                ContentColorStyle(oldHwpCtrl, LawWorkDetType.OriginalJoMun)
                                                iLoopCount = iLoopCount + 1
                                                beginPos = lastPara * 10000 + lastPos * 100 + lastInPara
                                            Loop
                                        End If
                                    End If

                                    ' Both the revised and the marked original text are written
                                    ' back, so OriginalJoMun also changes here.
                                    newContent.LawViewHwpData.Item(LawWorkDetType.ModifiedJoMun).HwpData = newHwpCtrl.UtilHwp.GetData(False)
                                    newContent.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData = oldHwpCtrl.UtilHwp.GetData(False)

                                Catch ex As Exception
                                    Throw ex
                                Finally
                                    newHwpCtrl.Dispose()
                                    oldHwpCtrl.Dispose()
                                End Try

                            End If
                        End If

                    Next
                End If

            Next

        Catch ex As Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the law parts of a command part. Tail and condition areas (FormerSub, PART_COND)
    ''' only remove the tail text through TransDelAfter; other areas run TransDel on the part and
    ''' then replace the whole paragraph with "&lt;symbol&gt; 삭제", selected and colored with the
    ''' modification color.
    ''' </summary>
    Public Sub PGTransDel(ByVal reqHwpCtrl As LEHwpEdit, _
                          ByVal revCmdPart As RevCommandPart, Optional bTop As Boolean = True)
        Dim hasPartRev As Boolean = False

        Dim lawPart As LawPart
        If revCmdPart.m_rev_area = LawRevPartArea.FormerSub Or _
            revCmdPart.m_rev_area = LawRevPartArea.PART_COND Then

            For Each lawPart In revCmdPart.m_revv_law_list
                If Not bTop Then
                    ' With bTop False the cursor first goes to the start of the part's stored
                    ' paragraph.
                    reqHwpCtrl.UtilHwp.SetPos(lawPart.m_pos_list, lawPart.m_pos_para, 0)
                End If

                TransDelAfter(reqHwpCtrl, lawPart)
            Next
        Else
            For Each lawPart In revCmdPart.m_revv_law_list
                If Not bTop Then
                    reqHwpCtrl.UtilHwp.SetPos(lawPart.m_pos_list, lawPart.m_pos_para, 0)
                End If

                TransDel(reqHwpCtrl, lawPart)

                ' The paragraph left by TransDel is selected from start to end and deleted, so
                ' only the "삭제" line remains in it.
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.HwpRun("Select")
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.Delete()

                reqHwpCtrl.UtilHwp.InsertText(lawPart.m_indx_symb & " 삭제")

                ' The new line is reselected so ContentColorStyle colors it.
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.HwpRun("Select")
                reqHwpCtrl.UtilHwp.MoveParaEnd()

                ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)

            Next
        End If

    End Sub


    ''' <summary>
    ''' Called when a located paragraph's index does not match the expected law part; callers return
    ''' right after it, leaving the remaining parts untouched.
    ''' </summary>
    Protected Sub TransError()
        '처리 결과 오류가 있을 경우.
    End Sub


    ''' <summary>
    ''' Writes the index symbol followed by one space at the cursor.
    ''' </summary>
    Protected Sub TransSymbolCreate(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)
        reqHwpCtrl.UtilHwp.InsertText(reqPart.m_indx_symb & " ")
    End Sub

    ''' <summary>
    ''' Finds the index symbol from the cursor and, if found, calls Delete twice; nothing happens
    ''' when it is missing.
    ''' </summary>
    Protected Sub TransSymbolDelete(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)
        If reqHwpCtrl.UtilHwp.findText(reqPart.m_indx_symb) Then
            reqHwpCtrl.UtilHwp.Delete()
            reqHwpCtrl.UtilHwp.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Applies a partial wording change (m_curr_data to m_revv_data) inside each new law part and
    ''' colors each replacement. With no new law parts it falls back to a plain search from the
    ''' cursor.
    ''' </summary>
    Protected Sub TransPartRev(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdPart As RevCommandPart, ByVal LawViewType As LawViewType, Optional bTop As Boolean = True)

        Try

            Dim hasPartRev As Boolean = False

            Dim lawPart As LawPart
            Dim conTextType As LawCommonCd.ContextType


            ' 개정문에 빔칸이 포함된 경우에 대한 문제 때문에...

            If revCmdPart.m_revv_law_list.Count > 0 Then
                For Each lawPart In revCmdPart.m_revv_law_list
                    conTextType = lawPart.m_ctxt_type
                    ' Parts without an index symbol cannot be located by index, so the cursor goes
                    ' to the stored paragraph start and a single replacement is made there.
                    If conTextType = LawCommonCd.ContextType.NoSymbolCode Then
                        reqHwpCtrl.UtilHwp.SetPos(lawPart.m_pos_list, lawPart.m_pos_para, 0)
                        TransPartRev(reqHwpCtrl, revCmdPart.m_curr_data, revCmdPart.m_revv_data)
                        ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                        Continue For
                    End If
                    Dim currPara As LawPart = Nothing
                    ' Table and cell parts are located through their first content child; without
                    ' one the part itself is used.
                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse _
                            lawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        currPara = TableCellUtils.firstChildContentsLaw(lawPart)
                    End If
                    If currPara Is Nothing Then
                        currPara = lawPart
                    End If

                    If Not bTop Then
                        reqHwpCtrl.UtilHwp.SetPos(currPara.m_pos_list, 0, 0)
                    End If
                    ' If the index search fails, a replacement is tried at the stored paragraph;
                    ' the general replacement below still runs afterwards from wherever the cursor
                    ' ends up.
                    If Not HwpPositionController.findIndexPosition(reqHwpCtrl, currPara, , , , , True, True) Then
                        reqHwpCtrl.UtilHwp.SetPos(currPara.m_pos_list, currPara.m_pos_para, 0)
                        TransPartRev(reqHwpCtrl, revCmdPart.m_curr_data, revCmdPart.m_revv_data)
                        ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                    End If

                    ' In tail and condition areas the cursor is moved past the text that precedes
                    ' the change, whose length splitForeTailText gives.
                    If revCmdPart.m_rev_area = LawRevPartArea.FormerSub Or _
                        revCmdPart.m_rev_area = LawRevPartArea.PART_COND Then

                        Dim prevString As String = UtilString.splitForeTailText(lawPart.m_ctxt_cont, True)
                        Dim iListPos As Integer = 0, iParaPos As Integer = 0, iPos As Integer = 0
                        reqHwpCtrl.UtilHwp.GetPos(iListPos, iParaPos, iPos)

                        ' For the first ItemCode the parent's content length and two more
                        ' characters are taken off the offset: cursor 5, preceding text of 20
                        ' characters and parent content of 6 gives 5 + 20 - 6 - 2 = 17.
                        If lawPart.m_indx_type = LawPartType.ItemCode And lawPart.m_item_mno = 1 Then
                            reqHwpCtrl.UtilHwp.SetPos(iListPos, iParaPos, iPos + prevString.Length - lawPart.m_pppp_lawi.m_ctxt_cont.Length - 2)
                        Else
                            reqHwpCtrl.UtilHwp.SetPos(iListPos, iParaPos, iPos + prevString.Length)
                        End If
                    End If

                    TransPartRev(reqHwpCtrl, revCmdPart.m_curr_data, revCmdPart.m_revv_data)

                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)

                    ' Without m_is_multi only the first law part is processed and the loop ends.
                    If Not revCmdPart.m_is_multi Then
                        Exit For
                    End If

                    ' Multi mode: SelectBlockIdxCont is used only to learn which paragraph ends
                    ' the current index block (multiEndParaPos); the cursor is then restored.
                    Dim currContentListPos As Integer = 0, currContentParaPos As Integer = 0, currContentPos As Integer = 0
                    reqHwpCtrl.UtilHwp.GetPos(currContentListPos, currContentParaPos, currContentPos)

                    Dim iPrevPos As Integer = -1

                    LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
                    Dim multiEndListPos As Integer = 0, multiEndParaPos As Integer = 0, multiEndPos As Integer = 0
                    reqHwpCtrl.UtilHwp.GetPos(multiEndListPos, multiEndParaPos, multiEndPos)

                    reqHwpCtrl.UtilHwp.SetPos(currContentListPos, currContentParaPos, currContentPos)

                    Dim iLoopCount As Integer = 0
                    ' Replaces further matches paragraph by paragraph. It stops when the found
                    ' paragraph is past the block end, when a miss leaves the cursor in the same
                    ' paragraph as before, or after 102 replacements; after each replacement it
                    ' moves on to the next paragraph.
                    Do While True
                        reqHwpCtrl.UtilHwp.GetPos(currContentListPos, currContentParaPos, currContentPos)
                        If iPrevPos = currContentParaPos OrElse currContentParaPos > multiEndParaPos Then
                            Exit Do
                        End If
                        If Not reqHwpCtrl.UtilHwp.findText(revCmdPart.m_curr_data) Then
                            reqHwpCtrl.UtilHwp.GetPos(currContentListPos, currContentParaPos, currContentPos)
                            iPrevPos = currContentParaPos


                        Else
                            reqHwpCtrl.UtilHwp.GetPos(currContentListPos, currContentParaPos, currContentPos)
                            If currContentParaPos > multiEndParaPos Then
                                Exit Do
                            End If

                            reqHwpCtrl.UtilHwp.MoveParaBegin()
                            TransPartRev(reqHwpCtrl, revCmdPart.m_curr_data, revCmdPart.m_revv_data)
                            ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                            iPrevPos = currContentParaPos
                            If iLoopCount > 100 Then
                                Exit Do
                            End If
                            iLoopCount = iLoopCount + 1
                            reqHwpCtrl.UtilHwp.MoveNextPara()
                        End If

                    Loop
                Next
            Else
                ' No new law parts: replaces matches from the cursor on, packing each position as
                ' list*10000 + para*100 + offset and stopping when a match does not lie beyond the
                ' previous one, after 101 replacements, or after the first one unless m_is_multi
                ' is set.
                Dim beginPos As Integer = 0
                Dim endPos As Integer = 0
                Dim iLoopCount As Integer = 0


                Dim listPos As Integer, paraPos As Integer, pos As Integer
                reqHwpCtrl.UtilHwp.GetPos(listPos, paraPos, pos)

                beginPos = listPos * 10000 + paraPos * 100 + pos
                Do While reqHwpCtrl.UtilHwp.findText(revCmdPart.m_curr_data)
                    ' 개정후 정보와 혼합될 경우...
                    ' --> 셀테이블 처리 방안 확인 결과 혼동이 가능하다.
                    ' 양식에서 범위를 지정하여 변경해 주어야 한다.
                    reqHwpCtrl.UtilHwp.GetPos(listPos, paraPos, pos)
                    endPos = listPos * 10000 + paraPos * 100 + pos

                    If beginPos >= endPos Or iLoopCount > 100 Then
                        Exit Do
                    End If

                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    TransPartRev(reqHwpCtrl, revCmdPart.m_curr_data, revCmdPart.m_revv_data)
                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                    iLoopCount = iLoopCount + 1
                    beginPos = listPos * 10000 + paraPos * 100 + pos
                    If Not revCmdPart.m_is_multi Then
                        Exit Do
                    End If
                Loop

            End If

        Catch ex As Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' selection을 이용하여 Text을 변경.
    ''' </summary>
    ''' <param name="reqHwpCtrl"></param>
    ''' <param name="BeforeCont"></param>
    ''' <param name="AfterCont"></param>
    ''' <remarks></remarks>
    Protected Sub TransPartRev(ByVal reqHwpCtrl As LEHwpEdit, ByVal BeforeCont As String, ByVal AfterCont As String)
        ' Replaces the first BeforeCont found from the cursor with AfterCont and leaves just the
        ' new text selected for the caller to color; if BeforeCont is missing nothing changes and
        ' the old selection stays.
        Try
            If reqHwpCtrl.UtilHwp.findText(BeforeCont) Then
                Dim beginPara As Integer, beginPos As Integer, beginInPara As Integer
                ' The cursor offset after the insert marks the end of the new text.
                reqHwpCtrl.UtilHwp.InsertText(AfterCont)
                reqHwpCtrl.UtilHwp.GetPos(beginPara, beginPos, beginInPara)

                ' Searching AfterCont again from the paragraph start clears underline and, in
                ' MainForm, sets a white shade on the first match in that paragraph.
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                If reqHwpCtrl.UtilHwp.findText(AfterCont) Then
                    reqHwpCtrl.UtilHwp.setUnderLine(False)
                    If workViewType = LawViewType.MainForm Then
                        reqHwpCtrl.UtilHwp.setShadeColor(RGB(255, 255, 255))
                    End If
                End If

                ' Selects back over the inserted text: with the cursor at offset 12 after
                ' inserting a 3-character AfterCont, offsets 9 to 12 are selected.
                reqHwpCtrl.UtilHwp.SelectText(beginPos, beginInPara - AfterCont.Length, beginPos, beginInPara)
            End If
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 조문 전체 개정 내역 생성.
    ''' </summary>
    ''' <param name="reqHwpCtrl">조문 전체 개정 내역을 작성할 Hwp 컨트롤.</param>
    ''' <param name="reqCmdGrp">조문 전체 개정 (동일 Map Key를 사용하는 개정 명령 그룹.</param>
    ''' <param name="bTop"></param>
    ''' <remarks></remarks>
    Public Sub TransAllRev(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqCmdGrp As RevCommandGroup, _
                            ByVal revCmdPart As RevCommandPart, Optional bTop As Boolean = True)
        ' Writes full revisions for each new law part: locate the part, build the "전문개정" note,
        ' then rewrite by area and color the selection left behind.
        Dim bFind As Boolean = False

        Try
            Dim currLawPart As LawPart
            Dim bMove As Boolean
            Dim allRevCont As String

            For Each newLawPart As LawPart In revCmdPart.m_revv_law_list
                currLawPart = Nothing
                If newLawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse _
                       newLawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    currLawPart = TableCellUtils.firstChildContentsLaw(newLawPart)
                End If
                If currLawPart Is Nothing Then
                    currLawPart = newLawPart
                End If

                If Not bTop Then
                    reqHwpCtrl.UtilHwp.SetPos(currLawPart.m_pos_list, 0, 0)
                End If
                bMove = True
                ' Location is tried three ways: an index search within the part's list; then, from
                ' the stored paragraph, a second search with different options; finally the
                ' connected law part, in which case bMove becomes False and the rewrite writes the
                ' connected symbol with the part's other text.
                bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, currLawPart, currLawPart.m_pos_list, , , , True, True)
                ' 처리시...

                If Not bFind Then
                    reqHwpCtrl.UtilHwp.SetPos(currLawPart.m_pos_list, currLawPart.m_pos_para, 0)

                    bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, currLawPart, currLawPart.m_pos_list, currLawPart.m_pos_para, , , True, False)
                    If Not bFind Then
                        If currLawPart.m_conn_lawi IsNot Nothing Then
                            bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, currLawPart.m_conn_lawi, , , , , True, True)
                            bMove = False
                        End If
                    End If
                End If


                ' Areas split here: condition and tail areas put the group content at the
                ' connected part's tail text, BodySub and PART_MAIN at the connected part's
                ' m_frhd_data content, and every other area, Mix included, replaces the whole
                ' block through the LawPart overload.
                allRevCont = TransAllRevCont(revCmdPart, currLawPart)
                Select Case revCmdPart.m_rev_area
                    Case LawRevPartArea.PART_COND, LawRevPartArea.FormerSub
                        TransAllRevPreAfter(reqHwpCtrl, currLawPart.m_conn_lawi.getTailText(), reqCmdGrp, allRevCont, revCmdPart.m_rev_area)
                    Case LawRevPartArea.BodySub, LawRevPartArea.PART_MAIN
                        TransAllRevPreAfter(reqHwpCtrl, currLawPart.m_conn_lawi.m_frhd_data.m_cont_data, reqCmdGrp, allRevCont, revCmdPart.m_rev_area)
                    Case Else
                        TransAllRev(reqHwpCtrl, currLawPart, bMove, allRevCont, revCmdPart.m_rev_area)
                End Select
                ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
            Next
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the note appended after a full revision. Mix returns LawUtil.getEtcAllRev for the
    ''' part's index type unchanged; other areas put a word before "전문개정" in brackets, square for
    ''' NAME parts and angle otherwise: BodySub on a NAME part gives "  [본문 전문개정]", PART_COND on any
    ''' other part gives "  &lt;단서 전문개정&gt;". An area not listed leaves the word empty, giving "
    ''' &lt;전문개정&gt;".
    ''' </summary>
    Protected Function TransAllRevCont(ByVal RevCommandPart As RevCommandPart, ByVal reqPart As LawPart) As String
        Dim rtnStr As String = ""
        Dim aptString As String = ""
        Try
            Select Case RevCommandPart.m_rev_area
                Case LawRevPartArea.Mix
                    aptString = LawUtil.getEtcAllRev(reqPart.m_indx_type)
                Case LawRevPartArea.BodySub
                    aptString = "본문 "
                Case LawRevPartArea.FormerSub
                    aptString = "후단 "
                Case LawRevPartArea.PART_MAIN
                    aptString = "전단 "
                Case LawRevPartArea.PART_COND
                    aptString = "단서 "
            End Select
            If RevCommandPart.m_rev_area = LawRevPartArea.Mix Then
                rtnStr = aptString
            Else
                If reqPart.m_indx_type = LawPartType.NAME Then
                    rtnStr = String.Format("  [{0}전문개정]", aptString)
                Else
                    rtnStr = String.Format("  <{0}전문개정>", aptString)
                End If
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
        Return rtnStr
    End Function



    ''' <summary>
    ''' Replaces one phrase in the current paragraph with the group's trimmed content, appends
    ''' AllRevCont at the paragraph end in the user-intent color and selects the replaced phrase.
    ''' The search starts at the paragraph start; a miss writes nothing. Example: cursor at 30 after
    ''' inserting 12 characters selects offsets 18 to 30.
    ''' </summary>
    Protected Sub TransAllRevPreAfter(ByVal reqHwpCtrl As LEHwpEdit, ByVal findText As String, ByVal reqCmdGrp As RevCommandGroup, _
                                                ByVal AllRevCont As String, ByVal RevPartArea As LawRevPartArea)

        Try

            reqHwpCtrl.UtilHwp.MoveParaBegin()
            If reqHwpCtrl.UtilHwp.findText(findText) Then

                Dim lPara As Integer, nPos As Integer, lPos As Integer
                reqHwpCtrl.UtilHwp.InsertText(reqCmdGrp.Contents.ToString.Trim)
                reqHwpCtrl.UtilHwp.GetPos(lPara, nPos, lPos)
                Dim tmpPos As Integer = lPos
                lPos = lPos - reqCmdGrp.Contents.ToString.Trim.Length
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertColorText(AllRevCont, LawComGlobal.cRevColorUserIntent)
                reqHwpCtrl.UtilHwp.SelectText(nPos, lPos, nPos, tmpPos)
                Return
            End If

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 조문 전체 개정
    ''' </summary>
    ''' <param name="reqHwpCtrl">편집기.</param>
    ''' <param name="reqPart">부분 개정 내역(개별 부분).</param>
    ''' <param name="bMove">이동 처리 여부.</param>
    ''' <remarks></remarks>
    Protected Sub TransAllRev(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart, ByVal bMove As Boolean, ByVal AllRevCont As String, ByVal RevPartArea As LawRevPartArea)
        ' Replaces a whole index block with revised text. The old block is selected first: the
        ' first ItemCode uses SelectBlockIdxCont with its second flag set, and indexSymb takes the
        ' parent's content to write back unless m_is_indx_symb_prn; a part with a positive list
        ' index found by index search has its paragraph selected and its leading blanks kept in
        ' movestr; otherwise the block under the cursor is selected.
        Dim iContPosListPos As Integer, iContPosParaPos As Integer, iContPosPos As Integer
        Dim indexSymb As String = ""
        Dim movestr As String = ""
        Dim dstr As String = ""

        Try
            If reqPart.m_indx_type = LawPartType.ItemCode And reqPart.m_item_mno = 1 Then

                LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)

                If Not reqPart.m_is_indx_symb_prn Then
                    indexSymb = reqPart.m_pppp_lawi.m_ctxt_cont & " "
                End If
            Else
                If reqPart.m_pos_list > 0 Then
                    If HwpPositionController.findIndexPosition(reqHwpCtrl, reqPart, iContPosListPos, iContPosParaPos, iContPosPos, , True, True) Then
                        reqHwpCtrl.UtilHwp.MoveParaBegin()
                        movestr = UtilString.getBlank(reqHwpCtrl.UtilHwp.GetParaText(-1), True)
                        reqHwpCtrl.UtilHwp.MoveParaBegin()
                        reqHwpCtrl.UtilHwp.SelectPara()

                    Else
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
                    End If
                Else
                    LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
                End If
            End If

            ' The selected text decides the indent: if movestr is still empty it takes that text's
            ' leading blanks. An empty selection is not deleted; the stored paragraph is selected
            ' instead and only its text is read.
            dstr = reqHwpCtrl.UtilHwp.GetText(True)
            If movestr.Length = 0 Then
                movestr = UtilString.getBlank(dstr, True)
            End If

            If dstr.Length > 0 Then
                reqHwpCtrl.UtilHwp.Delete()
            Else
                reqHwpCtrl.UtilHwp.SetPos(reqPart.m_pos_list, reqPart.m_pos_para, 0)
                reqHwpCtrl.UtilHwp.SelectPara()
                dstr = reqHwpCtrl.UtilHwp.GetText(True)
            End If

            ' 2013-02-14, 이동 전 번호 없이 작성.
            If dstr IsNot Nothing AndAlso dstr.IndexOf("<종전의") > 0 Then
                dstr = " " & dstr.Substring(dstr.IndexOf("<종전의"), dstr.Length - dstr.IndexOf("<종전의"))
            Else
                dstr = ""
            End If

            If indexSymb.Trim <> "" Then
                reqHwpCtrl.UtilHwp.InsertText(indexSymb)
            End If


            ' The content start is recorded here; the final selection runs from it to the end
            ' recorded after the text (and, except for Mix, after the children).
            reqHwpCtrl.UtilHwp.GetPos(iContPosListPos, iContPosParaPos, iContPosPos)

            ' When the part was found through its connected part, the connected symbol is written
            ' with m_indx_else, or with m_ctxt_cont for symbol-less parts that have no
            ' m_indx_else.
            If Not bMove Then
                If reqPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                    If reqPart.m_indx_else Is Nothing OrElse reqPart.m_indx_else.Length = 0 Then
                        reqHwpCtrl.UtilHwp.InsertText(reqPart.m_conn_lawi.m_indx_symb & reqPart.m_ctxt_cont.TrimEnd)
                    Else
                        reqHwpCtrl.UtilHwp.InsertText(reqPart.m_conn_lawi.m_indx_symb & reqPart.m_indx_else.TrimEnd)
                    End If
                Else
                    reqHwpCtrl.UtilHwp.InsertText(reqPart.m_conn_lawi.m_indx_symb & reqPart.m_indx_else.TrimEnd)
                End If


            Else
                If reqPart.m_ctxt_cont IsNot Nothing Then
                    ' AT and FM views write the kept indent plus the NTrim'd content, color the
                    ' paragraph blue and align its indent with a sibling through updateAttStyle;
                    ' other views write the content with trailing blanks trimmed.
                    If revCoreData.m_view_type = LawViewType.AT Or revCoreData.m_view_type = LawViewType.FM Then
                        reqHwpCtrl.UtilHwp.InsertText(movestr & UtilString.NTrim(reqPart.m_ctxt_cont.Trim))
                        reqHwpCtrl.UtilHwp.MoveParaBegin()
                        reqHwpCtrl.UtilHwp.SelectPara()
                        reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                        updateAttStyle(reqHwpCtrl, reqPart)
                    Else
                        reqHwpCtrl.UtilHwp.InsertText(reqPart.m_ctxt_cont.TrimEnd())
                    End If
                End If
            End If

            Dim currLawi As LawPart, tmpPara As Integer, tmpPos As Integer, tmpInPara As Integer
            ' The end position is first taken before the children; for Mix areas it is not
            ' refreshed afterwards, so the final selection stops before the children's text.
            reqHwpCtrl.UtilHwp.GetPos(tmpPara, tmpPos, tmpInPara)
            ' 전부 개정 내역 입력 후...
            ' 하위 항목에 대한 개정 내역 입력.
            For Each currLawi In reqPart.m_child_list
                TransNewChild(reqHwpCtrl, currLawi)
            Next

            If RevPartArea <> LawRevPartArea.Mix Then
                reqHwpCtrl.UtilHwp.GetPos(tmpPara, tmpPos, tmpInPara)
            End If

            ' Only MainForm, and not Head parts, gets the note (the carried "<종전의" text plus
            ' AllRevCont) in the user-intent color: NAME parts get it on a new paragraph after the
            ' content, other parts at the end of the content's first paragraph.
            If workViewType = LawViewType.MainForm And Not reqPart.m_frhd_data.m_hdtl_type = LawRevPartArea.Head Then
                If reqPart.m_indx_type = LawPartType.NAME Then
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    If workViewType = LawViewType.MainForm Then
                        reqHwpCtrl.UtilHwp.InsertEnter()
                    Else
                        reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                    End If
                    reqHwpCtrl.UtilHwp.InsertColorText(dstr & AllRevCont, LawComGlobal.cRevColorUserIntent)
                Else
                    reqHwpCtrl.UtilHwp.SetPos(iContPosListPos, iContPosParaPos, iContPosPos)
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.InsertColorText(dstr & AllRevCont, LawComGlobal.cRevColorUserIntent)
                End If
            End If
            ' NAME content gets the 14-point title font; an index symbol written earlier gets the
            ' parent's paragraph style in MainForm and the same font.
            If reqPart.m_indx_type = LawPartType.NAME Then
                reqHwpCtrl.UtilHwp.SetPos(iContPosListPos, iContPosParaPos, iContPosPos)
                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, reqPart.m_ctxt_cont)
            End If
            If indexSymb.Trim <> "" Then
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                If workViewType = LawViewType.MainForm Then
                    reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(reqPart.m_pppp_lawi))
                End If

                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, indexSymb)
            End If

            ' Leaves the range from the content start to the recorded end selected for
            ' ContentColorStyle.
            reqHwpCtrl.UtilHwp.SelectText(iContPosParaPos, iContPosPos, tmpPos, tmpInPara)

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 삭제 개정 내역을 처리한다.
    ''' </summary>
    ''' <param name="reqHwpCtrl"></param>
    ''' <param name="revCmdPart"></param>
    ''' <remarks></remarks>
    Public Sub TransDel(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdPart As RevCommandPart, Optional bTop As Boolean = True)
        ' Deletes the law parts of a command part. Tail and condition areas remove only the tail
        ' text through TransDelAfter, in list order. Other areas work from the last part to the
        ' first, so removing a later block leaves the stored positions of earlier parts, still to
        ' be processed, where they were.
        Dim firstItemNo As LawPartType, firstItemMNo As Integer, firstItemSNo As Integer
        Dim iLoopCnt As LawPartType, iLoopMNo As Integer, iLoopSNo As Integer

        Dim strCheck As String

        Try
            If revCmdPart.m_rev_area = LawRevPartArea.FormerSub Or _
                revCmdPart.m_rev_area = LawRevPartArea.PART_COND Then

                For Each prevLawPart As LawPart In revCmdPart.m_revv_law_list
                    If Not bTop Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, 0, 0)
                    End If

                    ' When the index search fails, the stored paragraph's own index is parsed with
                    ' IndexParser.getIndexInfo; unless type, main and sub numbers all match the
                    ' part, TransError is called and the whole method returns, leaving any
                    ' remaining parts unprocessed.
                    If Not HwpPositionController.findIndexPosition(reqHwpCtrl, revCmdPart.m_revv_law_list(0), , , , , True, True) Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, prevLawPart.m_pos_para, 0)
                        strCheck = reqHwpCtrl.UtilHwp.GetParaText(-1)
                        IndexParser.getIndexInfo(strCheck, firstItemNo, firstItemMNo, firstItemSNo)
                        If prevLawPart.m_indx_type = firstItemNo And prevLawPart.m_item_mno = firstItemMNo And prevLawPart.m_item_sno = firstItemSNo Then
                        Else
                            TransError()
                            Exit Sub
                        End If

                    End If
                    TransDelAfter(reqHwpCtrl, prevLawPart)
                Next
            Else
                For idx As Integer = revCmdPart.m_revv_law_list.Count - 1 To 0 Step -1
                    Dim prevLawPart As LawPart = revCmdPart.m_revv_law_list(idx)
                    If Not bTop Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, prevLawPart.m_pos_para, 0)
                    End If

                    If Not HwpPositionController.findIndexPosition(reqHwpCtrl, prevLawPart, , , , , True, True) Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, prevLawPart.m_pos_para, 0)
                        strCheck = reqHwpCtrl.UtilHwp.GetParaText(-1)
                        IndexParser.getIndexInfo(strCheck, iLoopCnt, iLoopMNo, iLoopSNo)
                        If prevLawPart.m_indx_type = iLoopCnt And prevLawPart.m_item_mno = iLoopMNo And prevLawPart.m_item_sno = iLoopSNo Then
                        Else
                            TransError()
                            Exit Sub
                        End If

                    End If
                    ' Each part is replaced by its "삭제" line in TransDel and colored at once.
                    TransDel(reqHwpCtrl, prevLawPart)

                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                Next
            End If
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes a part's tail text: from the paragraph start it searches downward with
    ''' SEARCH_SCOPE.Top and deletes the first match; no match leaves the text as is.
    ''' </summary>
    Protected Sub TransDelAfter(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)
        Try
            Dim typoStr As String = IndexParser.ITEM_TYPE_INDT_TEXT(reqPart.m_indx_type, 0)

            ' 개정 전문이 아닐 경우에 여기에서 처리...
            ' 이동 처리 되면서 빠지기 때문에...
            ' 윗단에서는 모두 삭제 처리 or ...

            reqHwpCtrl.UtilHwp.MoveParaBegin()
            If reqHwpCtrl.UtilHwp.findText(reqPart.getTailText(), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top) Then
                reqHwpCtrl.UtilHwp.Delete()
            End If

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Replaces one law part with a deletion line and leaves that line selected for coloring.
    ''' </summary>
    Protected Sub TransDel(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)

        Dim beginListPos As Integer, beginParaPos As Integer, beginPosi As Integer
        Dim endListPos As Integer, endParaPos As Integer, endPosi As Integer


        Try
            ' Types below NAME lose their whole paragraph and line, and no "삭제" text is written.
            ' When the cursor is on the first paragraph of the first list the method returns with
            ' that paragraph selected but not deleted.
            If reqPart.m_indx_type < LawPartType.NAME Then
                reqHwpCtrl.UtilHwp.GetPos(beginListPos, beginParaPos, beginPosi)

                reqHwpCtrl.UtilHwp.MoveParaBegin()


                reqHwpCtrl.UtilHwp.HwpRun("Select")


                If beginListPos = 0 And beginParaPos = 0 Then
                    Exit Sub
                End If
                reqHwpCtrl.UtilHwp.MoveParaEnd()

                reqHwpCtrl.UtilHwp.Delete()
                reqHwpCtrl.UtilHwp.DeleteLine()
                Exit Sub

            Else
                ' Types from NAME up select their index block; the first ItemCode uses the variant
                ' with the second flag set.
                If reqPart.m_indx_type = LawPartType.ItemCode And reqPart.m_item_mno = 1 Then
                    LawUtil.SelectBlockIdxCont(reqHwpCtrl, True, True, False)
                Else
                    LawUtil.SelectBlockIdxCont(reqHwpCtrl, True, False, False)
                End If
            End If
            ' 빈라인 조건 검색. 

            If reqHwpCtrl.UtilHwp.GetText(True).Length = 0 Then
                ' An empty selection means the cursor was not on the block, so the stored position
                ' is used and the block is reselected before deleting.
                reqHwpCtrl.UtilHwp.SetPos(reqPart.m_pos_list, reqPart.m_pos_para, reqPart.m_pos_posi)

                LawUtil.SelectBlockIdxCont(reqHwpCtrl, True, False, False)

                reqHwpCtrl.UtilHwp.Delete()
            Else
                reqHwpCtrl.UtilHwp.Delete()
            End If
            reqHwpCtrl.UtilHwp.GetPos(beginListPos, beginParaPos, beginPosi)

            ' 문서 유형에 따른 삭제 문자열 처리.
            If workViewType <> LawViewType.MainForm Then

            End If

            ' After deletion, the first ItemCode gets "<symbol> 삭제"; a NAME part has its paragraph
            ' cleared, a new paragraph opened and "<symbol> 삭제" written with the symbol in the
            ' title font; other types from NAME up get " 삭제".
            If reqPart.m_indx_type = LawPartType.ItemCode And reqPart.m_item_mno = 1 Then
                ' 전부 삭제일 경우 번호 삭제 처리.
                reqHwpCtrl.UtilHwp.InsertText(reqPart.m_indx_symb & " 삭제")

            ElseIf reqPart.m_indx_type >= LawPartType.NAME Then
                ' 삭제 내역 입력 후...
                If reqPart.m_indx_type = LawPartType.NAME Then
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    reqHwpCtrl.UtilHwp.HwpRun("Select")
                    reqHwpCtrl.UtilHwp.MoveParaEnd()

                    reqHwpCtrl.UtilHwp.Delete()

                    reqHwpCtrl.UtilHwp.InsertEnter(False)
                    reqHwpCtrl.UtilHwp.InsertText(reqPart.m_indx_symb & " 삭제")
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, reqPart.m_indx_symb)
                Else
                    reqHwpCtrl.UtilHwp.InsertText(" 삭제")
                End If
            Else
                ' 항과 관련된 처리 구문 넣어야 한다.
                Dim typoStr As String = IndexParser.ITEM_TYPE_INDT_TEXT(reqPart.m_indx_type, 0)

                reqHwpCtrl.UtilHwp.InsertText(typoStr & reqPart.m_indx_symb & " 삭제")

                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, typoStr & reqPart.m_indx_symb & " 삭제")
            End If

            reqHwpCtrl.UtilHwp.GetPos(endListPos, endParaPos, endPosi)

            ' Selects from the start of the paragraph where writing began to the cursor, so the
            ' whole deletion line is colored.
            reqHwpCtrl.UtilHwp.SelectText(beginParaPos, 0, endParaPos, endPosi)


        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 신설 조문을 처리한다.
    ''' </summary>
    ''' <param name="reqHwpCtrl"></param>
    ''' <param name="revCmdGrp"></param>
    ''' <remarks></remarks>
    Private Sub TransNewAfter(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdGrp As RevCommandGroup)
        ' Appends the group's content to the end of a paragraph's body, in front of any trailing
        ' revision note, and selects what was added.
        Dim beforeContPosListPos As Integer, beforeContPosParaPos As Integer, beforeContPosPos As Integer
        Dim afterContPosListPos As Integer, afterContPosParaPos As Integer, afterContPosPos As Integer


        Try

            reqHwpCtrl.UtilHwp.MoveParaBegin()

            reqHwpCtrl.UtilHwp.GetPos(beforeContPosListPos, beforeContPosParaPos, beforeContPosPos)
            Dim strText As String = ""
            reqHwpCtrl.UtilHwp.MoveParaBegin()
            reqHwpCtrl.UtilHwp.GetTextPara(strText)
            ' For Current data the insertion point is just before the first "<개정", "<신설" or "<"
            ' plus digits found by GetContentsHistory; without such a marker it is the paragraph
            ' end. Other data types use the paragraph end.
            If revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.Current Then
                Dim contStr As String = ""
                reqHwpCtrl.UtilHwp.GetTextPara(contStr)
                beforeContPosPos = GetContentsHistory(contStr)
                If beforeContPosPos >= 0 Then
                    reqHwpCtrl.UtilHwp.SetPos(beforeContPosListPos, beforeContPosParaPos, beforeContPosPos)
                Else
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.GetPos(beforeContPosListPos, beforeContPosParaPos, beforeContPosPos)
                End If

            Else
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.GetPos(beforeContPosListPos, beforeContPosParaPos, beforeContPosPos)
            End If
            ' A paragraph ending in ">" with a "<" in it is then placed at the last "<" instead,
            ' one character earlier when getBlank reports blanks in the text before it; "내용 <신설>"
            ' puts the offset at 3 before that check.
            If strText.Trim.EndsWith(">") And strText.Contains("<") Then
                beforeContPosPos = strText.LastIndexOf("<")
                ' <신설 2014.5.1> 앞의 빈칸 문제 처리.
                Dim prevCont As String = strText.Substring(0, strText.LastIndexOf("<"))
                If beforeContPosPos > 0 And UtilString.getBlank(prevCont, False).Length > 0 Then
                    beforeContPosPos = beforeContPosPos - 1
                End If
                reqHwpCtrl.UtilHwp.SetPos(beforeContPosListPos, beforeContPosParaPos, beforeContPosPos)
            End If

            ' The content goes in with a leading space, and the range from the chosen point to the
            ' cursor is selected.
            reqHwpCtrl.UtilHwp.InsertText(" " & revCmdGrp.Contents.ToString.Trim())
            reqHwpCtrl.UtilHwp.GetPos(afterContPosListPos, afterContPosParaPos, afterContPosPos)
            reqHwpCtrl.UtilHwp.SelectText(beforeContPosParaPos, beforeContPosPos, afterContPosParaPos, afterContPosPos)

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Reports whether the part's index symbol lies within the current index block: the block from
    ''' the cursor is selected to learn its last paragraph, then the symbol is searched. With the
    ''' cursor in paragraph 4 and the block ending in 7, landing in 6 gives True and landing in 9
    ''' gives False. The result depends only on the paragraph the cursor reaches after the search.
    ''' </summary>
    Protected Function IsNewArea(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart, Optional bTop As Boolean = True) As Boolean
        Dim rtnBool As Boolean
        Dim tmpListPosList As Integer, tmpListParaPos As Integer, tmpListPosi As Integer
        Dim indexPosList As Integer, indexParaPos As Integer, indexPosi As Integer
        Dim tmpPosList As Integer, tmpParaPos As Integer, tmpPosi As Integer

        Try
            reqHwpCtrl.UtilHwp.GetPos(tmpListPosList, tmpListParaPos, tmpListPosi)

            ' 2013-01-17
            ' DocItem 처리  때문에...
            If reqPart.m_indx_type = LawPartType.ItemCode And reqPart.m_item_mno = 1 Then
                LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)
            Else
                LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
            End If
            reqHwpCtrl.UtilHwp.GetPos(indexPosList, indexParaPos, indexPosi)

            ' 처리시...
            ' 현재 위치에서 항/호에 대한 위치 정보를 찾고 번호에서 작업 현재 위치의 앞의 라인 번호.
            ' 항목 번호가 존재할 경우와 존재하지 않을 경우 구분.

            rtnBool = reqHwpCtrl.UtilHwp.findText(reqPart.m_indx_symb)

            reqHwpCtrl.UtilHwp.GetPos(tmpPosList, tmpParaPos, tmpPosi)

            If tmpListParaPos <= tmpParaPos And indexParaPos >= tmpParaPos Then
                rtnBool = True
            Else
                rtnBool = False
            End If

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

        Return rtnBool
    End Function

    ''' <summary>
    ''' 신설 조문 처리.
    ''' </summary>
    ''' <param name="reqHwpCtrl">처리를 행하는 Hwp Control.</param>
    ''' <param name="revCmdGrp"></param>
    ''' <param name="revCmdPart"></param>
    ''' <remarks></remarks>
    Public Sub TransNewContent(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdGrp As RevCommandGroup, ByVal revCmdPart As RevCommandPart, Optional bTop As Boolean = True)

        ' Dispatches new content by area: All and PART_MAIN go to TransNewExec; FormerSub and
        ' PART_COND append the group's content to each part's paragraph through TransNewAfter and
        ' color it; other areas change nothing.
        Dim firstItemNo As LawPartType, firstItemMNo As Integer, firstItemSNo As Integer
        Dim strCheck As String

        Try
            If revCmdPart.m_rev_area = LawRevPartArea.All Or _
                revCmdPart.m_rev_area = LawRevPartArea.PART_MAIN Then
                ' article content일때 mix와 같은 방식으로 처리 한다.
                ' article content의 경우 발생한 것들 중에서 조문에 대해서 발생하는 것들이 있다이에 대해서 대처를 해야한다.

                TransNewExec(reqHwpCtrl, revCmdPart, bTop)

                Exit Sub

            ElseIf revCmdPart.m_rev_area = LawRevPartArea.FormerSub Or _
                 revCmdPart.m_rev_area = LawRevPartArea.PART_COND Then

                For Each prevLawPart As LawPart In revCmdPart.m_revv_law_list
                    If Not bTop Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, 0, 0)
                    End If
                    ' A failed index search falls back to the stored paragraph, whose index is
                    ' parsed; the append then happens at that paragraph.
                    If Not HwpPositionController.findIndexPosition(reqHwpCtrl, prevLawPart, , , , , True, True) Then
                        reqHwpCtrl.UtilHwp.SetPos(prevLawPart.m_pos_list, prevLawPart.m_pos_para, 0)
                        strCheck = reqHwpCtrl.UtilHwp.GetParaText(-1)
                        IndexParser.getIndexInfo(strCheck, firstItemNo, firstItemMNo, firstItemSNo)
                        If prevLawPart.m_indx_type = firstItemNo And prevLawPart.m_item_mno = firstItemMNo And prevLawPart.m_item_sno = firstItemSNo Then
                        End If

                    End If
                    TransNewAfter(reqHwpCtrl, revCmdGrp)
                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)
                Next
                Exit Sub
            End If

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts new law parts at their place. For each part IsNewArea tells whether the index sits
    ''' in the current block; if so an existing paragraph or block is replaced or a new paragraph
    ''' opened, otherwise the insertion point is found by walking siblings. TransNew then writes the
    ''' text and ContentColorStyle colors it.
    ''' </summary>
    Private Sub TransNewExec(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdPart As RevCommandPart, Optional bTop As Boolean = True)
        Dim bFind As Boolean = False
        Dim ipPosListHistory As Integer, ipPosParaHistory As Integer, ipPosiHistory As Integer
        Dim ipPosList As Integer


        Try
            Dim bMove As Boolean = False
            For Each newPart As LawPart In revCmdPart.m_revv_law_list
                ' bMove turns True once any part so far has a root of type JO or NAME_AD and stays
                ' True for the remaining parts; it makes the replacement below select the whole
                ' paragraph instead of the index block.
                Dim rootLaw As LawPart = newPart.getRootLaw()

                If bMove = False AndAlso rootLaw IsNot Nothing Then
                    If rootLaw.m_indx_type = LawPartType.JO OrElse _
                        rootLaw.m_indx_type = LawPartType.NAME_AD Then
                        bMove = True
                    End If

                End If
                If Not bTop Then
                    reqHwpCtrl.UtilHwp.SetPos(newPart.m_pos_list, 0, 0)
                End If

                ' IsNewArea moves the cursor, so with bTop False it is put back at the start of
                ' the part's stored list afterwards.
                Dim bAreaInsert As Boolean = IsNewArea(reqHwpCtrl, newPart, bTop)

                If Not bTop Then
                    reqHwpCtrl.UtilHwp.SetPos(newPart.m_pos_list, 0, 0)
                End If

                If bAreaInsert Then
                    ' Types below NAME skip the first index search and go straight to the history
                    ' search below.
                    If newPart.m_indx_type < LawPartType.NAME Then
                        bFind = False
                    Else
                        bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, newPart, , , , , False, True)
                    End If


                    ' Not found: a second search records history positions; if that fails too, a
                    ' new paragraph is opened after a non-empty paragraph or one with an object.
                    ' If it succeeds, MainForm opens a new paragraph and other views add a line
                    ' break after a non-empty one.
                    If Not bFind Then
                        bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, newPart, ipPosListHistory, ipPosParaHistory, ipPosiHistory, ipPosList, False, True)

                        If Not bFind Then
                            If reqHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                                reqHwpCtrl.UtilHwp.MoveParaEnd()
                                reqHwpCtrl.UtilHwp.InsertEnter()
                            End If
                        ElseIf workViewType = LawViewType.MainForm Then
                            reqHwpCtrl.UtilHwp.InsertEnter()
                        ElseIf reqHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                            reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        End If

                    Else

                        ' Found: the existing index block, or the whole paragraph when bMove is
                        ' set, is deleted before rewriting.
                        If Not bMove AndAlso newPart.m_indx_type >= LawPartType.NAME Then
                            ' 조문에서의...
                            ' 번호를 삭제 처리 한다.

                            If newPart.m_indx_type = LawPartType.ItemCode And newPart.m_item_mno = 1 Then
                                LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)
                            Else
                                LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
                            End If
                        Else
                            ' 부칙에서의 처리
                            reqHwpCtrl.UtilHwp.MoveParaBegin()
                            reqHwpCtrl.UtilHwp.HwpRun("Select")
                            reqHwpCtrl.UtilHwp.MoveParaEnd()
                        End If
                        reqHwpCtrl.UtilHwp.Delete()

                        ' Except for the first ItemCode, a line break is put at the paragraph
                        ' start when text remains there, so the new part gets its own line.
                        If Not (newPart.m_indx_type = LawPartType.ItemCode And newPart.m_item_mno = 1) Then
                            reqHwpCtrl.UtilHwp.MoveParaBegin()
                            Dim paraText As String = ""
                            reqHwpCtrl.UtilHwp.GetTextPara(paraText)
                            If paraText.Trim.Length > 0 Then
                                reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            End If
                        End If
                    End If
                    ' Types below NAME are written from the command part's revised data, others
                    ' from the law part with its children.
                    If newPart.m_indx_type < LawPartType.NAME Then
                        TransNew(reqHwpCtrl, revCmdPart)
                    Else
                        TransNew(reqHwpCtrl, newPart)
                    End If

                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)

                Else
                    ' 항에 대한 처리.
                    bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, newPart, ipPosListHistory, ipPosParaHistory, ipPosiHistory, ipPosList, False, True)
                    ' Outside the current block: if the part's index is not found, the parent is
                    ' located, the cursor moves to the next paragraph and walks down over siblings
                    ' of the same type numbered lower.
                    If Not bFind Then
                        ' 비정상 적인 경우 처리
                        bFind = HwpPositionController.findIndexPosition(reqHwpCtrl, newPart.m_pppp_lawi, ipPosListHistory, ipPosParaHistory, ipPosiHistory, ipPosList, False, True)
                        reqHwpCtrl.UtilHwp.MoveNextPara()

                        Dim strText As String = ""
                        Dim iIndexType As LawPartType = Nothing, iItemMno As Integer, iItemSno As Integer
                        ' The walk ends at a paragraph that is not a lower-numbered sibling of
                        ' the same type, or at the end of the document.
                        Do While True
                            strText = reqHwpCtrl.UtilHwp.GetParaText(-1)
                            IndexParser.getIndexInfo(strText, iIndexType, iItemMno, iItemSno)

                            ' Lower means a smaller main number, or the same main number and a
                            ' smaller sub number, since And binds tighter than Or. Example:
                            ' inserting item 3 where items 1 and 2 are followed by item 4 stops at
                            ' item 4, steps back and ends at the end of item 2.
                            If iIndexType = newPart.m_indx_type And _
                                (iItemMno < newPart.m_item_mno Or iItemMno = newPart.m_item_mno And _
                                    iItemSno < newPart.m_item_sno) Then
                                ' If there is no next paragraph the walk ends at the end of the
                                ' current one.
                                If Not reqHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0) Then
                                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                                    Exit Do
                                End If
                            Else
                                reqHwpCtrl.UtilHwp.MovePrevPara()
                                reqHwpCtrl.UtilHwp.MoveParaEnd()
                                Exit Do
                            End If
                        Loop

                    End If
                    If newPart.m_indx_type < LawPartType.NAME Then
                        TransNew(reqHwpCtrl, revCmdPart)
                    Else
                        ' In MainForm a new paragraph is opened before writing parts of type NAME
                        ' and above.
                        If workViewType = LawViewType.MainForm Then
                            reqHwpCtrl.UtilHwp.InsertEnter()
                        End If

                        TransNew(reqHwpCtrl, newPart)
                    End If
                    ContentColorStyle(reqHwpCtrl, LawWorkDetType.ModifiedJoMun)

                End If
            Next

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes one new law part and its children at the cursor, leaving the whole insertion
    ''' selected.
    ''' </summary>
    Private Sub TransNew(ByVal reqHwpCtrl As LEHwpEdit, ByVal modPart As LawPart)
        Dim prevPosListPos As Integer, prevPosParaPos As Integer, prevPosInPara As Integer
        Dim afterPosListPos As Integer, afterPosParaPos As Integer, afterPosInPara As Integer
        Dim typoStr As String = ""

        Try
            Dim findDocItemType As LawPartType = Nothing, findDocItemMNo As Integer, findDocItemSNo As Integer

            ' The first ItemCode is written where the cursor is, with no indentation text and no
            ' check of the paragraph.
            If modPart.m_indx_type = LawPartType.ItemCode And modPart.m_item_mno = 1 Then
                typoStr = ""
            Else
                If workViewType = LawViewType.MainForm Or workViewType = LawViewType.NewsForm Then
                    typoStr = IndexParser.ITEM_TYPE_INDT_TEXT(modPart.m_indx_type, 0)
                End If
                ' 부칙일 경우와 개정문 전부 개정일 때...
                If reqHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                    ' Otherwise a non-empty paragraph under the cursor is compared with the new
                    ' part by index: same type and numbers clear it for overwriting; a higher
                    ' existing number gets a new line inserted before it; a lower one gets a new
                    ' line after it; a different type also gets a new line after it. Example: new
                    ' item 3 on a paragraph holding item 5 goes above it.
                    IndexParser.getIndexInfo(reqHwpCtrl.UtilHwp.GetParaText(-1), findDocItemType, findDocItemMNo, findDocItemSNo)
                    If modPart.m_indx_type = findDocItemType Then
                        If modPart.m_item_mno = findDocItemMNo And modPart.m_item_sno = findDocItemSNo Then
                            reqHwpCtrl.UtilHwp.ClearPara()
                        ElseIf modPart.m_item_mno < findDocItemMNo Or (modPart.m_item_mno = findDocItemMNo And modPart.m_item_sno < findDocItemSNo) Then
                            reqHwpCtrl.UtilHwp.MoveParaBegin()
                            reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            reqHwpCtrl.UtilHwp.MovePrevPara()
                        ElseIf modPart.m_item_mno > findDocItemMNo Or (modPart.m_item_mno = findDocItemMNo And modPart.m_item_sno > findDocItemSNo) Then
                            reqHwpCtrl.UtilHwp.MoveParaEnd()
                            reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        Else
                            ' 부칙 처리시 조건 절 추가.
                        End If
                    Else
                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                    End If
                End If

            End If

            ' Start of the inserted text; the final selection runs from here to the end after the
            ' children.
            reqHwpCtrl.UtilHwp.GetPos(prevPosListPos, prevPosParaPos, prevPosInPara)
            ' append
            ' 항/호.
            If modPart IsNot Nothing AndAlso modPart.m_ctxt_cont IsNot Nothing Then
                ' append
                If workViewType = LawViewType.MainForm Then
                    ' MainForm applies the part's paragraph style and writes indentation plus
                    ' trimmed content; AT and FM views write raw content, color the paragraph blue
                    ' and align its indent via updateAttStyle; other views trim only trailing
                    ' blanks.
                    reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(modPart))
                    reqHwpCtrl.UtilHwp.InsertText(typoStr & modPart.m_ctxt_cont.Trim())
                Else
                    If revCoreData.m_view_type = LawViewType.AT Or revCoreData.m_view_type = LawViewType.FM Then
                        reqHwpCtrl.UtilHwp.InsertText(modPart.m_ctxt_cont)
                        reqHwpCtrl.UtilHwp.MoveParaBegin()
                        reqHwpCtrl.UtilHwp.SelectPara()
                        reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                        updateAttStyle(reqHwpCtrl, modPart)
                    Else
                        reqHwpCtrl.UtilHwp.InsertText(modPart.m_ctxt_cont.TrimEnd())
                    End If
                End If
            End If
            For Each listLaw As LawPart In modPart.m_child_list
                TransNewChild(reqHwpCtrl, listLaw)
            Next
            ' <개정 0000, 0000, 0000> - 문서화 용, 의미적  Api 제공 고려 필요(별도의 항목 or 검색용)
            reqHwpCtrl.UtilHwp.GetPos(afterPosListPos, afterPosParaPos, afterPosInPara)


            ' NAME parts go back to the start to get the paragraph style (MainForm) and the
            ' 14-point title font on their trimmed content.
            If modPart.m_indx_type = LawPartType.NAME Then
                reqHwpCtrl.UtilHwp.SetPos(prevPosListPos, prevPosParaPos, prevPosInPara)
                If workViewType = LawViewType.MainForm Then
                    reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(modPart))
                End If
                If modPart.m_ctxt_cont IsNot Nothing Then
                    reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, modPart.m_ctxt_cont.Trim)
                End If
            End If
            reqHwpCtrl.UtilHwp.SelectText(prevPosParaPos, prevPosInPara, afterPosParaPos, afterPosInPara)
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    '2012-06-22
    Protected Sub updateAttStyle(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)

        ' 첨부 양식 변경에 대한 문제 처리.
        Dim strText As String = reqHwpCtrl.UtilHwp.GetText
        ' Matches the current paragraph's leading blanks to those of a sibling of the same index
        ' type. For IndexCode parts it walks up paragraph by paragraph for one whose text does not
        ' start with this part's symbol, stopping at the top when the paragraph number stops
        ' changing; failing that it scans the lines of the text selected on entry. Exceptions are
        ' logged and not rethrown.
        Dim iListPos As Integer = 0, iParaPos As Integer = 0, iPos As Integer = 0
        reqHwpCtrl.UtilHwp.GetPos(iListPos, iParaPos, iPos)

        Dim prevParaPos As Integer = 0
        Dim prevParaFind As Boolean = False

        Dim prevPreText As String = ""

        prevParaPos = iParaPos
        Try
            Dim tmpText As String
            Dim lawIndxType As LawPartType

            Dim paraCurrText As String
            Dim rtnStr As String

            Do
                reqHwpCtrl.UtilHwp.MovePrevPara()
                paraCurrText = reqHwpCtrl.UtilHwp.GetParaText(-1)

                If reqPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    lawIndxType = IndexParser.ITEM_LIST_TYPE(paraCurrText)

                    ' 같은 문자열 시작...
                    If lawIndxType = reqPart.m_indx_type Then
                        If paraCurrText.Trim.IndexOf(reqPart.m_indx_symb) = 0 Then
                            ' 해당 문장이 동일한 항목.
                        Else
                            prevParaFind = True
                            prevPreText = UtilString.getBlank(paraCurrText, True)
                            Exit Do
                        End If
                    End If

                End If
                If prevParaPos = reqHwpCtrl.UtilHwp.GetPara Then
                    Exit Do
                Else
                    prevParaPos = reqHwpCtrl.UtilHwp.GetPara
                End If
            Loop

            ' Fallback: the first line of the entry selection with the same index type that does
            ' not begin with this symbol supplies the indent.
            If Not prevParaFind Then
                rtnStr = ""
                Dim tmpArr() As String = strText.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                For Each tmpText In tmpArr
                    lawIndxType = IndexParser.ITEM_LIST_TYPE(tmpText)

                    ' 같은 문자열 시작...
                    If reqPart.m_indx_type = lawIndxType Then
                        If tmpText.Trim.IndexOf(reqPart.m_indx_symb) = 0 Then
                            ' 해당 문장이 동일한 항목.
                        Else
                            rtnStr = tmpText.Trim
                            prevPreText = UtilString.getBlank(tmpText, True)
                            Exit For
                        End If

                    End If
                Next
            End If

            reqHwpCtrl.UtilHwp.SetPos(iListPos, iParaPos, 0)
            reqHwpCtrl.UtilHwp.MoveParaBegin()
            Dim temPreText As String = reqHwpCtrl.UtilHwp.GetParaText(-1)
            Dim temActPreText As String = UtilString.getBlank(temPreText, True)


            ' The difference is made up at the paragraph start: 4 leading blanks against a
            ' sibling's 2 deletes 2 characters; 1 against 3 inserts the sibling's last 2. If no
            ' sibling was found the target is empty and every leading blank is deleted. The cursor
            ' ends at the paragraph start.
            If temActPreText.Length > prevPreText.Length Then
                For i As Integer = 0 To temActPreText.Length - prevPreText.Length - 1
                    reqHwpCtrl.UtilHwp.Delete()
                Next
            ElseIf temActPreText.Length < prevPreText.Length Then
                reqHwpCtrl.UtilHwp.InsertText(prevPreText.Substring(temActPreText.Length))
            End If
            reqHwpCtrl.UtilHwp.SetPos(iListPos, iParaPos, 0)

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 신설 조문 처리.
    ''' </summary>
    ''' <param name="reqHwpCtrl">처리를 행하는 Hwp Control.</param>
    ''' <param name="revCmdPart"></param>
    ''' <remarks></remarks>
    Private Sub TransNew(ByVal reqHwpCtrl As LEHwpEdit, ByVal revCmdPart As RevCommandPart)
        ' Writes a command part's revised text as a new paragraph and selects it. In MainForm it
        ' needs at least one new law part, whose type gives the indentation and style.
        Dim prevPosListPos As Integer, prevPosParaPos As Integer, prevPosInPara As Integer
        Try
            Dim typoStr As String = ""

            If workViewType = LawViewType.MainForm Then
                typoStr = IndexParser.ITEM_TYPE_INDT_TEXT(revCmdPart.m_revv_law_list(0).m_indx_type, 0)
            End If
            ' 개정문 전부 개정일 때...
            reqHwpCtrl.UtilHwp.InsertEnter(True)
            ' InsertEnter(True) opens the paragraph first; its start is remembered for the title
            ' font.
            reqHwpCtrl.UtilHwp.GetPos(prevPosListPos, prevPosParaPos, prevPosInPara)
            ' append
            ' 항/호.
            If revCmdPart.m_revv_data IsNot Nothing Then
                ' append
                If workViewType = LawViewType.AT Or workViewType = LawViewType.FM Then
                    ' AT and FM shade the paragraph blue; every view then sets left alignment and
                    ' applies the title font to the trimmed text from the remembered start.
                    reqHwpCtrl.UtilHwp.InsertText(typoStr & revCmdPart.m_revv_data.Trim)
                    reqHwpCtrl.UtilHwp.SelectPara()
                    reqHwpCtrl.UtilHwp.setShadeColor(RGB(0, 0, 255))
                Else
                    reqHwpCtrl.UtilHwp.InsertText(typoStr & revCmdPart.m_revv_data.Trim())
                End If
                If workViewType = LawViewType.MainForm Then
                    reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(revCmdPart.m_revv_law_list.Item(0)))
                End If
                ' 정렬.
                reqHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                reqHwpCtrl.UtilHwp.SetPos(prevPosListPos, prevPosParaPos, prevPosInPara)
                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, revCmdPart.m_revv_data.Trim)
            End If


            ' The selection runs from the start of the current paragraph to the cursor.
            reqHwpCtrl.UtilHwp.GetPos(prevPosListPos, prevPosParaPos, prevPosInPara)
            reqHwpCtrl.UtilHwp.SelectText(prevPosParaPos, 0, prevPosParaPos, prevPosInPara)
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes a child law part and then, depth first, its own children, so they follow their parent
    ''' in document order. The first ItemCode writes nothing itself; MainForm opens a new paragraph
    ''' with indentation, style and the content stripped of revision history; other views add a line
    ''' break after a non-empty paragraph or one with an object and write the content, except
    ''' SubTitleCode parts.
    ''' </summary>
    Private Sub TransNewChild(ByVal reqHwpCtrl As LEHwpEdit, ByVal reqPart As LawPart)
        Dim typoStr As String
        Try
            typoStr = ""
            If reqPart.m_indx_type = LawPartType.ItemCode And reqPart.m_item_mno = 1 Then
                typoStr = " "

            ElseIf workViewType = LawViewType.MainForm Then
                reqHwpCtrl.UtilHwp.InsertEnter()
                typoStr = IndexParser.ITEM_TYPE_INDT_TEXT(reqPart.m_indx_type, 0)
                reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(reqPart))
                reqHwpCtrl.UtilHwp.InsertText(typoStr & IndexStyleUtil.RemoveRevisionHistory(reqPart.m_ctxt_cont.Trim, revCoreData.workspaceDataList.LawMainDataType))
            ElseIf Not reqPart.m_cont_type = LawCommonCd.NoSymbolType.SubTitleCode Then
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                If reqHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                End If
                reqHwpCtrl.UtilHwp.InsertText(IndexStyleUtil.RemoveRevisionHistory(reqPart.m_ctxt_cont, revCoreData.workspaceDataList.LawMainDataType))

            End If
            ' In AT and FM views the paragraph is colored blue and its indent aligned through
            ' updateAttStyle, even when nothing was written.
            If workViewType = LawViewType.AT Or workViewType = LawViewType.FM Then
                reqHwpCtrl.UtilHwp.SelectPara()
                reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                updateAttStyle(reqHwpCtrl, reqPart)
            End If

            For Each reqCurrPart As LawPart In reqPart.m_child_list
                TransNewChild(reqHwpCtrl, reqCurrPart)
            Next

        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '2013-04-03, 이동 처리 시 기존 번호 not 관련된 부분 수정 처리.
    Protected Sub TransMove(ByVal reqHwpCtrl As LEHwpEdit, ByVal LawRevPart As RevCommandPart, Optional bTop As Boolean = True)
        ' 이동 처리 방법.
        ' 1) 신구 대조표에서 해당 조문을 추출.
        ' 2) 하위 lawi내역 추출.
        ' 3) 해당 lawi내역을 실제 조문에서 찾기.
        ' 4) 실제 조문 찾은 후 해당 내역 삭제.
        ' 5) 이동 내역을 적절한 위치에 입력 처리.
        '    - 이동에 대한 우선순위(향후 사용자 설정에 의한 부분 변경 적용.
        '      1. 이동 cmd에 해당하는 항목이 존재하면 근방으로 이동.
        '      2. 원본에서의 번호를 찾는다.
        ' 6) 기타 임시부분의 처리 방법 구사 처리.
        Dim iListPosList As Integer, iListParaPos As Integer, iListPosi As Integer
        ' Moves law parts in three phases. First each old part in m_curr_law_list is copied into a
        ' scratch editor and renumbered with the symbol of the matching m_revv_law_list entry.
        ' Then each new location has its existing block deleted, or an insertion point found, and
        ' the copy is inserted. Last, parts whose content did not differ get a "<symbol> 삭제" line
        ' at their old place.
        Dim tmpParaPosList As Integer, tmpParaParaPos As Integer, tmpParaPosi As Integer
        Dim strArrayList As List(Of String) = New List(Of String)
        Dim sameLaw As LawPart
        Dim movePartList As List(Of LawPart) = New List(Of LawPart)

        Dim reqTmpHwp As LEHwpEdit

        Try
            reqTmpHwp = New LEHwpEdit()
            Dim movePartStr As String
            Dim currLaw As LawPart, prevLaw As LawPart
            Dim tmpCont As String

            Try
                ' strArrayList stays aligned with m_revv_law_list: every index with a matching new
                ' part adds exactly one entry, an empty string when the old part cannot be found,
                ' because the second phase reads it by the same index.
                For i As Integer = 0 To LawRevPart.m_curr_law_list.Count - 1
                    currLaw = LawRevPart.m_curr_law_list.Item(i)

                    ' 조문에 대한 이동 내역으로 변경...

                    If LawRevPart.m_revv_law_list.Count > i Then
                        prevLaw = LawRevPart.m_revv_law_list.Item(i)
                    Else
                        Continue For
                    End If

                    Dim tmpContTitlePosi As String

                    If Not HwpPositionController.findIndexPosition(reqHwpCtrl, currLaw, , , , , True, True) Then
                        strArrayList.Add("")
                        Continue For
                    End If

                    ' The old paragraph's leading blanks are the default text put before the
                    ' copy's first line.
                    tmpContTitlePosi = UtilString.getBlank(reqHwpCtrl.UtilHwp.GetParaText(-1), True)

                    ' 전부 이동.
                    If currLaw.m_indx_type = LawPartType.ItemCode And currLaw.m_item_mno = 1 Then
                        ' The block is copied with the fourth flag of SelectBlockIdxCont set; the
                        ' deletion in the second phase selects with it cleared.
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, True)

                    Else
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, True)

                    End If

                    tmpCont = reqHwpCtrl.UtilHwp.GetData(True)
                    reqTmpHwp.UtilHwp.SetData(tmpCont)
                    reqTmpHwp.UtilHwp.MoveFileTop()

                    reqTmpHwp.UtilHwp.MoveParaBegin()

                    ' 조문 첫줄 앞에 삽입 text 처리.
                    If workViewType = LawViewType.MainForm Then
                        ' MainForm replaces that leading text with the indentation for the new
                        ' part's type, or a single space for the first ItemCode.
                        tmpContTitlePosi = IndexParser.ITEM_TYPE_INDT_TEXT(prevLaw.m_indx_type, 0)
                        If prevLaw.m_indx_type = LawPartType.ItemCode AndAlso prevLaw.m_item_mno = 1 Then
                            tmpContTitlePosi = " "
                        End If
                    End If
                    reqTmpHwp.UtilHwp.InsertText(tmpContTitlePosi)

                    ' Renumbering: the old symbol is found in the copy and the new one inserted at
                    ' the match. A first ItemCode whose symbol is not printed has no old symbol,
                    ' so the new one plus a space goes after a ")" or blank, or at the end of the
                    ' first paragraph.
                    If currLaw.m_indx_type = LawPartType.ItemCode AndAlso currLaw.m_item_mno = 1 Then
                        If currLaw.m_is_indx_symb_prn Then
                            ' 항 시작때 항검색 e
                            If reqTmpHwp.UtilHwp.findText(currLaw.m_indx_symb) Then
                                reqTmpHwp.UtilHwp.InsertText(prevLaw.m_indx_symb)
                            End If
                        Else
                            ' 호시작때 항검색
                            If reqTmpHwp.UtilHwp.findText(")") Or reqTmpHwp.UtilHwp.findText(" ") Then
                                reqTmpHwp.UtilHwp.MoveRight()
                            Else
                                reqTmpHwp.UtilHwp.MoveParaEnd()
                            End If
                            reqTmpHwp.UtilHwp.InsertText(prevLaw.m_indx_symb & " ")
                        End If
                    Else
                        If reqTmpHwp.UtilHwp.findText(currLaw.m_indx_symb) Then
                            reqTmpHwp.UtilHwp.InsertText(prevLaw.m_indx_symb)
                        End If
                    End If

                    ' 문서 첫줄의 위치를 Document Type에 따른 입력처리.
                    reqTmpHwp.UtilHwp.MoveFileTop()
                    ' The new symbol gets the title font for NAME parts and, in MainForm,
                    ' underline with a light cyan shade, then the modification color.
                    If reqTmpHwp.UtilHwp.findText(prevLaw.m_indx_symb) Then
                        ' title...
                        ' 영역 따로 처리.
                        If prevLaw.m_indx_type = LawPartType.NAME Then
                            reqTmpHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                        End If

                        If workViewType = LawViewType.MainForm Then
                            reqTmpHwp.UtilHwp.setUnderLine(True)
                            reqTmpHwp.UtilHwp.setShadeColor(RGB(204, 255, 255))
                        End If
                        ContentColorStyle(reqTmpHwp, LawWorkDetType.ModifiedJoMun)
                    End If

                    reqTmpHwp.UtilHwp.NTrim(True)

                    ' The move note goes at the end of the copy for NAME parts and at the end of
                    ' its first paragraph otherwise; in MainForm it is GetMoveString's text in the
                    ' user-intent color unless the old content starts with "삭제", and NAME parts
                    ' then get style 9.
                    If currLaw.m_indx_type = LawPartType.NAME Then
                        reqTmpHwp.UtilHwp.MoveFileEnd()
                    Else
                        reqTmpHwp.UtilHwp.MoveFileTop()
                        reqTmpHwp.UtilHwp.MoveParaEnd()
                    End If

                    If workViewType = LawViewType.MainForm Then
                        ' 이동 관련 해당 문장을 추가해 준다.
                        If currLaw.m_ctxt_cont IsNot Nothing AndAlso Not currLaw.m_ctxt_cont.StartsWith("삭제") Then
                            movePartStr = Me.GetMoveString(currLaw)
                            reqTmpHwp.UtilHwp.InsertColorText(movePartStr, LawComGlobal.cRevColorUserIntent)
                            If currLaw.m_indx_type = LawPartType.NAME Then
                                reqTmpHwp.UtilHwp.ApplyStyle(9)
                            End If
                        End If
                    End If

                    strArrayList.Add(reqTmpHwp.UtilHwp.GetData(False))

                    ' Parts whose counterpart from IndexParser.getSameIndex is missing or has no
                    ' diff properties are queued in movePartList for the final phase.
                    sameLaw = IndexParser.getSameIndex(currLaw)

                    ' Move가 처리가 되었으나 내용이 같을 경우 다시 작성해 주어야한다.
                    ' 항과 호.
                    If sameLaw Is Nothing OrElse sameLaw.m_diff_prop_list Is Nothing OrElse sameLaw.m_diff_prop_list.Count = 0 Then
                        movePartList.Add(currLaw)
                    End If
                Next

            Catch ex As Exception
                Throw ex
            Finally
                ' The scratch editor is disposed here, before the insertion phase, whether or not
                ' copying succeeded.
                reqTmpHwp.Dispose()
            End Try

            ' Second phase, by new location; indexes beyond m_curr_law_list stop it.
            For i As Integer = 0 To LawRevPart.m_revv_law_list.Count - 1
                currLaw = LawRevPart.m_revv_law_list.Item(i)
                If LawRevPart.m_curr_law_list.Count <= i Then
                    Exit For
                End If

                ' 몇번째인지 찾아서 조문을 제거 한다.
                ' 해당 위치에 찾아서 처리하고 전체 검색한다.

                movePartStr = strArrayList.Item(i)

                ' If the new index already exists its block is deleted and the copy goes in its
                ' place. Finding it on the first paragraph of the first list ends the whole
                ' method, skipping later parts and the final phase.
                If HwpPositionController.findIndexPosition(reqHwpCtrl, currLaw, , , , , True, True) Then
                    reqHwpCtrl.UtilHwp.GetPos(iListPosList, iListParaPos, iListPosi)
                    If iListPosList = 0 And iListParaPos = 0 Then
                        Exit Sub
                    End If

                    If currLaw.m_indx_type = LawPartType.ItemCode And currLaw.m_item_mno = 1 Then
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)
                    Else
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)

                    End If

                    reqHwpCtrl.UtilHwp.Delete()
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                Else
                    ' Otherwise an insertion point is chosen from where the new part's next
                    ' sibling is.
                    Dim findPara As Integer = 0
                    ' 이동 내역 삽입 위치 찾기.
                    If currLaw.m_next_lawi Is Nothing Then
                        ' 첫째 항 삽입.
                        ' 부칙의 경우 문서의 마지막.
                        If currLaw.m_indx_type <= LawPartType.NAME And currLaw.m_indx_type >= LawPartType.NULL Then
                            ' No next sibling: types from NULL to NAME go to the end of the
                            ' document; others go after the last content of their parent, if the
                            ' parent can be found.
                            reqHwpCtrl.UtilHwp.MoveFileBottom()

                            reqHwpCtrl.UtilHwp.MoveParaEnd()
                        Else
                            ' 이동 전에 있었던 항 안으로 들어가야 한다.
                            ' 빈 항 처리시...
                            If currLaw.m_pppp_lawi IsNot Nothing Then
                                ' 기존 위치로
                                If HwpPositionController.findIndexPosition(reqHwpCtrl, currLaw.m_pppp_lawi, , , , , True, True) Then
                                    HwpPositionController.moveLastContents(reqHwpCtrl)
                                End If

                            End If
                        End If
                    Else
                        ' Next sibling itself moving: the sibling chain is rewound from the
                        ' connected part to its first member, then walked forward until a member
                        ' sorts at or after this part (compare for a different type, main then sub
                        ' number for the same type); the copy goes at the end of the paragraph
                        ' before it. Both walks stop after 2000 steps.
                        If DiffUtils.hasDiffType(currLaw.m_next_lawi, LawRevPartType.MOVE_REVT) Then
                            ' 단순 위치 처리.
                            ' 이전 내역 처리시 삭제에 대한 처리 확인 필요.
                            If currLaw.m_conn_lawi IsNot Nothing Then
                                Dim nextLaw As LawPart
                                nextLaw = currLaw.m_conn_lawi
                                Dim cnt As Integer = 0

                                While nextLaw IsNot Nothing AndAlso Not cnt > 2000
                                    cnt = cnt + 1
                                    If nextLaw.m_prev_lawi Is Nothing Then
                                        Exit While
                                    End If
                                    nextLaw = nextLaw.m_prev_lawi
                                End While
                                If nextLaw IsNot Nothing Then
                                    cnt = 0
                                    Dim bFind As Boolean = False
                                    While Not (cnt > 2000 Or nextLaw.m_next_lawi Is Nothing)
                                        cnt = cnt + 1

                                        ' 이동 데이터 처리.
                                        If Not nextLaw.m_indx_type = currLaw.m_indx_type Then
                                            ' sorting
                                            If nextLaw.compare(currLaw) >= 0 Then
                                                bFind = True
                                                Exit While
                                            End If
                                        Else
                                            If nextLaw.m_item_mno > currLaw.m_item_mno Or _
                                                 (nextLaw.m_item_mno = currLaw.m_item_mno And _
                                                     nextLaw.m_item_sno >= currLaw.m_item_sno) Then
                                                bFind = True
                                                Exit While
                                            End If
                                        End If

                                        nextLaw = nextLaw.m_next_lawi
                                    End While

                                    If bFind And HwpPositionController.findIndexPosition(reqHwpCtrl, nextLaw, , , , , True, True) Then
                                        reqHwpCtrl.UtilHwp.MovePrevPara()
                                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                                    End If

                                End If
                            End If
                        Else
                            ' Next sibling not moving: up to 12 following siblings are tried, then
                            ' up to 12 ancestors; a hit puts the cursor at the end of the
                            ' paragraph before it. With no hit the copy goes at the end of the
                            ' document.
                            Dim bFind As Boolean = False
                            Dim nextLaw As LawPart
                            nextLaw = currLaw.m_next_lawi
                            Dim cnt As Integer = 0

                            While nextLaw IsNot Nothing

                                ' Parts from NULL up to, but not including, DocTitle
                                ' count as found even when the index search fails. The text
                                ' then goes in before the paragraph the cursor is on.
                                If HwpPositionController.findIndexPosition(reqHwpCtrl, nextLaw, , , , , True, True) Or _
                                (nextLaw.m_indx_type >= LawPartType.NULL And nextLaw.m_indx_type < LawPartType.NAME) Then
                                    reqHwpCtrl.UtilHwp.MovePrevPara()
                                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                                    bFind = True
                                    Exit While
                                End If

                                If nextLaw.m_next_lawi Is Nothing Or cnt > 10 Then
                                    Exit While
                                End If

                                nextLaw = nextLaw.m_next_lawi

                                cnt = cnt + 1
                            End While

                            If Not bFind Then

                                nextLaw = currLaw.m_pppp_lawi
                                cnt = 0
                                While nextLaw IsNot Nothing
                                    If HwpPositionController.findIndexPosition(reqHwpCtrl, nextLaw, , , , , True, True) Then
                                        reqHwpCtrl.UtilHwp.MovePrevPara()
                                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                                        bFind = True
                                        Exit While
                                    End If
                                    If nextLaw.m_pppp_lawi Is Nothing Or cnt > 10 Then
                                        Exit While
                                    End If
                                    nextLaw = nextLaw.m_pppp_lawi
                                    cnt = cnt + 1
                                End While
                            End If


                            If Not bFind Then
                                ' 문서 마지막 처리.
                                reqHwpCtrl.UtilHwp.MoveFileBottom()
                            End If
                        End If
                    End If
                End If


                ' 삭제 문자열 우선 입력 후 이동 문자열 처리.
                ' 내용이 있는 문단일 경우 신설 문장( ) 문장 입력후 처리.
                If reqHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                    ' A non-empty paragraph at the insertion point gets a new paragraph after it,
                    ' so the copy is inserted at the start of an empty one.
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.InsertEnter(True)
                End If

                reqHwpCtrl.UtilHwp.MoveParaBegin()


                ' Pastes the HWP data prepared for this index in the first phase.
                reqHwpCtrl.UtilHwp.InsertData(movePartStr)
            Next

            ' 삭제된 내용이지만 다시 입력 해줘야 하는 내용 처리.
            For Each reqLawPart As LawPart In movePartList

                ' Final phase: each queued part is found again by index, its block selected,
                ' "<symbol> 삭제" written there, and then the span from the symbol's match to the
                ' recorded block end is deleted when both lie in the same list. Parts not found
                ' are left alone.
                If HwpPositionController.findIndexPosition(reqHwpCtrl, reqLawPart, , , , , True, True) Then
                    reqHwpCtrl.UtilHwp.GetPos(iListPosList, iListParaPos, iListPosi)
                    If reqLawPart.m_indx_type = LawPartType.ItemCode And reqLawPart.m_item_mno = 1 Then
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)
                    Else
                        LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
                    End If

                    reqHwpCtrl.UtilHwp.GetPos(tmpParaPosList, tmpParaParaPos, tmpParaPosi)
                    ' perPos는 인 경우 다른 이동 내역.
                    reqHwpCtrl.UtilHwp.InsertText(reqLawPart.m_indx_symb & " 삭제")

                    reqHwpCtrl.UtilHwp.SetPos(iListPosList, iListParaPos, iListPosi)
                    If reqHwpCtrl.UtilHwp.findText(reqLawPart.m_indx_symb) Then
                        reqHwpCtrl.UtilHwp.GetPos(iListPosList, iListParaPos, iListPosi)
                    End If

                    If iListPosList = tmpParaPosList AndAlso reqHwpCtrl.UtilHwp.SelectBlock(iListParaPos, iListPosi, tmpParaParaPos, tmpParaPosi) Then
                        reqHwpCtrl.UtilHwp.Delete()
                    End If

                    If reqLawPart.m_indx_type = LawPartType.ItemCode And reqLawPart.m_item_mno = 1 Then
                        ' 호의 경우 ')' 다음으로 이동.
                    End If
                End If

            Next
        Catch ex As System.Threading.ThreadInterruptedException
            '사용자에 의하여 실행 중지
        Catch ex As System.Threading.ThreadAbortException
            '사용자에 의하여 실행 중지
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the move note for a part from its index type, main and sub numbers through
    ''' HwpLawIdx.GetMoveString; NAME parts get a line break in front so the note sits on its own
    ''' line.
    ''' </summary>
    Protected Function GetMoveString(ByVal pLawPart As LawPart) As String
        Dim hwpLawIdx As HwpLawIdx = New HwpLawIdx
        hwpLawIdx.HwpIdxType = pLawPart.m_indx_type
        hwpLawIdx.m_item_mno = pLawPart.m_item_mno
        hwpLawIdx.m_item_sno = pLawPart.m_item_sno
        Dim strMove As String = hwpLawIdx.GetMoveString()
        If pLawPart.m_indx_type = LawPartType.NAME Then
            strMove = vbCrLf & strMove
        End If
        Return strMove
    End Function

    ''' <summary>
    ''' Colors the current selection, which each Trans* step leaves over the text it wrote, and then
    ''' calls Cancel. ModifiedJoMun uses cRevColorMod and OriginalJoMun uses cRevColorOrg; any other
    ''' type only cancels.
    ''' </summary>
    Protected Sub ContentColorStyle(ByVal reqHwpCtrl As LEHwpEdit, Optional ByVal workDetType As LawWorkDetType = LawWorkDetType.ModifiedJoMun)
        Select Case workDetType
            Case LawWorkDetType.ModifiedJoMun
                reqHwpCtrl.UtilHwp.setFontColor(cRevColorMod)
            Case LawWorkDetType.OriginalJoMun
                reqHwpCtrl.UtilHwp.setFontColor(cRevColorOrg)
        End Select
        reqHwpCtrl.UtilHwp.Cancel()
    End Sub

    ''' <summary>
    ''' Returns the offset just before the first "&lt;개정", "&lt;신설" or "&lt;" followed by digits.
    ''' Regex.Match reports Index 0 when there is no match, so the result is then -1, as it is for a
    ''' marker at the very start. Example: "본문 &lt;개정 ...&gt;" has the marker at 3 and returns 2.
    ''' </summary>
    Private Function GetContentsHistory(ByVal Contents As String) As Integer
        Dim pattern As String = "<개정|<신설|<\d{1,}"
        Dim retInt As Integer = -1
        retInt = Regex.Match(Contents, pattern).Index()
        Return retInt - 1
    End Function

End Class
