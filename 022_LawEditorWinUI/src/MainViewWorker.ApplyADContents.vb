' Merges a new supplementary-provisions (부칙) text into the working draft, which is held as HWP
' data, and then shows the draft in the editor. A second routine switches the workspace to a
' chosen enforcement date or other-law revision. applyADContents loads the draft into one scratch
' editor (originHwp) and the incoming text into another (tmptHwp), and splits off any trailing
' appendix that begins at a '별지 1' paragraph. It then moves the draft's existing 부칙 section into
' tmptHwp and walks it paragraph by paragraph, replacing or appending an item with the new text.
' Finally it reattaches the appendix, styles the section, appends it to what is left of the draft
' and writes the result back to the LAWTMPT content slot. SetPGLawEFList refuses to move to a date
' whose previous-date law text is still empty; otherwise it copies the data or runs the other-law
' analyzer, and then resets the editor tabs.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure.Pattern
Imports LawEditor.Biz.Structure.View.AD
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Win.HWP

Partial Public Class MainViewWorker

#Region "handler"

    ''' <summary>
    ''' addADContents may be HWP data or plain text, and the flag hasObjectADTMPT decides which it
    ''' is treated as. isOtherLawRev switches the placement rules: own-law text replaces the first
    ''' 부칙 item, while other-law text replaces the revision item or is appended after it. Any
    ''' exception is logged and swallowed, and both scratch editors are disposed in Finally.
    ''' </summary>
    Public Sub applyADContents(ByVal addADContents As String, Optional ByVal isOtherLawRev As Boolean = False)

        Dim originHwp As LEHwpEdit
        Dim tmptHwp As LEHwpEdit
        Dim originalADContent As String
        Dim ReleaseADText As String
        Dim hasObjectADTMPT As Boolean = False
        ' itemNO/ItemLevel hold the number of the sibling item being examined. cItemNo/cItemLevel
        ' hold the number of the sibling parsed just before it, and they stay 0 while no sibling
        ' after the first item has been parsed.
        Dim itemNO, ItemLevel, cItemNo, cItemLevel As Integer
        Dim currLastPara As Integer
        ' ADFoundPara stays 0 when no appendix marker is found. A marker sitting at paragraph 0 is
        ' also treated as not found, because of the > 0 test further down.
        Dim ADFoundPara As Integer = 0

        ' These two calls act on the visible content editor, not on the data assembled below.
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawEditor.FrameWork.Com.LawWorkDetType.CONTENT).UtilHwp.MoveToEnd()
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawEditor.FrameWork.Com.LawWorkDetType.CONTENT).UtilHwp.hwpCtrlSetFont(14, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
        ' The current LAWTMPT content is the base document, and the merged result is written back
        ' into this same slot at the end.
        ReleaseADText = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.LAWTMPT).GetLawData.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.CONTENT).HwpData
        ' This description is used only to build the default "제1조(시행일)" sentence for other-law
        ' revisions.
        Dim lawSubTypeDesc As String = LawEditor.FrameWork.Com.UtilContents.getLawSubTypeFullDesc(frmMain.workspaceDataList.LawViewMainLawDataList.LawType, "", Nothing)
        originHwp = New LEHwpEdit
        tmptHwp = New LEHwpEdit
        originalADContent = ""
        Dim ParaCount As Integer = 0

        Try

            '현재 문서 내용
            Dim tmptFilePath As String = LawEditor.FrameWork.Com.UtilFolder.GetDocFolder()
            originHwp.UtilHwp.SetData(ReleaseADText, False)
            ' The template file is opened into tmptHwp before the incoming content is loaded into
            ' the same editor by the next SetData.
            tmptHwp.UtilHwp.Open(String.Format("{0}\{1}", tmptFilePath, LawEditor.FrameWork.Resource.RFiles.AD_TMPT_01), UtilHwpCtrl.OpenModeType.FILE_OPEN_FORMAT_HWP)

            Try
                ''페이지 잘림 방지
                tmptHwp.UtilHwp.SetData(addADContents, False)
                hasObjectADTMPT = tmptHwp.UtilHwp.hasObject()
                If hasObjectADTMPT = True Then
                    ADFoundPara = 0
                    ' The scan ends at the last paragraph, or once ParaCount has passed 1000, so a
                    ' cursor that fails to advance cannot loop forever.
                    currLastPara = tmptHwp.UtilHwp.getLastPara()

                    While True
                        ' 19.02
                        ' 개정문의 '별지 1' 검색을 통해 그 직전까지만 내용 
                        Dim preParaText As String = tmptHwp.UtilHwp.GetParaText()
                        ' Only a paragraph whose whole trimmed text equals "별지 1" counts as the
                        ' start of the appendix.
                        If preParaText.Trim().Equals("별지 1") Then
                            ADFoundPara = tmptHwp.UtilHwp.GetPara()
                            Exit While
                        End If
                        If tmptHwp.UtilHwp.GetPara() >= currLastPara Or ParaCount > 1000 Then
                            Exit While
                        End If
                        ParaCount = ParaCount + 1
                        tmptHwp.UtilHwp.MoveNextPara()
                    End While

                    If ADFoundPara > 0 Then
                        ' Paragraphs 0 to ADFoundPara-1 become the new addADContents. For example,
                        ' with "별지 1" at paragraph 7, paragraphs 0–6 are kept as the provision
                        ' text and paragraph 7 onward goes to originalADContent.
                        tmptHwp.UtilHwp.SelectBlock(0, ADFoundPara - 1)

                        addADContents = tmptHwp.UtilHwp.GetData(True)

                        ' A paragraph break is added after the last paragraph before the appendix.
                        ' The next selection then runs from the cursor's paragraph through the
                        ' last paragraph.
                        tmptHwp.UtilHwp.MovePos(0, ADFoundPara - 1, 0)
                        If tmptHwp.UtilHwp.getPageText(False).Trim().Length >= 0 OrElse tmptHwp.UtilHwp.hasObjectInLine(-1) Then
                            tmptHwp.UtilHwp.MoveParaEnd()
                            tmptHwp.UtilHwp.InsertText(vbCrLf)
                        End If

                        tmptHwp.UtilHwp.SelectBlock(tmptHwp.UtilHwp.GetPara(), tmptHwp.UtilHwp.getLastPara())

                        ' originalADContent holds the appendix part and is appended after the
                        ' rebuilt 부칙 section further down.
                        originalADContent = tmptHwp.UtilHwp.GetData(True)
                    End If
                End If
                ' From here on the flag no longer tracks embedded objects. It is true whenever the
                ' loaded content has non-blank text, and that routes insertion through
                ' appendHwpData/InsertData instead of InsertText.
                hasObjectADTMPT = True

                If tmptHwp.UtilHwp.GetText(False).Trim().Length = 0 Then
                    hasObjectADTMPT = False
                End If
            Catch ex As Exception
                ' Any failure while parsing the content as HWP data falls back to plain-text
                ' insertion.
                hasObjectADTMPT = False
            End Try

            ' Both marker substrings must occur after the first character. When they do, the text
            ' is treated as HWP data even if parsing above failed.
            If addADContents.IndexOf("AAAAAAAAAAAAAAAAAAA") > 0 And addADContents.IndexOf("////////////") > 0 Then
                hasObjectADTMPT = True
            End If

            ' tmptHwp is emptied here so that it can hold the draft's 부칙 section instead.
            tmptHwp.UtilHwp.Clear()
            Dim adUtil As LawEditor.Util.Com.ADCreateUtil = New LawEditor.Util.Com.ADCreateUtil(frmMain.workspaceDataList.LawViewMainLawDataList)

            ' When an existing section is found, the code takes the cursor's paragraph in
            ' originHwp as its start and moves everything from there to the end into tmptHwp.
            If adUtil.findNewADHwpData(originHwp) = True Then
                originHwp.UtilHwp.SelectBlock(originHwp.UtilHwp.GetPara(), originHwp.UtilHwp.getLastPara())
                tmptHwp.UtilHwp.SetData(originHwp.UtilHwp.GetData(True), False)
                ' Deleting the section from originHwp lets the rebuilt section take its place when
                ' it is appended back at the end.
                originHwp.UtilHwp.Delete()
                tmptHwp.UtilHwp.MoveFileTop()

                ' OTHERCONTENT marks that the first 부칙 item has not been seen yet.
                Dim ADItemLevel As LawEditor.FrameWork.Com.LawPartType = LawEditor.FrameWork.Com.LawPartType.OTHERCONTENT
                Dim ADModifyCondType As Boolean = False

                ' ADModifyInsertParaCond is the paragraph where the new text goes.
                ' ADModifyCondType records that it has been set, since -1 alone is never tested.
                Dim ADModifyInsertParaCond As Integer = -1
                Dim ADModifyInsertParaFind As Boolean = False
                ' This flag becomes true once an existing sentence ending in 시행한다 is seen, and it
                ' stops the default article 1 from being written for other-law revisions.
                Dim ADModifyLastParaFind As Boolean = False
                ' This flag is set only right before the loop exits, after the new text has been
                ' placed.
                Dim isOtherLawADIp As Boolean = False

                ParaCount = 0

                ''부칙
                While True
                    Dim paraText As String
                    paraText = tmptHwp.UtilHwp.GetParaText()
                    If paraText.Trim().Length > 0 Then
                        Dim FindItemLevel As LawEditor.FrameWork.Com.LawPartType
                        ' The detected level is compared with ADItemLevel, so only items at the
                        ' same level as the first item count as siblings.
                        FindItemLevel = LawEditor.Biz.Structure.IndexParser.ITEM_LIST_TYPE(paraText)

                        ' The title paragraph starting with 부칙 (spaces ignored) is skipped. The
                        ' first item after it sets ADItemLevel, the level every later item is
                        ' compared with; a line that is no item (such as the number line) leaves it.
                        If LawEditor.FrameWork.Com.UtilString.removeBlank(paraText).Trim().IndexOf("부칙") = 0 Then

                        ElseIf ADItemLevel = LawEditor.FrameWork.Com.LawPartType.OTHERCONTENT Then
                            '부칙 시작

                            ADItemLevel = FindItemLevel

                            ' A first item that already states the enforcement rule suppresses the
                            ' generated "제1조(시행일)" sentence.
                            If LawEditor.FrameWork.Com.UtilString.hasMatches(paraText, "시행한다") Then
                                ADModifyLastParaFind = True
                            End If

                            ' For an own-law revision the first item itself is the insert point,
                            ' so the new text replaces it.
                            If isOtherLawRev = False Then

                                ADModifyInsertParaCond = tmptHwp.UtilHwp.GetPara()
                                ADModifyCondType = True

                                ' Plain text is reshaped so that its heading matches the section's
                                ' item level. At clause level the leading hang symbol, "제1조" and
                                ' "(시행일)" are stripped in that order.
                                If hasObjectADTMPT = False Then
                                    If ADItemLevel = LawEditor.FrameWork.Com.LawPartType.LAWCLAUSES Then
                                        If addADContents.Trim().IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) = 0 Then
                                            addADContents = addADContents.Trim().Substring(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0).Length).Trim()
                                        End If

                                        If addADContents.IndexOf("제1조") = 0 Then
                                            addADContents = addADContents.Substring("제1조".Length).Trim()
                                        End If

                                        If addADContents.IndexOf("(시행일)") = 0 Then
                                            addADContents = addADContents.Substring("(시행일)".Length).Trim()
                                        End If
                                    ElseIf ADItemLevel = LawEditor.FrameWork.Com.LawPartType.LAWITEM_LEVEL4_HANG Then
                                        If addADContents.Trim().IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) <> 0 Then
                                            If addADContents.IndexOf("제1조") = 0 Then
                                                addADContents = addADContents.Substring("제1조".Length).Trim()
                                            End If

                                            If addADContents.IndexOf("(시행일)") < 0 Then
                                                addADContents = "(시행일)" + addADContents.Trim()
                                            End If
                                            addADContents = LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0) + " " + addADContents.Trim()
                                        End If
                                    Else
                                        ' At other levels, text without "제1조" gets it prepended
                                        ' with no space. For example, "이 법은 공포한 날부터 시행한다." becomes
                                        ' "제1조(시행일)이 법은 공포한 날부터 시행한다.".
                                        If addADContents.IndexOf("제1조") < 0 Then

                                            If addADContents.Trim().IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) <> 0 Then
                                                addADContents = addADContents.Replace(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0), "").Trim()
                                            End If

                                            If addADContents.Trim().IndexOf("(시행일)") = 0 Then
                                                addADContents = addADContents.Trim().Substring("(시행일)".Length).Trim()
                                            End If

                                            addADContents = "제1조(시행일)" + addADContents.Trim()
                                        End If
                                    End If
                                End If
                            End If

                        ElseIf ADItemLevel = FindItemLevel Then
                            ' The current sibling's number goes into itemNO/ItemLevel, leaving
                            ' cItemNo/cItemLevel on the previous sibling until the update at the
                            ' end of this branch.
                            IndexParser.ITEM_NO(paraText, FindItemLevel, itemNO, ItemLevel)
                            If isOtherLawADIp Then

                                tmptHwp.UtilHwp.findText(LawEditor.Biz.Structure.IndexParser.getIndexStandardSymbol(ADItemLevel, cItemNo, cItemLevel), UtilHwpCtrl.SEARCH_DIRECTION.FIND_DOWN, UtilHwpCtrl.SEARCH_SCOPE.FIND_ALL, "")

                            Else
                                ' For an own-law revision the first sibling after the insert point
                                ' closes the old item. For an other-law revision only a sibling
                                ' matching the repealed or relation title pattern closes it, after
                                ' a revision item has set the insert point.
                                If ADModifyCondType = True And (isOtherLawRev = False Or (isOtherLawRev = True And (LawEditor.FrameWork.Com.UtilString.hasMatches(paraText, LawEditor.FrameWork.Com.PatternDefined.AD_TITLE_OTHERLAW_REPEALED) Or LawEditor.FrameWork.Com.UtilString.hasMatches(paraText, LawEditor.FrameWork.Com.PatternDefined.AD_TITLE_OTHERLAW_RELATION)))) Then
                                    ' This removes the whole old item, including its continuation
                                    ' lines. For example, with the insert point at paragraph 3 and
                                    ' this sibling at 6, paragraphs 3–5 are deleted.
                                    tmptHwp.UtilHwp.SelectBlock(ADModifyInsertParaCond, tmptHwp.UtilHwp.GetPara() - 1)
                                    tmptHwp.UtilHwp.Delete()
                                    tmptHwp.UtilHwp.SetPos(0, ADModifyInsertParaCond, 0)
                                    ' If the next sibling has moved up into the insert paragraph,
                                    ' a break is inserted and the cursor steps back, so the new
                                    ' text does not join it.
                                    If tmptHwp.UtilHwp.GetParaText().Trim().Length > 0 Then
                                        tmptHwp.UtilHwp.InsertText(vbCrLf)
                                        tmptHwp.UtilHwp.MovePrevPara()
                                    End If

                                    If hasObjectADTMPT = True Then
                                        If isOtherLawRev = True Then
                                            If addADContents.IndexOf("AAAAAAAAAAAAAAAAAAA") > 0 And addADContents.IndexOf("////////////") > 0 Then
                                                tmptHwp.UtilHwp.InsertData(addADContents)
                                            Else
                                                tmptHwp.UtilHwp.InsertText(addADContents)
                                            End If

                                            ' The heading is written at the start of the insert
                                            ' point, using the number of the sibling parsed before
                                            ' the current one.
                                            tmptHwp.UtilHwp.SetPos(0, ADModifyInsertParaCond, 0)
                                            tmptHwp.UtilHwp.InsertText(LawEditor.Biz.Structure.IndexParser.getIndexStandardSymbol(ADItemLevel, cItemNo, cItemLevel))
                                        Else
                                            If addADContents.IndexOf("AAAAAAAAAAAAAAAAAAA") > 0 And addADContents.IndexOf("////////////") > 0 Then
                                                tmptHwp.UtilHwp.InsertData(addADContents)
                                            Else
                                                ' The prefix supplies whatever heading the plain
                                                ' text lacks: "제1조" at article level or the hang
                                                ' symbol at hang level, plus "(시행일) " when that word
                                                ' is absent.
                                                Dim addPreramText As String = ""

                                                If ADItemLevel = LawEditor.FrameWork.Com.LawPartType.LAWITEM_LEVEL3_JO Then
                                                    If Not addADContents.Trim().IndexOf("제1조") = 0 Then
                                                        addPreramText = "제1조"
                                                    End If
                                                ElseIf ADItemLevel = LawEditor.FrameWork.Com.LawPartType.LAWITEM_LEVEL4_HANG Then
                                                    If addADContents.Trim().IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) <> 0 Then
                                                        addPreramText = LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)
                                                    End If
                                                End If

                                                If addADContents.Trim().IndexOf("(시행일)") < 0 Then
                                                    addPreramText = addPreramText.Trim() & "(시행일) "
                                                End If


                                                tmptHwp.UtilHwp.InsertText(addPreramText + addADContents)
                                            End If

                                        End If
                                    Else
                                        tmptHwp.UtilHwp.InsertText(addADContents)
                                    End If
                                    ' The new text has been placed, and no further paragraphs are
                                    ' examined.
                                    isOtherLawADIp = True
                                    Exit While
                                End If

                                ' An other-law revision item becomes the insert point. Plain text
                                ' is given that item's own number, so the new text takes over the
                                ' item it replaces.
                                If isOtherLawRev = True And LawEditor.FrameWork.Com.UtilString.hasMatches(paraText, LawEditor.FrameWork.Com.PatternDefined.AD_TITLE_OTHERLAW_REVISION) = True Then
                                    ADModifyCondType = True
                                    ADModifyInsertParaCond = tmptHwp.UtilHwp.GetPara()
                                    If hasObjectADTMPT = False Then
                                        addADContents = LawEditor.Biz.Structure.IndexParser.getIndexStandardSymbol(ADItemLevel, itemNO, ItemLevel) & addADContents
                                    End If
                                End If

                            End If

                            ' The update comes after the checks above, so the heading inserted at
                            ' the insert point still uses the preceding sibling's number.
                            IndexParser.ITEM_NO(paraText, FindItemLevel, cItemNo, cItemLevel)
                        End If

                    End If

                    ' This runs on the last paragraph, or after more than 10000 steps, whenever no
                    ' sibling closed the item earlier.
                    If ParaCount > 10000 Or tmptHwp.UtilHwp.GetPara() >= tmptHwp.UtilHwp.getLastPara() Then

                        ' If the section ends with the bare 부칙 title, an empty paragraph is added
                        ' after it and becomes the paragraph worked on below.
                        If LawEditor.FrameWork.Com.UtilString.removeBlank(paraText).Trim().IndexOf("부칙") = 0 Then
                            tmptHwp.UtilHwp.MoveParaEnd()
                            tmptHwp.UtilHwp.InsertText(vbCrLf)
                            paraText = tmptHwp.UtilHwp.GetParaText()
                        End If

                        ' An insert point without a closing sibling means the item runs to the
                        ' end, so everything from the insert point onward is replaced.
                        If ADModifyCondType = True Then

                            tmptHwp.UtilHwp.SelectBlock(ADModifyInsertParaCond, tmptHwp.UtilHwp.getLastPara())
                            tmptHwp.UtilHwp.Delete()
                            ' cuttPara records where the inserted text begins, so its heading can
                            ' be checked afterwards.
                            Dim cuttPara As Integer = tmptHwp.UtilHwp.GetPara()
                            If hasObjectADTMPT = True Then
                                tmptHwp.UtilHwp.appendHwpData(addADContents)
                            Else
                                tmptHwp.UtilHwp.InsertText(addADContents)
                            End If

                            tmptHwp.UtilHwp.SetPos(0, cuttPara, 0)
                            tmptHwp.UtilHwp.MoveParaBegin()
                            If isOtherLawRev = True Then
                                If Not tmptHwp.UtilHwp.GetParaText().Trim().IndexOf("제") = 0 Then
                                    If cItemNo > 0 Then
                                        ' The appended article replaces the last sibling seen, the
                                        ' insert point, and takes its number, as the mid-document
                                        ' branch does. Text that already begins with "제" keeps its own.
                                        tmptHwp.UtilHwp.InsertText(LawEditor.Biz.Structure.IndexParser.getIndexStandardSymbol(ADItemLevel, cItemNo, cItemLevel))
                                    Else
                                        ' With no sibling parsed, cItemNo is 0, and the default
                                        ' "제2조" follows the generated or existing article 1.
                                        tmptHwp.UtilHwp.InsertText("제2조")
                                    End If

                                End If
                            End If
                            isOtherLawADIp = True
                        Else

                            ' Without an insert point, a final sentence ending in 시행한다 (periods
                            ' ignored) is given an article-1 heading. For example, "(시행일) 이 법은 …
                            ' 시행한다." gets "제1조" in front, and text without "(시행일)" gets "제1조(시행일)
                            ' ".
                            If paraText.Trim().Replace(".", "").EndsWith("시행한다") Then
                                tmptHwp.UtilHwp.MoveParaBegin()
                                If paraText.Trim().StartsWith("(시행일)") Then
                                    tmptHwp.UtilHwp.InsertText("제1조")
                                Else
                                    If paraText.Trim().IndexOf("(시행일)") < 0 Then
                                        tmptHwp.UtilHwp.InsertText("제1조(시행일) ")
                                    End If
                                End If

                                ADModifyLastParaFind = True
                            End If

                            ' Other-law text is appended at the end after a blank paragraph,
                            ' preceded by a generated article 1 when no enforcement sentence
                            ' exists.
                            If isOtherLawRev = True Then
                                tmptHwp.UtilHwp.MoveFileEnd(False)
                                tmptHwp.UtilHwp.InsertEnter(True)
                                If ADModifyLastParaFind = False Then
                                    tmptHwp.UtilHwp.InsertText("제1조(시행일) 이 " & lawSubTypeDesc & LawEditor.FrameWork.Com.UtilString.getPostPosition(lawSubTypeDesc, 2, False) & " 공포한날부터 시행한다.")
                                    tmptHwp.UtilHwp.InsertEnter(True)
                                    ' Setting cItemNo to 1 makes the appended text's heading
                                    ' "제2조".
                                    cItemNo = 1
                                End If

                                Dim cuttPara As Integer = tmptHwp.UtilHwp.GetPara()

                                If hasObjectADTMPT = True Then
                                    tmptHwp.UtilHwp.appendHwpData(addADContents)
                                Else
                                    tmptHwp.UtilHwp.InsertText(addADContents)
                                End If

                                tmptHwp.UtilHwp.SetPos(0, cuttPara, 0)
                                ' An empty first paragraph from the appended data is skipped, so
                                ' the heading lands on the text itself.
                                If tmptHwp.UtilHwp.GetParaText().Trim().Length = 0 Then
                                    tmptHwp.UtilHwp.MoveNextPara()
                                End If

                                tmptHwp.UtilHwp.MoveParaBegin()
                                If Not tmptHwp.UtilHwp.GetParaText().Trim().IndexOf("제") = 0 Then
                                    If cItemNo > 0 Then
                                        ' The appended text becomes the next article after the
                                        ' last sibling. For example, cItemNo 3 gives "제4조".
                                        tmptHwp.UtilHwp.InsertText("제" + CStr(cItemNo + 1) + "조")
                                    Else
                                        tmptHwp.UtilHwp.InsertText("제2조")
                                    End If

                                End If

                            Else

                                ' Own-law text without an insert point is appended. The first
                                ' "제1조(시행일)" found anywhere, or failing that the first "(시행일)", is
                                ' then searched for and deleted when found.
                                If hasObjectADTMPT = True Then
                                    tmptHwp.UtilHwp.appendHwpData(addADContents)
                                Else
                                    tmptHwp.UtilHwp.InsertText(addADContents)
                                End If

                                If tmptHwp.UtilHwp.findText("제1조(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.FIND_DOWN, UtilHwpCtrl.SEARCH_SCOPE.FIND_ALL, "") Then
                                    tmptHwp.UtilHwp.Delete()
                                Else
                                    If tmptHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.FIND_DOWN, UtilHwpCtrl.SEARCH_SCOPE.FIND_ALL, "") Then
                                        tmptHwp.UtilHwp.Delete()
                                    End If
                                End If

                            End If


                        End If

                        Exit While
                    End If

                    ' Every step counts, empty paragraphs included, toward the 10000 guard.
                    ParaCount = ParaCount + 1

                    tmptHwp.UtilHwp.MoveNextPara()
                End While

            Else
                ' Without an existing section, a new one is built from the standard title followed
                ' by two empty paragraphs.
                tmptHwp.UtilHwp.InsertText(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE)
                tmptHwp.UtilHwp.InsertEnter(True)
                tmptHwp.UtilHwp.InsertEnter(True)
                Dim cuttPara As Integer = tmptHwp.UtilHwp.GetPara()
                If isOtherLawRev = True Then

                    tmptHwp.UtilHwp.InsertText("제1조(시행일) 이 " & lawSubTypeDesc & LawEditor.FrameWork.Com.UtilString.getPostPosition(lawSubTypeDesc, 2, False) & " 공포한날부터 시행한다.")
                    tmptHwp.UtilHwp.MoveParaEnd()
                    tmptHwp.UtilHwp.InsertEnter(True)
                    ' cuttPara moves past the generated article 1, so the heading check below
                    ' looks at the new text.
                    cuttPara = tmptHwp.UtilHwp.GetPara()

                    If hasObjectADTMPT = True Then
                        tmptHwp.UtilHwp.appendHwpData(addADContents)
                    Else
                        tmptHwp.UtilHwp.InsertText(addADContents)
                    End If

                    tmptHwp.UtilHwp.SetPos(0, cuttPara, 0)
                    tmptHwp.UtilHwp.MoveParaBegin()
                    ' The generated sentence is article 1, so text lacking its own "제" heading
                    ' becomes "제2조".
                    If Not tmptHwp.UtilHwp.GetParaText().Trim().IndexOf("제") = 0 Then
                        tmptHwp.UtilHwp.InsertText("제2조")
                    End If
                Else

                    cuttPara = tmptHwp.UtilHwp.GetPara()
                    If hasObjectADTMPT = True Then
                        tmptHwp.UtilHwp.appendHwpData(addADContents)
                    Else
                        tmptHwp.UtilHwp.InsertText(addADContents)
                    End If

                    tmptHwp.UtilHwp.SetPos(0, cuttPara, 0)

                    ' The search starts at cuttPara. When it succeeds, Delete runs and a
                    ' "제1조(시행일)" heading carried in the new text is dropped.
                    If tmptHwp.UtilHwp.findText("제1조(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.FIND_DOWN, UtilHwpCtrl.SEARCH_SCOPE.FIND_ALL, "") Then
                        tmptHwp.UtilHwp.Delete()
                    End If

                End If

            End If

            ' The appendix split off earlier is reattached after the section, with a paragraph
            ' break first when the last line has text or an object.
            If originalADContent.Trim().Length > 0 Then

                tmptHwp.UtilHwp.MoveFileEnd(False)

                If tmptHwp.UtilHwp.getPageText(False).Trim().Length > 0 OrElse tmptHwp.UtilHwp.hasObjectInLine() Then
                    tmptHwp.UtilHwp.MoveParaEnd()
                    tmptHwp.UtilHwp.InsertText(vbCrLf)
                End If
                tmptHwp.UtilHwp.MoveFileEnd(False)
                tmptHwp.UtilHwp.appendHwpData(originalADContent)

            End If

            Dim tpmtHwpData As String = tmptHwp.UtilHwp.GetData()

            Dim oStyle As StyleLawADImpl = New StyleLawADImpl(frmMain.workspaceDataList, LawEditor.FrameWork.Com.LawViewType.LAWTMPT, LawEditor.FrameWork.Com.LawWorkDetType.CONTENT, LawEditor.FrameWork.Com.OutDocumentType.HWP, False)
            ' Styling is applied to the rebuilt section only, before it is merged into the draft.
            tpmtHwpData = DirectCast(oStyle, IDocumentStyle).onStyleHwp(tpmtHwpData, LawEditor.FrameWork.Com.LawWorkDetType.TITLE, False)

            ' After trimming, a non-empty last paragraph gets two breaks, and one more is always
            ' added, so the section starts on its own paragraph.
            originHwp.UtilHwp.NTrim()
            originHwp.UtilHwp.MoveFileEnd(False)
            If originHwp.UtilHwp.GetParaText().Trim().Length > 0 Then
                originHwp.UtilHwp.MoveParaEnd()
                originHwp.UtilHwp.InsertEnter(True)
                originHwp.UtilHwp.InsertEnter(True)
            End If

            originHwp.UtilHwp.InsertEnter(True)
            originHwp.UtilHwp.InsertData(tpmtHwpData)
            ' The merged document replaces the LAWTMPT content. If anything above failed, this
            ' line is never reached and the slot keeps its old value.
            frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.LAWTMPT).GetLawData.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.CONTENT).HwpData = originHwp.UtilHwp.GetData()

            Dim selectIndex As Integer = 0

            ' Index 0 maps to 1, and any other index to the one before it.
            If frmMain.workspaceEditorTab.LawContentIndex = 0 Then
                selectIndex = 1
            Else
                selectIndex = frmMain.workspaceEditorTab.LawContentIndex - 1
            End If

            frmMain.workspaceEditorTab.SetSelectedTabPageTop(selectIndex)
            frmMain.workspaceEditorTab.SetSelectedTabPageLeft(LawEditor.FrameWork.Com.LawViewType.LAWTMPT)

            ' The refresh shows the new LAWTMPT content in the editors.
            frmMain.workspaceEditorTab.SetEditorDataAllReflesh()

        Catch ex As Exception
            ' Errors are logged here and not passed to the caller.
            UtilLog.DateLog(ex)
        Finally
            ' Both scratch editors are disposed whether or not the merge succeeded.
            originHwp.Dispose()
            tmptHwp.Dispose()
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' For 시행일, a date can be opened only if the previous enforcement date's law content is
    ''' non-blank; otherwise an ExceptionLaw names that previous date. For 타법개정, an item with no
    ''' LSID is first updated and analyzed. Either path ends by resetting the editor tabs, the
    ''' selected key and the root data.
    ''' </summary>
    Public Sub SetPGLawEFList(ByVal EFListType As LawEditor.FrameWork.Com.EFListType, ByVal sKey As String)

        Try

            ' The constitution result table is cleared before every switch, whatever the type.
            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawEditor.FrameWork.Com.LawViewDataListType.ListConstitutionResult).Clear()
