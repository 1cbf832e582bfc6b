' Builds lists of RevCommandGroup objects from a revision-command document and stores them on the
' shared revCoreData, then sets its process type to RevisionContent. toObject, the DocumentParser
' override, gets a position from HwpRevisedCommand.getContentsLocation and hands either all of the
' data, or only the part before that position, to parseCommand. parseCommand walks the paragraphs
' in an LEHwpEdit working copy and classifies each one with RevCommandParser. It restyles each
' paragraph in place, then either opens a new group or appends the paragraph's text and HWP
' fragment to the newest group through SetContentHwpData. setRelRevCont and setBatchRevCont build
' groups from index headings or from split text instead. Outside parseCommand's MainYN case,
' results go into the body context's list when no body context exists yet, and into
' m_revl_grp_list otherwise.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text

Public Class CommandDocumentParser
    Inherits DocumentParser

    ''' <summary>
    ''' Only copies the arguments into inherited fields. revCoreData is the object that every parse
    ''' method below reads the document name and type codes from and writes its groups into.
    ''' </summary>
    Public Sub New(ByVal revCoreData As RevCoreData, _
                   ByVal workDetType As LawWorkDetType, _
                   ByVal viewType As LawViewType, ByVal showLoading As Boolean)

        Me.revCoreData = revCoreData
        Me.m_subw_type = workDetType
        Me.viewType = viewType
        Me.showLoading = showLoading
    End Sub

    ''' <summary>
    ''' getContentsLocation fills disPosi with a position in the data. With 0 the whole data is
    ''' parsed. With more than 1, only the block from 0 to disPosi - 1 is parsed. Exactly 1 falls
    ''' back to the whole data. Thread interruption or abort ends the call quietly, and any other
    ''' error is logged and swallowed, so callers never see an exception from here.
    ''' </summary>
    Public Overrides Sub toObject(ByRef cmdContHwpData As String, Optional ByVal MainYN As Boolean = False, _
                                  Optional ByVal bITrans As Boolean = False)
        Dim disPara As Integer
        Dim disPosi As Integer
        Dim cmdContHwpDatas As HwpRevisedCommand = Nothing
        Dim sText As String = ""

        cmdContHwpDatas = New HwpRevisedCommand
        cmdContHwpDatas.getContentsLocation(cmdContHwpData, RevionCommandContextType.cmdParaList, disPosi, disPara, Nothing, Nothing)
        sText = cmdContHwpData
        If (disPosi = 0) Then
            parseCommand(sText, MainYN)
        Else
            Using docx As New LEHwpEdit

                Try
                    '그림이 선택되어 있으면 전문 시작을 알수 없다... 그래서 앞에것을 먼저 파싱한다.
                    docx.UtilHwp.SetData(cmdContHwpData, False)
                    If disPosi > 1 Then
                        ' For example, disPosi = 5 selects positions 0 to 4, and GetData(True)
                        ' passes only that selection's HWP data on.
                        docx.UtilHwp.SelectBlock(0, disPosi - 1)
                        parseCommand(docx.UtilHwp.GetData(True), MainYN)
                    Else
                        parseCommand(cmdContHwpData, MainYN)
                    End If
                Catch ex2 As Threading.ThreadInterruptedException
                    Return
                Catch ex2 As Threading.ThreadAbortException
                    Return
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Walks the paragraphs of commandHwpData from top to bottom and builds cmdList. Title lines,
    ''' revision sentences and content headers each open a new RevCommandGroup, and the body lines
    ''' that follow are added to the newest group's Contents and HWP data. Each paragraph is
    ''' restyled in the working copy as it is classified. With MainYN the list replaces
    ''' m_body_ctxt_data.m_rev_grp_list, so the body context must already exist in that case.
    ''' </summary>
    Public Sub parseCommand(ByRef commandHwpData As String, Optional ByVal MainYN As Boolean = False)
        Dim pos1, pos2, pos3, pos1Last, pos2Last As UtilHwpCtrl.ocx_posi_t
        Dim docx As LEHwpEdit = Nothing

        Try
            docx = New LEHwpEdit
            ' If SetData throws, the raw string is inserted as text instead, so the paragraph walk
            ' still has something to read.
            docx.UtilHwp.SetData(commandHwpData, False)
        Catch ex2 As Exception
            docx.UtilHwp.InsertText(commandHwpData)
        End Try

        ' Applied to the whole working copy before any position is read, so later paragraph
        ' selections see control objects inline.
        docx.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

        Try
            Dim tmpBody As New bodyContextData
            Dim parseCmd As RevCommandParser

            Dim curCmd As RevCommandGroup
            Dim cmdList As New List(Of RevCommandGroup)

            Dim sPara, sParaOrg As String

            docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            ' pos3.para, the index of the last paragraph, becomes the upper bound of the progress
            ' bar set up below.
            docx.UtilHwp.GetPos(pos3)

            docx.UtilHwp.MoveParaBegin()
            docx.UtilHwp.GetTextPara(sPara)

            ' When the last paragraph holds text, a line break is appended after it, so the
            ' document ends in an empty paragraph and the last text paragraph is never the final
            ' one.
            If sPara.Trim().Length > 0 Then
                docx.UtilHwp.MoveParaEnd()
                docx.UtilHwp.InsertText(ControlChars.NewLine)
            End If

            docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList, 0, 0)
            docx.UtilHwp.GetPos(pos1)

            ' Progress is shown only when the parser was built with showLoading and LoadingHelper
            ' is already showing. The loop then performs one step per paragraph.
            If Me.showLoading And LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarInitSecond(0, pos3.para, 1)
                LoadingHelper.LoadingMessage("", "개정문 문서를 분석하고 있습니다.")
            End If
            '법률, 시행령 혹은 시행규칙 명칭 
            '첫번째 나오는 전문의 라인이 (법률 or 대통령령 등)인지 여부, (법률, 대통령령, 총리령, 부령) 만 비교해서 인지 확인 한다
            '첫번째 라인이 제목임
            Dim curPart As LawViewType = LawViewType.BODY
            Dim bTitle As Boolean

            Dim titleContent As String = ""
            Dim paraCnt, tempShowProgressBarCnt As Integer
            Dim bInContent As Boolean
            ' paraCnt counts only non-blank paragraphs, so the first-line and first-three-lines
            ' rules below ignore blank lines.
            paraCnt = 0 '라인 카운터
            bInContent = False '지금 라인이 내용인지 여부

            parseCmd = New RevCommandParser()
            ' tempShowProgressBarCnt holds the paragraph index of the previous pass. Starting it
            ' at -1 guarantees at least one pass.
            tempShowProgressBarCnt = -1
            ' titleContent is the normalized document name, used below to recognise the title
            ' line. It stays empty when revCoreData or its name is missing.
            If Not revCoreData Is Nothing AndAlso _
                Not revCoreData.m_doc_name Is Nothing Then
                titleContent = UtilString.updateSpecCharsText(revCoreData.m_doc_name, Nothing).Trim()
            End If

            ' The loop ends once moving to the next paragraph no longer changes the index. At the
            ' last paragraph, moveNextPara stays put, so pos1.para equals the index saved in that
            ' pass and the last paragraph is processed exactly once.
            Do While (pos1.para <> tempShowProgressBarCnt)
                If showLoading And LoadingHelper.bFirstShow Then
                    LoadingHelper.ProgressBarPerformStep("")
                End If

                docx.UtilHwp.GetTextPara(sPara)
                docx.UtilHwp.SelectPara()
                Dim sParaData As String
                ' sParaData is this paragraph's own HWP data and is kept on any group the
                ' paragraph opens.
                sParaData = docx.UtilHwp.GetDataPara()

                '줄 앞에 있는 공백을 제거한다... (개정문의 줄 앞에 있는 공백을 제거하고 인식한다....)
                sParaOrg = UtilString.getBlank(sPara, True)
                sPara = UtilString.updateSpecCharsText(sPara.Trim(), Nothing)

                ' getBlank's result for the raw text loses its first two characters and is put
                ' back in front of the trimmed, normalized text. For example, a four-character
                ' result leaves two leading characters on sPara.
                If sParaOrg.Length >= 2 Then
                    sParaOrg = sParaOrg.Substring(2) '앞에 공백을 제거한다..
                End If
                sPara = sParaOrg & sPara

                '개정문 전문의 타입을 알수가 있다....
                docx.UtilHwp.GetPos(pos1Last)
                Dim sRevCommandType As RevCommandDescType = RevCommandDescType.revCmdByContent

                ' A paragraph that reads exactly "부칙" once blanks are removed ends the walk, so
                ' nothing from it onward joins any group.
                If UtilString.removeBlank(sPara).Trim() = "부칙" Then
                    Exit Do
                ElseIf (sPara.Trim().Length > 0) Then
                    ' The type returned here drives both the styling step and which group branch
                    ' below runs for this line.
                    sRevCommandType = parseCmd.getCommandType(sPara, revCoreData)
                    Dim sParaName As String = sPara
                    ' The line must not be content and must start with either full type
                    ' description from getLawSubTypeFullDesc, with the document name appearing
                    ' later in it. If so, everything up to the end of the name is cut. If
                    ' changeGubun plus a space then appears after the start of the rest, that is
                    ' cut too and the remainder is reclassified. For example, "<type> <name>
                    ' <changeGubun> text" leaves "text". If the second step does not match, sPara
                    ' and its type stay unchanged.
                    If sParaName.Trim.Length > 0 AndAlso _
                        Not sRevCommandType = RevCommandDescType.revCmdIsContent AndAlso _
                        Not revCoreData Is Nothing Then
                        '법령명칭이 들어오면 삭제하고 다시 체크해준다...
                        Dim lawName As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)
                        Dim lawName_type As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_etcn.Trim(), Nothing)
                        If ((Not lawName Is Nothing AndAlso lawName.Length > 0 AndAlso sParaName.Trim().IndexOf(lawName) = 0) _
                                Or (Not lawName_type Is Nothing AndAlso lawName_type.Length > 0 AndAlso sParaName.Trim().IndexOf(lawName_type) = 0)) _
                            AndAlso Not revCoreData.m_doc_name Is Nothing AndAlso _
                            revCoreData.m_doc_name.Length > 0 AndAlso sParaName.Trim().IndexOf(revCoreData.m_doc_name) > 0 Then

                            Dim changeGubun As String = UtilContents.getLawTypeAdditionalDesc(revCoreData.m_docm_grp, revCoreData.m_docm_type, revCoreData.m_docm_etcn)

                            sParaName = sParaName.Substring(sParaName.IndexOf(revCoreData.m_doc_name) + revCoreData.m_doc_name.Length)
                            If Not changeGubun Is Nothing AndAlso changeGubun.Length > 0 AndAlso sParaName.Trim().IndexOf(changeGubun & " ") > 0 Then
                                sParaName = sParaName.Substring(sParaName.IndexOf(changeGubun & " ") + changeGubun.Length).Trim()
                                sPara = sParaName
                                sRevCommandType = parseCmd.getCommandType(sParaName, revCoreData)
                            End If
                        End If

                    End If

                    ' Non-content lines after the first counted line get an index style. Once a 별표
                    ' part has started (curPart = MAPDY), such lines are left unstyled.
                    If (paraCnt > 0 And sRevCommandType <> RevCommandDescType.revCmdIsContent) Then
                        If (curPart <> LawViewType.MAPDY) Then
                            Dim curPartDesc As LawPart = Nothing

                            ' The LawPart records where this paragraph started, taken from pos1
                            ' before the cursor moved.
                            curPartDesc = IndexParser.NEW_CTXT_ITEM(sPara, Nothing, LawMainDataWorkType.Unknown, 0)
                            If (Not curPartDesc Is Nothing) Then

                                curPartDesc.m_pos_list = pos1.list
                                curPartDesc.m_pos_para = pos1.para
                                curPartDesc.m_pos_posi = pos1.posi

                                Dim descType As LawPartType = curPartDesc.m_indx_type

                                ' When the line's own index type is NULL, the type is borrowed
                                ' from the previous group. Its revision sentence is reparsed, and
                                ' the last index type of the first group's first original
                                ' description is used when one exists.
                                If (descType = LawPartType.NULL AndAlso cmdList.Count > 0 AndAlso _
                                           Not cmdList(cmdList.Count - 1).m_rev_indi_sbr Is Nothing AndAlso _
                                           cmdList(cmdList.Count - 1).m_rev_indi_sbr.ToString().Trim.Length > 0) Then
                                    Dim lastRevGrps As List(Of RevRartCommandData) = parseCmd.parseCommand(cmdList(cmdList.Count - 1).m_rev_indi_sbr.ToString())
                                    If Not lastRevGrps Is Nothing AndAlso lastRevGrps.Count > 0 AndAlso _
                                        lastRevGrps(0).m_indx_desc_ori_list.Count > 0 Then
                                        descType = IndexParser.getIndexLastType(lastRevGrps(0).m_indx_desc_ori_list(0))
                                    End If
                                End If

                                ' The style comes from the LawPart itself when no type was found,
                                ' and from the type otherwise.
                                If descType = LawPartType.NULL Then
                                    docx.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(curPartDesc), False)
                                Else
                                    docx.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(descType), False)
                                End If
                            End If
                        End If
                    Else
                        '개정문 전문에서 별지로 바뀌는 타입을 알아야 한다... 
                        If sPara.StartsWith("별표 ") Then
                            ' This branch handles the first counted line and every content line.
                            ' curPart only changes here and persists for all later lines.
                            curPart = LawViewType.MAPDY
                        ElseIf sPara.StartsWith("별지 ") Or sPara.StartsWith("별지서식 ") Then
                            curPart = LawViewType.FM
                        ElseIf sPara.IndexOf(" 부칙 ") > 0 Then
                            ' " 부칙 " counts only when it appears before the first left curly quote
                            ' (U+201C) or, when there is none, before the first straight quote.
                            ' With no quote at all it always counts, so a " 부칙 " that appears only
                            ' inside quoted new text leaves curPart unchanged.
                            Dim commaPos As Integer = sPara.IndexOf(ChrW(&H201C))
                            If commaPos < 0 Then
                                commaPos = sPara.IndexOf("""")
                            End If

                            If commaPos >= 0 Then
                                If (sPara.Substring(0, commaPos).IndexOf(" 부칙 ") > 0) Then
                                    curPart = LawViewType.AD
                                End If
                            Else
                                curPart = LawViewType.AD
                            End If
                        End If
                        ' Style 9 is applied to every line that reaches this branch, whichever
                        ' part it switched to.
                        docx.UtilHwp.ApplyStyle(9, False)
                    End If
                End If

                sParaOrg = UtilString.removeBlank(sPara).Trim()

                ' bTitle is never reset. From this line on, new groups are still built but are not
                ' added to cmdList, and appended body text is no longer stored.
                If sParaOrg.Equals("부칙") Or sParaOrg.Equals("附則") Then
                    bTitle = True
                End If
                If sPara.Trim = "" Then
                    ' For a blank line, SelectCtrlFront is tried from the paragraph start, and the
                    ' saved position is restored afterwards, so the walk continues from the same
                    ' paragraph.
                    docx.UtilHwp.MoveParaBegin()
                    docx.UtilHwp.GetPos(pos1Last)

                    docx.UtilHwp.SelectCtrlFront()
                    docx.UtilHwp.GetPos(pos2Last)

                    If pos1Last.para = pos2Last.para Then
                        sPara = ""
                    End If
                    docx.UtilHwp.SetPos(pos1Last)
                End If

                If sPara.Trim() <> "" Then
                    ' This is the title line: it equals the document name, or starts with it and
                    ' ends in "안". It opens a descNormal group and is centred and set in size 14
                    ' with the typo font.
                    If Not revCoreData.m_doc_name Is Nothing AndAlso _
                        (titleContent.Equals(sPara) Or (sPara.StartsWith(titleContent) And sPara.EndsWith("안"))) Then

                        curCmd = New RevCommandGroup
                        Dim rev_sbr As New StringBuilder

                        rev_sbr.Append(sPara)
                        curCmd.m_rev_indi_sbr = rev_sbr

                        curCmd.m_revl_hwp_data = sParaData

                        curCmd.m_revl_indi_type = RevCommandDescType.descNormal
                        curCmd.m_pos_list = pos1.list
                        curCmd.m_pos_para = pos1.para
                        curCmd.m_pos_posi = pos1.posi

                        docx.UtilHwp.SelectPara()
                        '개정문 문서에서 가운데 정렬하고, 진하게 처리한다... 
                        docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.center, "")
                        docx.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")

                        If Not bTitle Then
                            cmdList.Add(curCmd)
                        End If
                    ElseIf paraCnt <= 2 And sRevCommandType < RevCommandDescType.revCmdIsContent And _
                                    sPara.Trim.EndsWith("한다.") Then

                        '개정문 1~2줄에 "한다." 로 끝나면서 개정문인경우... 
                        curCmd = New RevCommandGroup
                        Dim rev_sbr As New StringBuilder

                        ' A leading parenthesised prefix that contains the document name is
                        ' dropped, so "(name) rest" keeps only "rest".
                        If (Not revCoreData.m_doc_name Is Nothing AndAlso _
                            sPara.Trim.Contains(revCoreData.m_doc_name.Trim) AndAlso _
                                sPara.Trim.StartsWith("(") AndAlso sPara.Trim.Contains(")")) Then

                            sPara = sPara.Substring(sPara.IndexOf(")") + 1).Trim
                        End If
                        rev_sbr.Append(sPara)
                        curCmd.m_rev_indi_sbr = rev_sbr

                        curCmd.m_revl_hwp_data = sParaData

                        curCmd.m_revl_indi_type = RevCommandDescType.descByRev
                        curCmd.m_pos_list = pos1.list
                        curCmd.m_pos_para = pos1.para
                        curCmd.m_pos_posi = pos1.posi

                        If Not bTitle Then
                            cmdList.Add(curCmd)
                        End If

                    ElseIf paraCnt = 1 And sRevCommandType < RevCommandDescType.revCmdIsContent Then
                        '개정문 첫번째가 개정문타입이면... 
                        curCmd = New RevCommandGroup
                        Dim rev_sbr As New StringBuilder

                        rev_sbr.Append(sPara)
                        curCmd.m_rev_indi_sbr = rev_sbr

                        curCmd.m_revl_hwp_data = sParaData

                        curCmd.m_revl_indi_type = RevCommandDescType.descByRev
                        curCmd.m_pos_list = pos1.list
                        curCmd.m_pos_para = pos1.para
                        curCmd.m_pos_posi = pos1.posi

                        If Not bTitle Then
                            cmdList.Add(curCmd)
                        End If
                    ElseIf (sRevCommandType = RevCommandDescType.revCmdIsContent) Then
                        Dim contStr As StringBuilder = Nothing

                        curCmd = New RevCommandGroup
                        contStr = New StringBuilder


                        If bInContent Then
                            ' Flushes any pending body HWP data into the previous group before the
                            ' new group is added.
                            Me.SetContentHwpData(docx, pos2.para, bInContent, cmdList)
                        End If

                        contStr.Append(sPara)

                        curCmd.m_rev_indi_sbr = contStr
                        curCmd.m_revl_hwp_data = sParaData

                        curCmd.Contents = New StringBuilder()
                        curCmd.m_cont_hwp_data = ""

                        curCmd.m_revl_indi_type = RevCommandDescType.revCmdIsContent
                        ' m_is_fixed_revl marks headers that end with the fixed-contents marker.
                        If (sPara.TrimEnd().EndsWith(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS)) Then
                            curCmd.m_is_fixed_revl = True
                        End If

                        curCmd.m_pos_list = pos1.list
                        curCmd.m_pos_para = pos1.para
                        curCmd.m_pos_posi = pos1.posi


                        '개정문 문서에서 개정문 내용에 
                        If (sPara.StartsWith("별표 ")) Then
                            curCmd.DocumentType = CommandDocumentType.CmdMapdy
                        ElseIf (sPara.StartsWith("별지 ") Or sPara.StartsWith("별지서식 ")) Then
                            curCmd.DocumentType = CommandDocumentType.CmdFomlt

                        ElseIf (sPara.IndexOf(" 부칙 ") > 0) Then
                            Dim commaPos As Integer = 0

                            commaPos = sPara.IndexOf(ChrW(&H201C))
                            If commaPos < 0 Then
                                commaPos = sPara.IndexOf("""")
                            End If

                            If commaPos >= 0 Then
                                If (sPara.Substring(0, commaPos).IndexOf(" 부칙 ") > 0) Then
                                    curCmd.DocumentType = CommandDocumentType.AD_REV
                                End If
                            Else
                                curCmd.DocumentType = CommandDocumentType.AD_REV
                            End If
                        End If

                        If Not bTitle Then
                            cmdList.Add(curCmd)
                        End If
                    ElseIf cmdList.Count > 0 Then

                        Dim sb As StringBuilder

                        sb = New StringBuilder()

                        If Not cmdList Is Nothing AndAlso cmdList.Count > 0 Then
                            sb.Append(cmdList(cmdList.Count - 1).Contents)
                        End If

                        If sb.ToString().Trim.Length > 0 AndAlso Not sb.ToString.EndsWith(ControlChars.NewLine) Then
                            sb.Append(ControlChars.NewLine)
                        End If

                        sb.Append(sPara)

                        If Not bTitle Then
                            If Not cmdList Is Nothing AndAlso cmdList.Count > 0 Then
                                cmdList(cmdList.Count - 1).Contents = sb
                            End If
                        End If

                        ' pos2 records where the body run began. SetContentHwpData then clears
                        ' bInContent through its ByRef parameter, so each body line is flushed on
                        ' its own and pos2 is taken again for the next line.
                        If (Not bInContent) Then
                            docx.UtilHwp.GetPos(pos2)
                            bInContent = True
                        End If

                        docx.UtilHwp.GetPos(pos1Last)
                        Me.SetContentHwpData(docx, pos1Last.para, bInContent, cmdList)
                    End If

                    ' Only non-blank lines reach this count.
                    paraCnt += 1
                Else
                    '엔터만 존재..
                    '개정문 문서의 개체가 삭제되는 것을 방지하기 위해서... 
                    docx.UtilHwp.GetPos(pos1Last)
                    ' A blank paragraph that holds an object still has its HWP data appended to
                    ' the newest group, so the object stays in that group's content.
                    If (docx.UtilHwp.hasObjectInLine(pos1Last.para) And cmdList.Count > 0) Then
                        Me.SetContentHwpData(docx, pos1Last.para, bInContent, cmdList)
                    End If
                End If

                docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                docx.UtilHwp.GetPos(pos2Last)

                ' Justified alignment goes to wherever the cursor now is while paraCnt is 1. That
                ' covers every paragraph after the first counted line, up to and including the
                ' second counted one. For example, title, blank, command leaves the blank and the
                ' command justified.
                If paraCnt = 1 Then '첫번째 라인은 무조건 정렬... 법령명칭 넣을려면 넣어야 하는데... 몇번째꺼인지....
                    docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
                End If

                ' The old index must be saved before GetPos overwrites pos1, or the loop test
                ' could never see an unchanged index.
                tempShowProgressBarCnt = pos1.para
                docx.UtilHwp.GetPos(pos1)
            Loop

            ' Flushes any body run still pending when the walk ends.
            If bInContent Then
                Me.SetContentHwpData(docx, pos2.para, bInContent, cmdList)
            End If

            ' With MainYN the list goes straight onto the existing body context. Otherwise it goes
            ' onto a new body context, or onto m_revl_grp_list when one already exists.
            If MainYN Then
                revCoreData.m_body_ctxt_data.m_rev_grp_list = cmdList
            Else
                If revCoreData.m_body_ctxt_data Is Nothing Then
                    tmpBody.m_rev_grp_list = cmdList
                    revCoreData.m_body_ctxt_data = tmpBody
                Else
                    revCoreData.m_revl_grp_list = cmdList
                End If
            End If

            revCoreData.m_proc_type = LawCommonCd.ProcessType.RevisionContent
        Catch ex2 As Threading.ThreadInterruptedException
            Return
        Catch ex2 As Threading.ThreadAbortException
            Return
        Catch ex As Exception
            Throw ex
        Finally
            If Not docx Is Nothing Then
                docx.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Copies the HWP data of paragraphs beg_posi through the cursor's paragraph and appends it to
    ''' the newest group's m_cont_hwp_data. When the end paragraph holds an object, the copy extends
    ''' to the start of the next paragraph. With keep_cont, the end is taken from the previous
    ''' paragraph but raised to beg_posi. For example, with the cursor and beg_posi both at 7,
    ''' paragraph 6 is raised to 7 and only 7 is copied. The caller's cursor is restored and
    ''' keep_cont is cleared on return.
    ''' </summary>
    Private Sub SetContentHwpData(ByRef docx As LEHwpEdit, ByVal beg_posi As Integer, ByRef keep_cont As Boolean, ByRef rvg_list As List(Of RevCommandGroup))
        Dim pre_pos As UtilHwpCtrl.ocx_posi_t
        Dim pos3 As UtilHwpCtrl.ocx_posi_t
        Dim sPara As String = ""
        Dim bCtrlChk As Boolean = False

        docx.UtilHwp.GetPos(pos3)

        If keep_cont Then
            docx.UtilHwp.MovePrevPara()
        End If

        docx.UtilHwp.MoveParaEnd()

        docx.UtilHwp.GetPos(pre_pos)

        ' The end is never allowed before the start, and is clamped to the document's last
        ' paragraph.
        If beg_posi > pre_pos.para Then
            pre_pos.para = beg_posi
        End If
        If pre_pos.para >= docx.UtilHwp.getLastPara() Then
            pre_pos.para = docx.UtilHwp.getLastPara
        End If

        ' The four-argument selection runs to offset 0 of the following paragraph so the object is
        ' included. Otherwise the two-argument paragraph range is used.
        If docx.UtilHwp.hasObjectInLine(pre_pos.para) Then
            docx.UtilHwp.SelectBlock(beg_posi, 0, pre_pos.para + 1, 0)
            bCtrlChk = True
        Else
            docx.UtilHwp.MoveParaBegin()
            docx.UtilHwp.SelectBlock(beg_posi, pre_pos.para)
        End If
        sPara = docx.UtilHwp.GetData(True)


        Dim docx_cont As LEHwpEdit = Nothing
        Try
            Dim rev_group As New RevCommandGroup
            docx_cont = New LEHwpEdit

            ' With an empty list a new throwaway group is filled instead, so nothing is stored.
            If Not rvg_list Is Nothing AndAlso rvg_list.Count > 0 Then
                rev_group = rvg_list(rvg_list.Count - 1)
            End If

            docx_cont.UtilHwp.SetData(rev_group.m_cont_hwp_data, False)

            ' Existing content with no text and no objects is replaced outright. Otherwise the new
            ' fragment is appended at the bottom of the existing content.
            If docx_cont.UtilHwp.GetText(False).Trim.Length = 0 And Not docx_cont.UtilHwp.hasObject() Then
                rev_group.m_cont_hwp_data = sPara
            Else
                docx_cont.UtilHwp.MoveFileBottom()
                ' When the paragraph read by GetParaText(-1) holds text, an Enter is inserted
                ' first, so the appended fragment starts on its own paragraph.
                If docx_cont.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                    docx_cont.UtilHwp.MoveParaEnd()
                    docx_cont.UtilHwp.InsertEnter(True)
                End If
                docx_cont.UtilHwp.appendHwpData(sPara, False)
                rev_group.m_cont_hwp_data = docx_cont.UtilHwp.GetData(False)
            End If
        Catch ex As Exception
            Throw
        Finally
            If Not docx_cont Is Nothing Then
                docx_cont.Dispose()
            End If
        End Try

        ' The cursor is moved past the copied range and then returned to the position saved on
        ' entry, leaving the caller's walk where it was.
        If bCtrlChk Then
            docx.UtilHwp.SetPos(pre_pos)
        Else
            docx.UtilHwp.MoveNextPara()
        End If

        docx.UtilHwp.SetPos(pos3)
        keep_cont = False
    End Sub

    ''' <summary>
    ''' Builds groups from paragraphs of sHwpData. A line parsed as an IndexCode of
    ''' PHRASE_LAST_TYPE, or any first non-blank line, opens a group with that line as its Header.
    ''' Each later line replaces, rather than extends, the newest group's m_rev_indi_sbr. For
    ''' example, lines A (index), B, C, D (index), E give group A with text C and group D with text
    ''' E.
    ''' </summary>
    Public Sub setRelRevCont(ByVal sHwpData As String)
        Using docx As New LEHwpEdit
            Try
                docx.UtilHwp.SetData(sHwpData, False)

                Dim sPara As String = ""
                Dim paraCnt As Integer = 0

                Dim pos1, pos2, pos3, pos1Last, pos2Last As UtilHwpCtrl.ocx_posi_t

                docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
                docx.UtilHwp.GetPos(pos3)

                docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfList, 0, 0)
                docx.UtilHwp.GetPos(pos1)
                Dim tempShowProgressBarCnt As Long = -1
                Dim m_data As New bodyContextData
                Dim rev_grp_list As New List(Of RevCommandGroup)

                ' Like parseCommand, this loop ends when the paragraph index stops changing.
                Do While (pos1.para <> tempShowProgressBarCnt)

                    docx.UtilHwp.GetTextPara(sPara)

                    If sPara.Trim() <> "" Then
                        Dim sStyle As String = docx.UtilHwp.GetStyleHwpCtrl
                        Dim lpt As LawPart = IndexParser.PARSE_ITEM_CONT(sPara, LawPartType.NULL)

                        If lpt.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso lpt.m_indx_type = LawPartType.PHRASE_LAST_TYPE Then
                            Dim revGrp As New RevCommandGroup
                            Dim revTitle As New StringBuilder()

                            revTitle.Append(sPara)
                            revGrp.Header = revTitle
                            revGrp.m_revl_indi_type = RevCommandDescType.revCmdIsContent

                            rev_grp_list.Add(revGrp)
                        Else
                            If rev_grp_list.Count = 0 Then
                                Dim revGrp As New RevCommandGroup
                                Dim revTitle As New StringBuilder()

                                revTitle.Append(sPara)
                                revGrp.Header = revTitle
                                revGrp.m_revl_indi_type = RevCommandDescType.revCmdIsContent

                                rev_grp_list.Add(revGrp)
                            Else
                                Dim revCont As New StringBuilder()
                                revCont.Append(sPara)
                                If Not rev_grp_list Is Nothing AndAlso rev_grp_list.Count > 0 Then
                                    rev_grp_list(rev_grp_list.Count - 1).m_rev_indi_sbr = revCont
                                End If
                            End If

                        End If

                    End If
                    paraCnt += 1
                    docx.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                    docx.UtilHwp.GetPos(pos2Last)

                    tempShowProgressBarCnt = pos1.para
                    docx.UtilHwp.GetPos(pos1)
                Loop

                If revCoreData.m_body_ctxt_data Is Nothing Then
                    m_data.m_rev_grp_list = rev_grp_list
                    revCoreData.m_body_ctxt_data = m_data
                Else
                    revCoreData.m_revl_grp_list = rev_grp_list
                End If

            Catch ex2 As Threading.ThreadInterruptedException
            Catch ex2 As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        revCoreData.m_proc_type = LawCommonCd.ProcessType.RevisionContent
    End Sub

    ''' <summary>
    ''' Splits sRevTxt on the newline separator and drops empty entries. The first entry becomes the
    ''' Header of every group, and each later entry becomes one group's text, so "H", "a", "b" give
    ''' two groups both headed "H". With fewer than two entries nothing is stored and the process
    ''' type is left unchanged.
    ''' </summary>
    Public Sub setBatchRevCont(ByVal sRevTxt As String)

        Dim arrRevTxt() As String = sRevTxt.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

        If arrRevTxt.Length > 1 Then
            Dim m_data As New bodyContextData
            Dim rev_grp_list As New List(Of RevCommandGroup)
            For i As Integer = 1 To arrRevTxt.Length - 1
                Dim revGrp As New RevCommandGroup
                Dim revTitle, revCont As StringBuilder
                revTitle = New StringBuilder()
                revTitle.Append(arrRevTxt(0))
                revGrp.Header = revTitle
                revCont = New StringBuilder()
                revCont.Append(arrRevTxt(i))
                revGrp.m_rev_indi_sbr = revCont
                revGrp.m_revl_indi_type = RevCommandDescType.revCmdIsContent
                rev_grp_list.Add(revGrp)
            Next
            If revCoreData.m_body_ctxt_data Is Nothing Then
                m_data.m_rev_grp_list = rev_grp_list
                revCoreData.m_body_ctxt_data = m_data
            Else
                revCoreData.m_revl_grp_list = rev_grp_list
            End If
            revCoreData.m_proc_type = LawCommonCd.ProcessType.RevisionContent
        End If

    End Sub

    ''' <summary>
    ''' Returns sHwpData unchanged; bStyling and initStyle have no effect here.
    ''' </summary>
    Public Overrides Function updateColoring(Optional ByVal sHwpData As String = "", _
                                             Optional ByVal bStyling As Boolean = False,
                                             Optional ByVal initStyle As Boolean = True) As String
        Return sHwpData
    End Function
End Class
