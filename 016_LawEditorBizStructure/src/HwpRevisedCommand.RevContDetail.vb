' Builds the revision-statement document in an HWP editor. getNewRevContDtl writes a formatted
' title and command paragraph into an editor that the caller supplies. getRevContDetailHwp loads
' sData into its own editor, falling back to a blank template when there is no text. Its next step
' depends on the view type. In the conversion view it merges article revisions taken from sRevData
' and paints history-marked paragraphs blue. In the info view it cuts the target regions and
' splices the addendum block from sRevData back in. Both paths strip the revision mark tags and
' return the serialized document.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

Imports LawEditor.FrameWork.HwpControl

Partial Public Class HwpRevisedCommand

#Region "개정문"

    ''' <summary>
    ''' Only ConversionViewCode changes the editor. Other view types compute the strings and then
    ''' leave the document untouched. The title is the trimmed name, the term and "안". For example,
    ''' name "A " with Data1 term "T" and an empty group description gives "A T안". With MocCode,
    ''' NoneCode or UnknownCode the term is dropped, so the title is just "A안".
    ''' </summary>
    Public Shared Sub getNewRevContDtl(ByVal revCoreData As RevCoreData, ByVal hwpCtrl As LEHwpEdit, ByVal lawViewType As LawViewType)

        Dim sGrpSubDesc As String = ""
        Dim sTitle As String = ""
        Dim sRevTerm As String = ""
        Dim sRevCmd As String = ""

        ' The group description is attached to the revision term, so it appears only when the term
        ' itself is kept.
        sGrpSubDesc = UtilContents.getLawTypeAdditionalDesc(revCoreData.m_docm_grp, revCoreData.m_docm_type, revCoreData.m_docm_etcn)

        sRevTerm = UtilLawTypeNameCode.GetLawTypeData(revCoreData.m_rev_type, LawTypeDataUtil.TypeStringType.Data1, True)

        If revCoreData.m_rev_type = LawRevType.MocCode Or revCoreData.m_rev_type = LawRevType.NoneCode Or revCoreData.m_rev_type = LawRevType.UnknownCode Then

            sRevTerm = ""

        Else

            sRevTerm = String.Concat(" ", sRevTerm, sGrpSubDesc)
        End If

        ' TrimEnd removes trailing spaces from the name, so the single space that sRevTerm carries
        ' is the only gap before the term.
        sTitle = String.Concat(revCoreData.m_doc_name.TrimEnd, sRevTerm, "안")

        sRevCmd = ""
        ' The CSD document type takes priority over every revision type. If no branch matches,
        ' sRevCmd stays empty, but its paragraph and Enter are still inserted below.
        If revCoreData.m_docm_type = LawType.CSD Then
            sRevCmd = String.Concat("", revCoreData.m_doc_name.TrimEnd, " ", RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.CsdRev)
        ElseIf revCoreData.m_rev_type = LawRevType.PARTREVISION Then
            sRevCmd = String.Concat("", revCoreData.m_doc_name.TrimEnd, " ", RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev)
        ElseIf revCoreData.m_rev_type = LawRevType.ALLREVISION Then
            sRevCmd = String.Concat("", revCoreData.m_doc_name.TrimEnd, " ", RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.AllRev)
        ElseIf revCoreData.m_rev_type = LawRevType.ScattCode Then
            ' ScattCode puts the particle from getPostPosition directly after the name with no
            ' space, then a space and the Repealed tail.
            sRevCmd = String.Concat("", revCoreData.m_doc_name.TrimEnd, _
                                        "", UtilString.getPostPosition(revCoreData.m_doc_name.TrimEnd, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False), " ", RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.Repealed)

        ElseIf revCoreData.m_rev_type = LawRevType.NoneCode Then

        End If

        If lawViewType = LawViewType.ConversionViewCode Then

            ' Clearing the whole editor first makes the title the first paragraph, whatever the
            ' editor held before.
            Call hwpCtrl.UtilHwp.SelectAll()
            Call hwpCtrl.UtilHwp.Delete()

            Call hwpCtrl.UtilHwp.MoveFileTop()
            Call hwpCtrl.UtilHwp.InsertText(sTitle.TrimEnd)
            Call hwpCtrl.UtilHwp.MoveParaBegin()
            ' The title paragraph is selected so that bold, size 16 and centring apply to it
            ' alone.
            Call hwpCtrl.UtilHwp.SelectPara()

            Call hwpCtrl.UtilHwp.setFontBold(True, "")
            Call hwpCtrl.UtilHwp.setFontSize(16, "")
            Call hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

            Call hwpCtrl.UtilHwp.MoveParaEnd()
            ' A new paragraph is started here, and the formatting is reset to regular, size 14 and
            ' justified, so the command text does not inherit the title style.
            Call hwpCtrl.UtilHwp.InsertEnter(True)

            Call hwpCtrl.UtilHwp.setFontBold(False, "")
            Call hwpCtrl.UtilHwp.setFontSize(14, "")
            Call hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")

            ' This second Enter leaves a blank paragraph between the title and the command.
            Call hwpCtrl.UtilHwp.InsertEnter(True)

            Call hwpCtrl.UtilHwp.InsertText(sRevCmd)
            Call hwpCtrl.UtilHwp.MoveParaBegin()
            Call hwpCtrl.UtilHwp.SelectPara()
            Call hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
            Call hwpCtrl.UtilHwp.MoveParaEnd()
            ' The closing Enter leaves the caret on an empty paragraph after the command, ready
            ' for the content that follows.
            Call hwpCtrl.UtilHwp.InsertEnter(True)
        End If

    End Sub

    ''' <summary>
    ''' Returns the serialized HWP data. It returns an empty string when the thread is interrupted
    ''' or aborted, because those two catches swallow the exception. The outer Finally disposes the
    ''' working editor on every path.
    ''' </summary>
    Public Function getRevContDetailHwp(ByVal revCoreData As RevCoreData, ByVal sData As String, ByVal lawViewType As LawViewType, Optional ByVal sRevData As String = "", Optional ByVal bITrans As Boolean = False)

        Dim iStPos, iEdPos As Integer
        Dim iDocEdPara, iList, iAdStPara, iPageEd, iLineEd As Long
        Dim iStPara, iEdPara As Integer
        Dim iCurList, iCurPara, iCurPos As Integer
        Dim hwpCtrl As LEHwpEdit
        Dim sResult As String = ""
        Dim sSubDocType As String

        hwpCtrl = Nothing

        Try
            Try

                Dim hwpRevCmd As HwpRevisedCommand = Nothing

                Dim lstCmdPartCtx As List(Of String) = Nothing

                ' This helper instance is built from the same revCoreData fields and is used for
                ' the split-addendum step, the command-paragraph search and the target-position
                ' lookups.
                hwpRevCmd = New HwpRevisedCommand(revCoreData.m_doc_name,
                                                  revCoreData.m_docm_grp,
                                                  revCoreData.m_docm_type,
                                                  revCoreData.m_docm_subn,
                                                  revCoreData.m_rev_type,
                                                  revCoreData.m_docm_etcn)

                'fix 분리된 부칙 처리
                If revCoreData.m_view_type = LawViewType.SplitRevContSubCode Or revCoreData.m_view_type = LawViewType.RevContCode Then
                    ' The split-addendum handling is called on sData before the data is loaded
                    ' into the editor, and only for these two view types.
                    Call hwpRevCmd.fixDevideAttacheSectors(sData)
                End If

                hwpCtrl = New LEHwpEdit()
                Call hwpCtrl.UtilHwp.SetData(sData, False)

                ' After moving to the end of the document, iDocEdPara holds the paragraph index of
                ' the document end.
                Call hwpCtrl.UtilHwp.MovePos(3) 'EndPos
                Call hwpCtrl.UtilHwp.GetPos(Nothing, iDocEdPara, Nothing)

                Dim sData2 As String = hwpCtrl.UtilHwp.GetText(False)
                Dim sVaildHwp As String = ""

                ' When there is no text, or the other-tab flag is set, the blank template
                ' COM_TMPT_01 is opened instead. This replaces whatever SetData loaded, so later
                ' searches run on a valid document.
                If sData2 Is Nothing OrElse revCoreData.m_is_othr_tab Then
                    sVaildHwp = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)
                    Call hwpCtrl.UtilHwp.Open(sVaildHwp, UtilHwpCtrl.OpenModeType.modeEditMode, False)

                ElseIf sData2.Trim.Equals("") Then
                    sVaildHwp = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)
                    Call hwpCtrl.UtilHwp.Open(sVaildHwp, UtilHwpCtrl.OpenModeType.modeEditMode, False)
                End If

                sSubDocType = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)

                ' REV_PRS with a non-empty sub-name overrides the full description with that
                ' sub-name plus "령".
                If (revCoreData.m_docm_type = LawType.REV_PRS) AndAlso (revCoreData.m_docm_subn IsNot Nothing AndAlso revCoreData.m_docm_subn.Length > 0) Then
                    sSubDocType = String.Concat(revCoreData.m_docm_subn, "령")
                End If

                ' The same term list feeds both findCommandPara and getContPosHwp, so the command
                ' parts are found by a single vocabulary.
                lstCmdPartCtx = LawUtil.getAllPartTermList(revCoreData)

                Dim hwpDocCmd As LEHwpEdit = Nothing

                Call hwpCtrl.UtilHwp.MovePos(2) 'FileTop

                If lawViewType = LawViewType.ConversionViewCode Then
                    ' When a command paragraph is found, the caret goes to the start of its
                    ' paragraph. Otherwise it stays at the file top set just above.
                    If hwpRevCmd.findCommandPara(hwpCtrl, revCoreData.m_view_type, sSubDocType, iStPos, iStPara, iEdPos, iEdPara, lstCmdPartCtx) Then
                        Call hwpCtrl.UtilHwp.SetPos(0, iStPara, 0)
                    End If

                    Call hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                    Try

                        hwpDocCmd = New LEHwpEdit()
                        ' A second editor holds sRevData as the source document for the merge, and
                        ' the Finally below disposes it.
                        Call hwpDocCmd.UtilHwp.SetData(sRevData, False)

                        Call hwpDocCmd.UtilHwp.setFontBold(False, "")

                        ' The progress bar is started only when bFirstShow is -1, with a total
                        ' taken from getProgressTotCnt.
                        If (LoadingHelper.bFirstShow = -1) Then
                            LoadingHelper.ProgressBarInitSecond(0, revCoreData.m_body_ctxt_data.getProgressTotCnt, 1)
                            LoadingHelper.LoadingMessage("", "개정문 문서를 작성하고 있습니다.")
                        End If
                        getJoRevContHwp(revCoreData.m_body_ctxt_data.m_rev_grp_list,
                                        revCoreData.workspaceDataList.LawMainDataType, hwpCtrl, hwpDocCmd, bITrans)

                        If lawViewType = LawViewType.ConversionViewCode Then

                            Dim iCnt As Integer = 0
                            Dim lastPara As Integer = 0
                            Dim sHasData As String
                            Dim sCleanData As String

                            ' The last paragraph is read after the merge, so the scan covers the
                            ' newly generated content.
                            lastPara = hwpCtrl.UtilHwp.getLastPara()
                            hwpCtrl.UtilHwp.MoveFileTop()


                            ' The scan walks paragraphs from the top and stops at the addendum
                            ' title, at the last paragraph, or after more than 100000 steps,
                            ' whichever comes first.
                            Do
                                sHasData = hwpCtrl.UtilHwp.GetParaText(-1)

                                ' Spaces are removed from both sides, so a title typed with extra
                                ' or missing spaces still ends the scan.
                                If sHasData.Replace(" ", "").Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE.Replace(" ", "")) Then Exit Do

                                sCleanData = UtilString.removeRevisionHistory(sHasData) 'remove history tag


                                ' A paragraph whose trimmed text changes when history tags are
                                ' removed carried marks, so it is painted blue. A line holding an
                                ' object only has its colour changed. Other lines are replaced by
                                ' the cleaned text in blue, which also drops the tags.
                                If Not sCleanData.Trim.Equals(sHasData.Trim) Then
                                    hwpCtrl.UtilHwp.SelectPara()
                                    If hwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                                    Else
                                        hwpCtrl.UtilHwp.InsertColorText(UtilString.NTrim(sCleanData, False), RGB(0, 0, 255))
                                    End If
                                End If

                                If (hwpCtrl.UtilHwp.GetPara = lastPara) Or (iCnt > 100000) Then
                                    Exit Do
                                End If

                                iCnt += 1
                                hwpCtrl.UtilHwp.MoveNextPara()
                            Loop

                            Call hwpCtrl.UtilHwp.MoveFileBottom()

                        End If

                        Call hwpCtrl.UtilHwp.MovePos(10)
                        ' When the addendum title is found, it is centred and the neighbouring
                        ' line breaks are removed. If it is missing, nothing is reformatted.
                        If hwpCtrl.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.Down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                            Call hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                            Call hwpCtrl.UtilHwp.DeleteCrLf(0, True)

                            Call hwpCtrl.UtilHwp.MovePos(10)
                            Call hwpCtrl.UtilHwp.DeleteCrLf(1, False)

                        End If

                    Catch ex As Exception
                        Throw ex
                    Finally
                        If hwpDocCmd IsNot Nothing Then hwpDocCmd.Dispose()

                    End Try
                End If

                ' In the info view, the tail starting at the TargetFinish position is deleted
                ' before the TargetStart block. Deleting the later range first keeps the earlier
                ' paragraph indices valid. Without an "<고정>" marker the whole document is
                ' cleared.
                If lawViewType = LawViewType.InfoViewCode Then
                    If hwpCtrl.UtilHwp.GetText(False).IndexOf("<고정>") >= 0 Then

                        Call hwpRevCmd.getContPosHwp(hwpCtrl, RevionCommandContextType.TargetFinish, iStPara, iEdPara, lstCmdPartCtx, Nothing)

                        ' A range is deleted only when it is non-empty, meaning start is before
                        ' end and end is past paragraph 0. Otherwise the document is left as it
                        ' is.
                        If iStPara < iEdPara And iEdPara > 0 Then
                            ' The tail is removed from the TargetFinish start through the last
                            ' paragraph, not just up to iEdPara.
                            Call hwpCtrl.UtilHwp.SelectBlock(iStPara, hwpCtrl.UtilHwp.getLastPara)
                            Call hwpCtrl.UtilHwp.Delete()
                        End If

                        Call hwpRevCmd.getContPosHwp(hwpCtrl, RevionCommandContextType.TargetStart, iStPara, iEdPara, lstCmdPartCtx, Nothing)

                        If iStPara < iEdPara And iEdPara > 0 Then
                            Call hwpCtrl.UtilHwp.SelectBlock(iStPara, iEdPara)
                            Call hwpCtrl.UtilHwp.Delete()
                        End If

                    Else

                        Call hwpCtrl.UtilHwp.SelectAll()
                        Call hwpCtrl.UtilHwp.Delete()

                    End If

                    ' The caret goes to iStPara from the TargetStart lookup, where the removed
                    ' block began. After a full clear, iStPara is still 0, so the caret lands at
                    ' the top.
                    Call hwpCtrl.UtilHwp.SetPos(0, iStPara, 0)
                    Call hwpCtrl.UtilHwp.GetPos(iCurList, iCurPara, iCurPos)

                    Try

                        Dim sAdContHwp As String = ""

                        hwpDocCmd = New LEHwpEdit()
                        Call hwpDocCmd.UtilHwp.SetData(sRevData, False)

                        Call LawUtil.getAdContHwp(revCoreData.m_ad_docs, hwpCtrl, hwpDocCmd)

                        Call hwpCtrl.UtilHwp.MoveParaEnd()
                        Call hwpCtrl.UtilHwp.InsertText(vbCrLf)

                        Call hwpCtrl.UtilHwp.InsertText(vbCrLf)
                        ' The text of hwpDocCmd after getAdContHwp decides whether an addendum
                        ' block is copied across.
                        sAdContHwp = hwpDocCmd.UtilHwp.GetText(False)

                        Dim hwpRangeCopy As LEHwpEdit

                        ' The loop body runs at most once, because every path ends in Exit While.
                        ' It serves as a breakable block. bCheck stays True, meaning skip, unless
                        ' the text contains the addendum title or its first non-empty line, with
                        ' blanks removed, is "부칙" or "附則".
                        While Not sAdContHwp Is Nothing

                            Dim bCheck As Boolean = True

                            If sAdContHwp.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then

                                bCheck = False

                            ElseIf sAdContHwp.Contains(vbCrLf) Then
                                Dim sAdconts2 As String()
                                sAdconts2 = Nothing
                                sAdconts2 = sAdContHwp.Trim.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                                ' An empty split result gives "", which matches neither heading,
                                ' so the copy is skipped.
                                Dim s1 As String = If(sAdconts2.Length > 0, UtilString.removeBlank(sAdconts2(0)), "")

                                If s1.Equals("부칙") Or s1.Equals("附則") Then
                                    bCheck = False
                                End If

                            End If

                            If bCheck Then
                                Exit While
                            End If

                            ' The selection runs from the start of the title paragraph to the
                            ' document end. If findText fails, the selection starts from wherever
                            ' the caret already was.
                            Call hwpDocCmd.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.Down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                            Call hwpDocCmd.UtilHwp.MoveParaBegin()
                            Call hwpDocCmd.UtilHwp.GetPos(iList, iAdStPara, Nothing)

                            Call hwpDocCmd.UtilHwp.MoveToEnd()
                            Call hwpDocCmd.UtilHwp.GetPos(iList, iPageEd, iLineEd)

                            Call hwpDocCmd.UtilHwp.SelectText(iAdStPara, 0, iPageEd, iLineEd)

                            hwpRangeCopy = Nothing

                            Try
                                Dim sSTmpt As String = ""
                                Dim sPnTmpt As String = ""

                                ' The copy goes through the system clipboard, so it is cleared
                                ' first to keep any earlier content from being pasted.
                                UtilContents.ClipboardClearData()

                                hwpRangeCopy = New LEHwpEdit()
                                sVaildHwp = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)
                                ' A temporary editor opened on the blank template receives the
                                ' block. removeStyle then strips its styles before the block is
                                ' re-copied.
                                Call hwpRangeCopy.UtilHwp.Open(sVaildHwp, UtilHwpCtrl.OpenModeType.modeEditMode, False)

                                Call hwpDocCmd.UtilHwp.Copy()
                                Call hwpRangeCopy.UtilHwp.Paste()
                                Call hwpRangeCopy.UtilHwp.removeStyle()

                                Call hwpRangeCopy.UtilHwp.MovePos(2)
                                sSTmpt = hwpRangeCopy.UtilHwp.GetText(False)

                                ' The search runs only when the title text is present, so
                                ' MoveParaBegin otherwise acts on the top of the file.
                                If sSTmpt IsNot Nothing AndAlso sSTmpt.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                                    Call hwpRangeCopy.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.Down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                                End If
                                Call hwpRangeCopy.UtilHwp.MoveParaBegin()
                                Call hwpRangeCopy.UtilHwp.GetTextPara(sPnTmpt)

                                ' The title paragraph is centred and bolded only when its trimmed
                                ' text equals the title exactly.
                                If sPnTmpt.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                                    Call hwpRangeCopy.UtilHwp.SelectPara()
                                    Call hwpRangeCopy.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

                                    Call hwpRangeCopy.UtilHwp.setFontBold(True, "")
                                End If

                                Call hwpRangeCopy.UtilHwp.SelectAll()
                                Call hwpRangeCopy.UtilHwp.Copy()

                                Call hwpCtrl.UtilHwp.GetPos(iList, iAdStPara, iLineEd)

                                ' The block is pasted after a new paragraph, below the two CrLfs
                                ' inserted earlier at the end of the iStPara paragraph.
                                Call hwpCtrl.UtilHwp.InsertEnter(True)
                                Call hwpCtrl.UtilHwp.Paste()

                            Catch ex As Exception
                                Throw ex
                            Finally
                                If hwpRangeCopy IsNot Nothing Then hwpRangeCopy.Dispose()

                            End Try

                            Exit While

                        End While

                    Catch ex As Exception
                        Throw ex
                    Finally
                        If hwpDocCmd IsNot Nothing Then hwpDocCmd.Dispose()

                    End Try
                End If


                Dim i As Integer
                ' REV_MARKTAG_PAIR is a two-column array, so Length counts both columns and half
                ' of it is the row count. For example, 3 pairs give Length 6, so i runs from 0 to
                ' 2, and each opening and closing tag is replaced with nothing.
                For i = 0 To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1

                    hwpCtrl.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 0), "", True)
                    hwpCtrl.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 1), "", True)

                Next

                Call hwpCtrl.UtilHwp.MoveFileTop()
                ' If the first paragraph is blank after tag removal, its line break is deleted so
                ' the document does not start with an empty line.
                If hwpCtrl.UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                    Call hwpCtrl.UtilHwp.DeleteCrLf(0, False)
                End If

                sResult = hwpCtrl.UtilHwp.GetData(False)

            Catch ex As System.Threading.ThreadInterruptedException

            Catch ex As System.Threading.ThreadAbortException

            Catch ex As Exception
                Throw ex

            End Try
        Finally
            If hwpCtrl IsNot Nothing Then hwpCtrl.Dispose()
        End Try

        Return sResult
    End Function


#End Region

End Class

Public Class HwpRevisedCommonUtil
End Class