#Region "시행일 복사"

            Select Case EFListType
                Case EFListType.시행일
                    Dim dtEF As DataTable = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawEditor.FrameWork.Com.LawViewDataListType.EFList)
                    ' An empty result means there is no previous date, and the content check is
                    ' skipped.
                    Dim pnsolEFDate As String = AnalyzerComUtil.GetLawPG_EFDatePrev(sKey, dtEF)

                    If String.IsNullOrEmpty(pnsolEFDate) = False Then
                        Dim prevLawContent As String = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.LAWDATA).GetLawData.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.CONTENT).HwpData
                        ' LawSelectEFDate is set to the previous date before the check, so it
                        ' keeps that value when the exception below is thrown.
                        Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = pnsolEFDate

                        ' Null, zero-length, or HWP data whose extracted text is blank all count
                        ' as unwritten.
                        If prevLawContent Is Nothing OrElse prevLawContent.Length = 0 OrElse LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(prevLawContent).Trim().Length = 0 Then
                            Dim rEFDate As Date = New Date

                            Dim rStringEFDate As String = AnalyzerComUtil.GetLawPG_EFDatePrev(sKey, dtEF)
                            If String.IsNullOrEmpty(rStringEFDate) = False Then
                                rEFDate = UtilString.toDateFormat(rStringEFDate)
                                ' A parsed date is shown in Korean long form. For example, a date
                                ' parsed as 5 March 2021 becomes "2021년 3월 5일".
                                rStringEFDate = rEFDate.ToString("yyyy년 M월 d일")
                            End If

                            Throw New ExceptionLaw(String.Format("이전 시행일({0})의 법령작성 후 다음 법령을 작성하세요.", rStringEFDate))
                        End If
                    End If

                    ' Only after the previous date passes does the data for sKey get copied and
                    ' become the selected date.
                    PGDataCopy(sKey, Me.frmMain.workspaceDataList.LawViewMainLawDataList)
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = sKey
                    frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData = Me.frmMain.workspaceDataList.LawViewMainLawDataList

                Case EFListType.타법개정
                    Dim lawViewMainData As LawViewMainLawData = Me.frmMain.workspaceDataList.GetLawViewMainDataTabeobItem(sKey)
                    ' Analysis runs only for an item found with an empty LSID, and it relies on
                    ' updateTabeobData to fill LawLSID before the analyzer is created with it.
                    If lawViewMainData IsNot Nothing AndAlso String.IsNullOrEmpty(lawViewMainData.LawLSID) Then
                        Dim pgUtil As LawPGUtilComWork = New LawPGUtilComWork
                        pgUtil.updateTabeobData(lawViewMainData.LawName, Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType, Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawType, Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName, lawViewMainData, Me.frmMain.workspaceDataList)

                        LoadingHelper.NowLoading("타법개정 분석", "타법 법령 문서내용을 가져오고 있습니다.", False, True)
                        Dim analyzerUtil As ProcessBase = ProcessFactory.AnalyzerUtilCreate(Me.frmMain.workspaceDataList, lawViewMainData.LawLSID)
                        analyzerUtil.AnalyzerExec()
                        Dim lawViewMainDataLocal As LawViewMainLawData = Me.frmMain.workspaceDataList.GetLawViewMainDataTabeobItem(lawViewMainData.LawLSID)
                        ' The analyzed item's LAWDATA content is cleared and marked as not
                        ' executed.
                        lawViewMainDataLocal.LawViewLawSubUtil(LawViewType.LAWDATA).GetLawData().LawViewHwpData(LawWorkDetType.CONTENT).HwpData = ""
                        lawViewMainDataLocal.LawIsExec = False
                        LoadingHelper.LoadingClose()
                    End If
                    ' This assignment also runs when no item was found, so the editor may receive
                    ' Nothing.
                    frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData = lawViewMainData

            End Select

#End Region

            ' The shared refresh and tab reset below run for both list types.
            Me.frmMain.OnLawViewMainUtilAction(Me.frmMain.workspaceDataList, False, "", False)

            Me.frmMain.workspaceEditorTab.SetSelectedTabPageLeft(LawEditor.FrameWork.Com.LawViewType.LAWDATA)
            Me.frmMain.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawEditor.FrameWork.Com.LawWorkDetType.TITLE
            Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(1)
            Me.frmMain.workspaceEditorTab.EditeSelectKey(sKey, EFListType)
            ' Clearing mainLawRootData forces it to be rebuilt from the newly selected data.
            Me.frmMain.mainLawRootData = Nothing
        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interrupt and abort exceptions end the method silently, while all others,
            ' including the ExceptionLaw above, reach the caller.
            Throw ex
        End Try
    End Sub

End Class
