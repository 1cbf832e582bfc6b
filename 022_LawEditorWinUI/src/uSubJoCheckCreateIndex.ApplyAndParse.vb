' Copies a prepared form or table block from a side HWP control into the main revision editor, and
' builds a category tree of legislative samples from a folder of HWP guideline documents, posting
' each node and sample to a server through HttpWebHelper. The apply handler either replaces the
' whole attachment view or finds an insertion point after the cursor, stopping before the next
' section or higher heading. The parse handler runs makesCheckInfo on a ThreadHelper worker; each
' file takes its category number from the file name, registers its chapter, then scans paragraphs.
' Heading paragraphs reshape partIdxNoStack, and tables seen while capture is on go to
' appendSampleInfo. Both append helpers turn that shared stack into STEP_n_CD parameters, so its
' contents at call time decide where each row lands.
Imports System.IO
Imports System.Windows.Forms
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports System.Threading

Partial Public Class uSubJoCheckCreateIndex
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Does nothing unless the parent form is a frmMain with a workspace tab. The source block is
    ''' always the FormFix control's data, and the target is the FormFix layout item of the main
    ''' revision view.
    ''' </summary>
    Private Sub btn_applyToModfied_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_applyToModfied.Click
        If Not (TryCast(Me.ParentForm, frmMain) Is Nothing OrElse CType(Me.ParentForm, frmMain).workspaceEditorTab Is Nothing) Then
            With CType(Me.ParentForm, frmMain).workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.FormFix).LawWorkControl
                ' In the two attachment views the editor content is replaced outright with
                ' SetData. This happens only when LawEditorMain for the current view returns
                ' non-blank text. Otherwise the user is told to pick a target from the attachment
                ' list, and the editor is left unchanged.
                If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AttachBookForm OrElse CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AttachForm Then
                    Dim workspaceTab As uWorkspaceMainTab = CType(Me.ParentForm, frmMain).workspaceEditorTab
                    If Not workspaceTab.LawEditorMain(workspaceTab.SelectLawViewType, True) Is Nothing AndAlso workspaceTab.LawEditorMain(workspaceTab.SelectLawViewType, True).Trim.Length > 0 Then
                        .LeHwpEditMain.UtilHwp.SetData(joContHwpCtrl_FormFix.UtilHwp.GetData(False), False)
                    Else
                        MessageBox.Show("본문에 적용하려면 별지목록에서 대상을 선택하셔야 합니다.", "법령안편집기")
                        Return

                    End If
                Else

                    ' In other views, a cursor paragraph that is empty and holds no object takes
                    ' the data in place. If it has text or an inline object, the loop below walks
                    ' forward to find a free spot.
                    If .LeHwpEditMain.UtilHwp.GetText(False).Trim.Length > 0 OrElse .LeHwpEditMain.UtilHwp.hasObjectInLine(-1) Then
                        .LeHwpEditMain.UtilHwp.MoveNextPara()

                        ' lastPara bounds the walk by position, and tmpCnt bounds it by iteration
                        ' count. The second limit ends the loop even if paragraph positions stop
                        ' advancing.
                        Dim lastPara As Integer = .LeHwpEditMain.UtilHwp.getLastPara()
                        Dim tmpCnt As Integer = 0
                        Dim o_para As Integer
                        Dim o_paraText As String
                        Dim pType As LawPartType
                        Do While True
                            o_para = .LeHwpEditMain.UtilHwp.GetPara
                            o_paraText = .LeHwpEditMain.UtilHwp.GetParaText(-1)
                            If o_paraText.Trim.Length > 0 Then
                                ' ITEM_LIST_TYPE classifies the paragraph's heading. The checks
                                ' below rely on LawPartType ordering: values from TIT_TITLE up to,
                                ' but not including, TIT_SECTION count as headings above a
                                ' section.
                                pType = IndexParser.ITEM_LIST_TYPE(o_paraText)
                                ' Before a section heading, an empty paragraph is opened above it
                                ' and the cursor moves into it. The inserted block then sits
                                ' between the preceding body and the section.
                                If pType = LawPartType.TIT_SECTION Then '절
                                    .LeHwpEditMain.UtilHwp.MoveParaBegin()
                                    .LeHwpEditMain.UtilHwp.InsertText(vbNewLine)
                                    .LeHwpEditMain.UtilHwp.MoveUp()

                                    Exit Do
                                ElseIf pType >= LawPartType.TIT_TITLE AndAlso pType < LawPartType.TIT_SECTION Then '관,부칙
                                    .LeHwpEditMain.UtilHwp.MoveUp()
                                    If .LeHwpEditMain.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse .LeHwpEditMain.UtilHwp.hasObjectInLine(-1) Then
                                        .LeHwpEditMain.UtilHwp.MoveParaEnd()
                                        .LeHwpEditMain.UtilHwp.InsertText(vbNewLine)
                                    End If
                                    .LeHwpEditMain.UtilHwp.InsertText(vbNewLine)
                                    .LeHwpEditMain.UtilHwp.MoveUp()

                                    Exit Do
                                End If
                            ' A paragraph holding only an object, with no text, is walked past. A
                            ' paragraph with neither text nor object ends the walk, and the data
                            ' goes there.
                            ElseIf .LeHwpEditMain.UtilHwp.hasObjectInLine(-1) Then
                            Else
                                Exit Do
                            End If

                            ' Reaching the last paragraph, or running more than lastPara + 10
                            ' passes, ends the walk by opening a new paragraph at the end of the
                            ' current one. For example, lastPara 40 allows at most 51 passes.
                            If tmpCnt > lastPara + 10 OrElse o_para >= lastPara Then
                                .LeHwpEditMain.UtilHwp.MoveParaEnd()
                                .LeHwpEditMain.UtilHwp.InsertText(vbNewLine)
                                Exit Do
                            End If

                            tmpCnt += 1
                            .LeHwpEditMain.UtilHwp.MoveNextPara()
                        Loop
                    End If

                    ' Inserts at whatever cursor position the steps above left, rather than
                    ' replacing content as SetData does in the attachment branch.
                    .LeHwpEditMain.UtilHwp.InsertData(joContHwpCtrl_FormFix.UtilHwp.GetData(False))
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The parse runs through ThreadHelper on the parent form. IsThreadWait is set before
    ''' AnalyzerWorkStart, and makesCheckInfo without arguments is the work method.
    ''' </summary>
    Private Sub btn_parseDocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_parseDocs.Click
        Dim thp As ThreadHelper = New ThreadHelper(Me.ParentForm, AddressOf Me.makesCheckInfo)
        thp.IsThreadWait = True
        thp.AnalyzerWorkStart()
    End Sub

    Public Sub makesCheckInfo()
        ' Every file in this fixed folder goes through the single-file overload, in the order
        ' Directory.GetFiles returns them. Files whose names do not fit the expected pattern are
        ' skipped inside that overload.
        Dim dir_path As String = "D:\문서\입안심사 및 용어정비 기준 현행화\2020"

        Dim files As String() = Directory.GetFiles(dir_path)


        For Each strFile In files
            makesCheckInfo(strFile)
        Next

    End Sub

    ''' <summary>
    ''' Parses one guideline document. The text before the first '-' in the file name must convert
    ''' to an integer. For example, "2-기준.hwp" gives category 2 and its fixed title. A non-numeric
    ''' prefix makes CInt throw, and the Catch below logs it.
    ''' </summary>
    Public Sub makesCheckInfo(ByVal file_path As String)
        ' tmpHwp is an off-screen editor used only to read the file. The Finally disposes it and
        ' closes the loading window on every exit, including the early Returns.
        Dim tmpHwp As LawEditor.FrameWork.HwpControl.LEHwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Try
            LawEditor.FrameWork.Com.LoadingHelper.NowLoading("조문검토 데이터 추출", "본문 내용에서 조문검토 항목을 정리하고 있습니다.", True, False)

            Dim doc_cate As Integer = 0
            Dim doc_cate_title As String = ""
            Dim dir_path As String

            Dim file_name = file_path.Substring(file_path.LastIndexOf("\") + 1)
            dir_path = file_path.Substring(0, file_path.LastIndexOf("\"))

            If file_name.IndexOf("-") >= 0 Then
                doc_cate = CInt(file_name.Split(New [Char]() {"-"c})(0).Trim)
                If doc_cate = "1" Then
                    doc_cate_title = "법령 입안의 기본 원칙"
                ElseIf doc_cate = "2" Then
                    doc_cate_title = "법령 입안⋅심사의 세부 기준"
                ElseIf doc_cate = "3" Then
                    doc_cate_title = "법령의 체제와 개정⋅폐지 방식"
                End If
            End If

            ' A name without '-', or a number other than 1, 2 or 3, leaves the title empty, so the
            ' file is skipped without a message.
            If doc_cate <= 0 Or doc_cate_title.Trim.Length = 0 Then
                Return
            End If

            ' All workspace editor data is saved before the document is opened in the temporary
            ' editor.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()

            tmpHwp.UtilHwp.Open(dir_path + "\" + file_name, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.ImportFormat, False)
            tmpHwp.UtilHwp.MoveFileTop()

            Dim lastPara As Integer = tmpHwp.UtilHwp.getLastPara()


            Dim o_list As Integer = -1
            Dim paraText As String

            Dim sampleList As List(Of String)
            Dim partStepList As List(Of LawPartType)

            Dim partIdxNoStack As List(Of Integer)

            Dim strIndexTitleStack As List(Of String)

            Dim sampleCnt As Integer
            Dim iRe As Integer
            Dim ModelFishingPosition As String

            Dim ModelStartCatch As Boolean
            Dim ModelTableText As String
            Dim ModelTableHwpData As String
            Dim ModelTableAddFirstEmptyList As Integer
            Dim ModelImgE_Name As String
            Dim ModelImgCtrlID As Integer
            Dim partType As LawPartType
            Dim ParaNo As Integer
            Dim ParaLevel As Integer
            Dim ModifyTitle As String

            Dim LoadingPercent As Integer
            Dim addStrModify As String

            Dim paraStartIndex As Integer
            Dim hasChild As Boolean

            ''목차 데이터
            partIdxNoStack = New List(Of Integer)

            ' partIdxNoStack holds the numbered path of the current category: index 0 is the
            ' document category, and index i is the number at depth i+1. strIndexTitleStack holds
            ' the matching titles and is trimmed in step with it.
            partIdxNoStack.Add(doc_cate)
            strIndexTitleStack = New List(Of String)
            strIndexTitleStack.Add(doc_cate_title)
            ''목차 데이터
            partStepList = New List(Of LawPartType)

            ' The position of a part type in partStepList is its stack depth, from TIT_TITLE at
            ' index 0 to TIT_ITEM at index 4. Only heading types in this list can open a category
            ' node.
            partStepList.Add(LawPartType.TIT_TITLE)
            partStepList.Add(LawPartType.TIT_CHAPTER)
            partStepList.Add(LawPartType.TIT_PARAGRAPH)
            partStepList.Add(LawPartType.TIT_SUBPARAGRAPH)
            partStepList.Add(LawPartType.TIT_ITEM)
            ''분류별 샘플 리스트

            sampleList = New List(Of String)

            ' iRe is the attachment sequence, passed ByRef to appendSampleInfo and reset to 1
            ' whenever a new category node opens. sampleCnt is the ARRANGE counter, which keeps
            ' growing across the whole file.
            iRe = 1
            ''별표,별지,서식

            ModelStartCatch = False
            ModifyTitle = ""
            sampleCnt = 0


            Dim strFullText As String = tmpHwp.UtilHwp.GetText(False)
            ' The plain text split into non-empty lines is used only to read the chapter heading,
            ' before the paragraph-by-paragraph scan.
            Dim strs As String() = strFullText.Split(LawEditor.FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

            ''목차데이터

            Dim hasJangChapter As Boolean = False
            ' Only the first non-blank line is examined, because of the Exit For. It counts as a
            ' chapter heading when it starts with "제" and has "장" later. For example, "제3장 조문 정리"
            ' pushes 3 and titles the node "조문 정리".
            For Each strLine As String In strs
                If strLine.Trim.Length > 0 Then
                    If strLine.Trim.Length > 0 AndAlso strLine.Trim.IndexOf("제") = 0 AndAlso strLine.Trim.IndexOf("장") > 0 Then
                        partIdxNoStack.Add(UtilString.getMatchFirstDigit(strLine))
                        Dim child_title As String = strLine.Substring(strLine.IndexOf("장") + 1).Trim
                        Dim tmp_idx As String = UtilString.getMatchFirstDigit(strLine)
                        Dim web As HttpWebHelper

                        ' A SetDeleteSampleInfo request keyed by category and chapter number is
                        ' sent before any sample of this chapter is appended.
                        web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SetDeleteSampleInfo, HttpWebHelper.HttpWebServerType.ServerNJS)
                        web.WebParameter.Add("STEP_1_CD", doc_cate)
                        web.WebParameter.Add("STEP_2_CD", tmp_idx)
                        web.HttpWebRequest()

                        ' With step 2, appendCategoryInfo sends the first two stack entries, the
                        ' category and the chapter.
                        appendCategoryInfo(partIdxNoStack, 2, child_title, 0, 0)
                        hasJangChapter = True
                    End If

                    Exit For

                End If
            Next


            ' A file whose first line is not a chapter heading is abandoned with a message, before
            ' any sample is read.
            If hasJangChapter = False Then
                LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()

                MessageBox.Show("장이 없습니다.", "법령안편집기")
                Return
            End If

            ' The top-level category row is posted after the chapter row. With step 1, only
            ' STEP_1_CD is sent.
            appendCategoryInfo(partIdxNoStack, 1, doc_cate_title, 0, 0)

            tmpHwp.UtilHwp.MoveFileTop()

            ModelFishingPosition = ""
            ' Main scan. o_list keeps the previous paragraph position, so the loop also stops when
            ' MoveNextPara fails to advance.
            Do While True
                paraText = tmpHwp.UtilHwp.GetParaText(-1)
                paraStartIndex = tmpHwp.UtilHwp.GetPara()
                ' The percentage comes from the paragraph position. For example, paragraph 50 of
                ' lastPara 200 reports 25.
                LoadingPercent = (paraStartIndex * 100) / lastPara
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(LoadingPercent, "")

                If tmpHwp.UtilHwp.hasObjectInLine(-1) Then

                    ' Tables are taken only while ModelStartCatch is on. The caret moves right
                    ' into the table. A GetList of 0 means it is still in the body list, so it is
                    ' put back on the paragraph and nudged up and down before reading.
                    If tmpHwp.UtilHwp.hasTableObjectInLine(-1, -1) Then
                        '표개체 

                        '문서 상단 서식 입력영역 입력
                        If ModelStartCatch Then
                            tmpHwp.UtilHwp.MoveRight()
                            If tmpHwp.UtilHwp.GetList = 0 Then
                                tmpHwp.UtilHwp.SetPos(0, paraStartIndex, 0)
                                tmpHwp.UtilHwp.MoveUp()
                                tmpHwp.UtilHwp.MoveDown()
                            End If

                            ' After a model image, the table is stored without a law name lookup.
                            ' Otherwise the first cell's text becomes the law name passed as
                            ' in_lawName. The caret then moves on, and SetPos goes to list
                            ' ParaNo+1 when MoveDown landed elsewhere on an empty paragraph.
                            If ModelFishingPosition = "입법모델" Then
                                '메뉴, 개정문 부칙등은 수정 미제공
                            Else
                                '샘플 탐색
                                ParaNo = tmpHwp.UtilHwp.GetList
                                ModelFishingPosition = tmpHwp.UtilHwp.GetParaText(-1).Trim
                                tmpHwp.UtilHwp.MoveDown()
                                ParaLevel = tmpHwp.UtilHwp.GetList
                                If ParaLevel <> ParaNo + 1 And tmpHwp.UtilHwp.GetParaText(-1).Trim.Length = 0 Then
                                    tmpHwp.UtilHwp.SetPos(ParaNo + 1, 0, 0)
                                End If
                            End If

                            ' Cancel clears any selection, and SelectAll then selects the current
                            ' list. The True arguments make GetText and GetData read that
                            ' selection.
                            tmpHwp.UtilHwp.Cancel()
                            tmpHwp.UtilHwp.SelectAll()
                            ModelTableText = tmpHwp.UtilHwp.GetText(True)
                            ModelTableHwpData = tmpHwp.UtilHwp.GetData(True)

                            If ModelTableText.Trim.Length = 0 Then
                                ModelTableAddFirstEmptyList = 1
                            End If

                            ' iRe and sampleCnt are passed ByRef, so both come back advanced by
                            ' the number of entries and attachments this table produced.
                            appendSampleInfo(partIdxNoStack, ModifyTitle, ModelFishingPosition, ModelTableText, ModelTableHwpData, iRe, sampleCnt, dir_path)
                        End If

                        ' Returning the caret to the table's own paragraph makes the next
                        ' MoveNextPara continue after the table, not inside it.
                        tmpHwp.UtilHwp.SetPos(0, paraStartIndex, 0)
                    ElseIf tmpHwp.UtilHwp.hasImageObjectInLine() Then
                        '이미지 (모델 이미지) 처리
                        ModelImgCtrlID = -1
                        ModelImgE_Name = """"
                        ' getImageBinary fills ModelImgCtrlID. Only an ID strictly between 13000
                        ' and 14000 switches capture on, and the paragraph text beside the image
                        ' becomes the sample title.
                        tmpHwp.UtilHwp.getImageBinary(ModelImgCtrlID, ModelImgE_Name)

                        If ModelImgCtrlID > 13000 And ModelImgCtrlID < 14000 Then
                            ModelStartCatch = True
                            ModelFishingPosition = "입법모델"
                            ModifyTitle = ""
                            If paraText.Trim.Length > 0 Then
                                ModifyTitle = paraText.Trim
                            End If
                        End If
                    End If
                Else
                    If paraText.Trim.Length > 0 Then
                        partType = LawPartType.NONE
                        ParaNo = 0
                        ParaLevel = 0
                        ' partType, ParaNo and ParaLevel are reset before getIndexInfo fills them,
                        ' so values from an earlier paragraph never carry over.
                        IndexParser.getIndexInfo(paraText, partType, ParaNo, ParaLevel)

                        ' Any non-blank text paragraph ends capture, so only tables that directly
                        ' follow a marker are taken. Capture is cleared before the marker tests
                        ' below, which lets a marker paragraph switch it back on in the same pass.
                        If ModelStartCatch Then
                            ModelStartCatch = False

                            ModelFishingPosition = ""
                            ModifyTitle = ""
                        End If
                        ''모델 탐색 후 그다음에 필요한 문구 찾기
                        ''입법례 종전문 방식 
                        If partStepList.Contains(partType) Then
                            ' A heading at depth i opens a node only if it continues the
                            ' numbering. Either the stack has an entry at i and ParaNo is that
                            ' entry plus 1 (the next sibling), or the stack length equals i and
                            ' ParaNo is 1 (the first child). For example, with stack [2,4], a
                            ' depth-2 heading numbered 1 gives [2,4,1]; other numbers are ignored.
                            For i As Integer = 0 To partStepList.Count - 1
                                If partType = partStepList(i) Then
                                    hasChild = False
                                    If partIdxNoStack.Count > i Then
                                        If partIdxNoStack(i) + 1 = ParaNo Then
                                            hasChild = True
                                        End If
                                    ElseIf partIdxNoStack.Count = i And ParaNo = 1 Then
                                        hasChild = True
                                    End If

                                    If hasChild Then
                                        For j As Integer = partIdxNoStack.Count - 1 To i Step -1
                                            partIdxNoStack.RemoveAt(j)
                                        Next
                                        For j As Integer = strIndexTitleStack.Count - 1 To i Step -1
                                            strIndexTitleStack.RemoveAt(j)
                                        Next

                                        addStrModify = paraText.Trim
                                        ' The title drops the leading token up to the first space.
                                        ' For example, "1. 용어의 정의" becomes "용어의 정의"; text with no
                                        ' space is kept whole.
                                        If addStrModify.IndexOf(" ") >= 0 Then addStrModify = addStrModify.Substring(addStrModify.IndexOf(" ")).Trim
                                        partIdxNoStack.Add(ParaNo)
                                        strIndexTitleStack.Add(addStrModify)
                                        iRe = 1
                                        ' After the push, step i+1 equals the stack length, so the
                                        ' whole new path is sent, with the paragraph position as
                                        ' LOC_PARA.
                                        appendCategoryInfo(partIdxNoStack, i + 1, addStrModify, 0, paraStartIndex)
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf paraText.Trim.IndexOf("3) 별표의 제목에는 밑줄을 긋고") = 0 Then
                            ModelStartCatch = True
                            ModifyTitle = "별표의 제목기술 방식"
                        ElseIf paraText.Trim.IndexOf("[종전 규정 방식]") = 0 Then
                            ModelStartCatch = True
                            ModifyTitle = "종전 규정 방식"
                        ElseIf UtilString.removeBlank(paraText).Trim.IndexOf("[입법례") = 0 Then
                            ModelStartCatch = True
                            ModifyTitle = paraText.Replace("[입법례", "").Trim
                            If ModifyTitle.IndexOf("]") >= 0 Then
                                ModifyTitle = ModifyTitle.Substring(ModifyTitle.IndexOf("]") + 1).Trim
                            End If
                        End If
                    End If
                End If

                ' The scan ends at the last paragraph or when the position stopped changing since
                ' the previous pass.
                If o_list = paraStartIndex OrElse paraStartIndex >= lastPara Then
                    Exit Do
                End If
                o_list = paraStartIndex
                tmpHwp.UtilHwp.MoveNextPara()
            Loop
        Catch thEx As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' A thread abort is swallowed without logging. Every other exception is logged, and
            ' the Finally still runs.
            UtilLog.DateLog(ex)
        Finally
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
            tmpHwp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Cleans the name, text and title with updateSpecCharsText and NTrim, then splits the text
    ''' into entries. A new entry starts at a line beginning with "[" or, after blanks are removed,
    ''' with "부칙"; other lines join the previous entry with CrLf.
    ''' </summary>
    Public Sub appendSampleInfo(ByVal partIdxNoStack As List(Of Integer), ByVal in_sampleTitle As String, ByVal in_lawName As String, ByVal in_sampleText As String, ByVal in_sampleHwpData As String, ByRef in_lastAttSeqNo As Integer, ByRef arrange As Integer, ByVal dir_path As String)
        in_lawName = LawEditor.FrameWork.Com.UtilString.NTrim(LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(in_lawName, Nothing), False)
        in_sampleText = LawEditor.FrameWork.Com.UtilString.NTrim(LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(in_sampleText, Nothing), False)
        in_sampleTitle = LawEditor.FrameWork.Com.UtilString.NTrim(LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(in_sampleTitle, Nothing), False)
        Dim arSample As List(Of String) = New List(Of String)

        For Each strLine As String In in_sampleText.Split(LawEditor.FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            If (strLine.IndexOf("[") = 0 Or LawEditor.FrameWork.Com.UtilString.removeBlank(strLine).IndexOf("부칙") = 0 Or arSample.Count = 0) Then
                arSample.Add(strLine)

            Else
                arSample(arSample.Count - 1) += vbCrLf + strLine
            End If
        Next

        ' If splitting left nothing, the whole cleaned text becomes one entry, so at least one row
        ' is still sent.
        If arSample.Count = 0 Then arSample.Add(in_sampleText)
        ' The loop runs backwards so that inserting at i+1 does not shift entries not yet visited.
        ' A header naming 법률 together with a decree or rule gets a copy with 법률 removed. For
        ' example, "[법률 및 시행령] 내용" adds "[및시행령] 내용".
        For i As Integer = arSample.Count - 1 To 0 Step -1

            Dim tmpStrLine As String = arSample(i)
            Dim sampleHeadType As String
            If Not (tmpStrLine.Trim.IndexOf("[") <> 0 OrElse tmpStrLine.IndexOf("]") <= 0) Then
                sampleHeadType = LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Substring(0, tmpStrLine.IndexOf("]") + 1)).Trim
                Dim iLaw As Integer = 0
                If sampleHeadType.IndexOf("법률") >= 0 Then
                    iLaw = 1
                End If

                ' The rule keywords are tested first, and iLaw is cleared after one copy, so a
                ' header naming both kinds gets only one extra entry.
                If sampleHeadType.IndexOf("총리령") >= 0 Or sampleHeadType.IndexOf("부령") >= 0 Or sampleHeadType.IndexOf("시행규칙") >= 0 Then
                    If iLaw > 0 Then
                        arSample.Insert(i + 1, sampleHeadType.Replace("법률", "") + tmpStrLine.Substring(tmpStrLine.IndexOf("]") + 1))
                        iLaw = 0
                    End If
                End If

                If sampleHeadType.IndexOf("대통령령") >= 0 Or sampleHeadType.IndexOf("시행령") >= 0 Then
                    If iLaw > 0 Then
                        arSample.Insert(i + 1, sampleHeadType.Replace("법률", "") + tmpStrLine.Substring(tmpStrLine.IndexOf("]") + 1))
                        iLaw = 0
                    End If
                End If

            End If
        Next


        Dim AttContentType As String
        Dim sampleLaw As String

        For Each tmpStrLine As String In arSample
            ' arrange advances for every entry, including those starting with "종전" that send
            ' nothing, so ARRANGE values can have gaps.
            arrange += 1
            AttContentType = ""
            sampleLaw = ""
            Dim sampleTitle As String = in_sampleTitle
            If Not LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("종전") = 0 Then
                ' The attachment prefixes map to DOC_TYPE codes, and "부칙" maps to AD. Only entries
                ' that fit none of these fall into the header parsing below.
                If LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[별표") = 0 Then
                    AttContentType = "AT"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[별지") = 0 Then
                    AttContentType = "FM"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[서식") = 0 Then
                    AttContentType = "E1"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[부록") = 0 Then
                    AttContentType = "E2"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[별도") = 0 Then
                    AttContentType = "E3"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("[부도") = 0 Then
                    AttContentType = "E4"
                ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Trim).IndexOf("부칙") = 0 Then
                    AttContentType = "AD"
                Else
                    '전부 제목으로 대체 처리

                    If Not (tmpStrLine.Trim.IndexOf("[") <> 0 OrElse tmpStrLine.IndexOf("]") <= 0) Then
                        Dim sampleHeadType As String
                        sampleHeadType = LawEditor.FrameWork.Com.UtilString.removeBlank(tmpStrLine.Substring(0, tmpStrLine.IndexOf("]") + 1)).Trim
                        If sampleHeadType.IndexOf("법률") >= 0 Then
                            sampleLaw = "법률"
                        ElseIf sampleHeadType.IndexOf("대통령") >= 0 Or sampleHeadType.IndexOf("시행령") >= 0 Then
                            sampleLaw = "대통령령"
                        ElseIf sampleHeadType.IndexOf("총리령") >= 0 Or sampleHeadType.IndexOf("부령") >= 0 Or sampleHeadType.IndexOf("시행규칙") >= 0 Then
                            sampleLaw = "부령"
                        Else
                            sampleTitle += " - " + tmpStrLine.Substring(0, tmpStrLine.IndexOf("]") + 1).Trim
                        End If
                        tmpStrLine = LawEditor.FrameWork.Com.UtilString.NTrim(tmpStrLine.Substring(tmpStrLine.IndexOf("]") + 1), False).Trim
                    End If
                End If

                Dim fileName As String = ""
                ' Every attachment type except AD saves the whole table's HWP data to the attach
                ' subfolder and sends empty content. For example, AT with stack [2,4,1] and
                ' sequence 3 gives "AT-2_4_1-3.hwp", and the sequence becomes 4.
                If AttContentType.Trim.Length > 0 AndAlso AttContentType <> "AD" Then
                    fileName = AttContentType + "-"
                    For y As Integer = 0 To partIdxNoStack.Count - 1
                        If y > 0 Then
                            fileName += "_"
                        End If
                        fileName &= partIdxNoStack(y)
                    Next
                    fileName += "-" & in_lastAttSeqNo
                    fileName += ".hwp"
                    in_lastAttSeqNo += 1

                    LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SaveAs(in_sampleHwpData, dir_path + "\attach\" + fileName)

                    tmpStrLine = ""
                End If

                Dim web As HttpWebHelper

                ' One SetAppendSampleInfo request is sent per entry, carrying the full stack as
                ' STEP_1_CD onward, plus the ordering, titles and content.
                web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SetAppendSampleInfo, HttpWebHelper.HttpWebServerType.ServerNJS)
                For j As Integer = 0 To partIdxNoStack.Count - 1
                    web.WebParameter.Add("STEP_" & j + 1 & "_CD", partIdxNoStack(j))
                Next

                web.WebParameter.Add("ARRANGE", arrange)
                web.WebParameter.Add("IDX_TITLE", sampleTitle)
                web.WebParameter.Add("LAW_NAME", in_lawName)
                web.WebParameter.Add("DOC_TYPE", AttContentType)
                web.WebParameter.Add("LS_CLS_TYPE", sampleLaw)
                web.WebParameter.Add("FILE_NAME", fileName)
                web.WebParameter.Add("SAMPE_CONTENS", tmpStrLine)
                web.HttpWebRequest()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends the stack entries from STEP_1_CD up to STEP_step__CD, stopping early if the stack is
    ''' shorter. For example, step 2 with stack [2,4,1] sends 2 and 4. A step of 0 or less still
    ''' sends STEP_1_CD.
    ''' </summary>
    Public Sub appendCategoryInfo(ByVal partIdxNoStack As List(Of Integer), ByVal step_ As Integer, ByVal title As String, ByVal nList As Integer, ByVal nPara As Integer)
        title = LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(title, Nothing)

        Dim web As HttpWebHelper
        web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.AppendCategory, HttpWebHelper.HttpWebServerType.ServerNJS)
        web.WebParameter.Add("JOCONT_STEP", step_)
        For j As Integer = 0 To partIdxNoStack.Count - 1
            web.WebParameter.Add("STEP_" & j + 1 & "_CD", partIdxNoStack(j))

            If j + 1 >= step_ Then
                Exit For

            End If

        Next

        web.WebParameter.Add("STEP_TITLE", title)
        web.WebParameter.Add("LOC_LIST", nList)
        web.WebParameter.Add("LOC_PARA", nPara)
        web.HttpWebRequest()
    End Sub
End Class
