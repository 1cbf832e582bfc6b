' Builds and splits the revision-command (개정문) document of a law workspace by loading HWP data
' into scratch LEHwpEdit editors, moving paragraph blocks between them and writing the results
' back into the LawViewMainLawData given at construction. CreateAllRevisionCommand merges the
' LAWDATA article contents, the LAWDATA revision-command data and the REVISIONDATA (별표/서식) data
' into one document, either as one numbered article or item of an amending law (tabeob mode) or as
' a standalone document. DivisionAllRevisionCommand goes the other way: it cuts the LAWDATA work
' document into article contents, a 별표/서식 part and the remaining command, and stores each in its
' view. GetCmdData trims a command document to the part from a chosen paragraph onward, and
' GetCmdATFMData splits data at its first attachment. The public field sCmdATFMTableData is filled
' and then read back within one CreateAllRevisionCommand call, and every LEHwpEdit created here is
' disposed in a Finally or Using block.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Resource

''' <summary>
''' 개정문 WORKSPACE 이동 및 문자처리 유틸리티 클래스.
'''  수정문 워크스페이스 구조로 사용 (2018.03.30).
'''   신구대비, 위임조문, 별표 별지서식, 해설생성. 시행일자 조문 적용
''' </summary>
Public Class RevisionCommandUtil

    ''' <summary>
    ''' Source and target of every view read or written here; it also supplies the name and type
    ''' values for each HwpRevisedCommand built in this class, so it must not be Nothing.
    ''' </summary>
    Private ViewMainLawDataList As LawViewMainLawData = Nothing
    ''' <summary>
    ''' Read only for its own LawRevType in tabeob mode and handed to each StyleRevCommandImpl.
    ''' </summary>
    Private workspaceDataList As LawViewMainList = Nothing
    ''' <summary>
    ''' Written by CreateAllRevisionCommand: for revision types other than enforcement-decree it
    ''' gets the raw command data, and for enforcement-decree revisions it gets the table part split
    ''' off by GetCmdATFMData; the standalone path reads it back to place the 별표/서식 sentences.
    ''' </summary>
    Public sCmdATFMTableData As String = ""

    ''' <summary>
    ''' Both references are stored as given, with no null check.
    ''' </summary>
    Sub New(ByVal workspaceDataList As LawViewMainList, ByVal ViewMainLawDataList As LawViewMainLawData)
        Me.ViewMainLawDataList = ViewMainLawDataList
        Me.workspaceDataList = workspaceDataList
    End Sub

    ''' <summary>
    ''' 테이브용,수정문  구조로 변경 하여 생성 20180410
    ''' </summary>
    ''' <param name="nHnagNo"></param>
    ''' <param name="attach_count"></param>
    ''' <returns></returns>
    Public Function CreateTabeobAllRevisionCommand(ByVal nHnagNo As Integer, ByRef attach_count As Integer) As String
        ' In tabeob mode the command becomes one article or item of an amending law; attach_count
        ' is the number of 별지 already used before this law and comes back raised by the number
        ' renumbered here.
        Return Me.CreateAllRevisionCommand(True, nHnagNo, attach_count)
    End Function

    Public Function CreateAllRevisionCommand() As String
        ' Standalone mode; a literal 0 is passed for the ByRef count, so any change to it is not
        ' seen by the caller.
        Return Me.CreateAllRevisionCommand(False, 0, 0)
    End Function

    ''' <summary>
    ''' 이름연혁 삭제
    ''' </summary>
    ''' <param name="sData"></param>
    ''' <returns></returns>
    Public Function DeleteTitleHwp(ByVal sData As String) As String
        ' Scratch editor that holds the incoming data; it is disposed in the Finally block
        ' whatever happens.
        Dim HwpCtrl As New LEHwpEdit
        Dim strRtn As String = ""
        Try
            HwpCtrl.UtilHwp.SetData(sData, False)

            Dim hwpCmdUtil As HwpRevisedCommand = New HwpRevisedCommand( _
                              ViewMainLawDataList.LawName, _
                              ViewMainLawDataList.LawTopType, _
                              ViewMainLawDataList.LawType, _
                              ViewMainLawDataList.LawCPTOFINM, _
                              ViewMainLawDataList.LawRevType, _
                              ViewMainLawDataList.LawLawTypeEtcName)


            Dim _push_page As Integer
            Dim _push_line_pos As Integer
            ' Searches for the addendum context and fills the two ByRef positions; both must come
            ' back positive, otherwise the data is only loaded and read back without change.
            hwpCmdUtil.getContPosHwp(HwpCtrl, RevionCommandContextType.REV_CMD_CTX_TYPE_ADDENDUM, _push_page, _push_line_pos, Nothing, Nothing)

            If _push_page > 0 And _push_line_pos > 0 Then
                HwpCtrl.UtilHwp.SetPos(0, _push_line_pos, 0)
                ' The block before the found paragraph is removed only when that paragraph names
                ' this law, or when there is no law name to check against.
                If ViewMainLawDataList.LawName Is Nothing OrElse ViewMainLawDataList.LawName.Trim.Length = 0 OrElse _
                    HwpCtrl.UtilHwp.GetParaText(-1).Contains(ViewMainLawDataList.LawName.Trim) Then
                    ' Selects from the document start up to the start of the found paragraph, so
                    ' the found paragraph itself is kept.
                    HwpCtrl.UtilHwp.SelectBlock(0, 0, _push_line_pos, 0)
                    HwpCtrl.UtilHwp.Delete()
                    HwpCtrl.UtilHwp.MoveToBegin()
                    ' After the cut, line breaks left at the start and at the end of the document
                    ' are removed.
                    HwpCtrl.UtilHwp.DeleteCrLf(0, False)
                    HwpCtrl.UtilHwp.MoveToEnd()
                    HwpCtrl.UtilHwp.DeleteCrLf(0, True)
                End If
            End If
            strRtn = HwpCtrl.UtilHwp.GetData(False)
        Catch thex As Threading.ThreadAbortException
            ' A thread abort or interrupt yields an empty string instead of data; any other
            ' exception is thrown again to the caller.
            Return ""
        Catch thix As Threading.ThreadInterruptedException
            Return ""
        Catch ex As Exception
            Throw ex
        Finally
            HwpCtrl.Dispose()
        End Try

        Return strRtn
    End Function

    ''' <summary>
    ''' 개정문 생성
    ''' </summary>
    ''' <param name="bTabeob"></param>
    ''' <param name="nHnagNo"></param>
    ''' <param name="attach_count"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateAllRevisionCommand(ByVal bTabeob As Boolean, ByVal nHnagNo As Integer, ByRef attach_count As Integer) As String
        Dim sData As String = ""
        Dim HwpEdit As New LEHwpEdit
        Dim cmdParser As New RevCommandParser
        ' view hwp 클래스
        Dim createViewADClass As New ADCreateUtil(ViewMainLawDataList)
        Try
            Dim revHwpData, lawHwpData, cmdHwpData, lawHwpDataBackup As String
            ' Three inputs: the LAWDATA work data (article contents), the REVISIONDATA work data
            ' (별표/서식 part) and the LAWDATA revision-command data; GetLawData("") must return an
            ' object for each view, or the NullReferenceException goes to the general catch and is
            ' rethrown.
            lawHwpData = ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData
            revHwpData = ViewMainLawDataList.LawViewLawSubUtil(LawViewType.REVISIONDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData
            cmdHwpData = ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpData
            ' Only standalone mode can fill the backup; in tabeob mode, or when no
            ' ARTICLE_CONTENTS_PRE block is found, it stays an empty string.
            lawHwpDataBackup = ""
            ' 개정문을 조문 내용 앞 부분에 만든다.
            HwpEdit.UtilHwp.SetData(lawHwpData, False)

            ' 개정문 이전 조문내용 앞 부분을 백업한다
            If Not bTabeob Then
                Dim allPartRevTermList As List(Of String) = LawUtil.getAllPartTermList(ViewMainLawDataList)

                Dim hwpCmdUtil As HwpRevisedCommand = New HwpRevisedCommand( _
                     ViewMainLawDataList.LawName, _
                     ViewMainLawDataList.LawTopType, _
                     ViewMainLawDataList.LawType, _
                     ViewMainLawDataList.LawCPTOFINM, _
                     ViewMainLawDataList.LawRevType, _
                     ViewMainLawDataList.LawLawTypeEtcName)


                Dim _my_start_page, _my_end_page As Integer
                ' The part-term list narrows the search for the block of article contents that
                ' sits before the command.
                hwpCmdUtil.getContPosHwp(HwpEdit, RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_CONTENTS_PRE, _my_start_page, _my_end_page, allPartRevTermList, Nothing)

                ' The block is cut only when it spans at least one paragraph; for start 2 and end
                ' 5, paragraphs 2 to 4 are saved as the backup and removed, and lawHwpData becomes
                ' what remains.
                If _my_start_page < _my_end_page And _my_end_page > 0 Then
                    HwpEdit.UtilHwp.Cancel()
                    HwpEdit.UtilHwp.SelectBlock(_my_start_page, _my_end_page - 1)
                    lawHwpDataBackup = HwpEdit.UtilHwp.GetData(True)
                    HwpEdit.UtilHwp.Delete()
                    HwpEdit.UtilHwp.Cancel()
                    lawHwpData = HwpEdit.UtilHwp.GetData(False)
                End If
            End If

            ' From here the editor holds the command data; the article contents are loaded again
            ' later in each branch.
            HwpEdit.UtilHwp.SetData(cmdHwpData, False)

            Dim nCount As Integer = 0

            ' 개정문 문자열 정리--------------------------------------------------------------------------------------------
            HwpEdit.UtilHwp.removeAllMemoCtrl()

            ' The string stored here is the command data as read from the view, before memo
            ' controls were removed in the editor and before GetCmdData trims it.
            If ViewMainLawDataList.LawRevType <> LawRevType.LAW_REV_TYPE_ENFORCEMENT_DECREE_REV Then
                Me.sCmdATFMTableData = cmdHwpData
            End If
            '개정문 데이터를 구한다
            cmdHwpData = GetCmdData(HwpEdit, False)
            ' GetCmdData(False) keeps the command from its first subtitle command or 부칙/附則
            ' paragraph onward; the result is reloaded only when the returned data string is not
            ' blank.
            If cmdHwpData.Trim <> "" Then
                HwpEdit.UtilHwp.SetData(cmdHwpData, False)
            End If

            ' For enforcement-decree revisions the trimmed command is split at its first
            ' attachment: cmdHwpData keeps the part before it and sCmdATFMTableData receives the
            ' attachment part; with no attachment position found, both keep their values.
            If ViewMainLawDataList.LawRevType = LawRevType.LAW_REV_TYPE_ENFORCEMENT_DECREE_REV Then
                '개정문 별표/별지서식 데이터가 있다면 
                GetCmdATFMData(HwpEdit, cmdHwpData, Me.sCmdATFMTableData)
            End If
            '-------------------------------------------------------------------------------

            If bTabeob Then
                '기존 조문 내용 중에 개정문이다.
                '------------------------------2018.04.10------------------------------
                '개정문은 수정문 구조로 생성을 함.
                HwpEdit.UtilHwp.SetData(lawHwpData, False)
                ' GetCmdData(True) drops the leading paragraphs that parse as commands and keeps
                ' the article contents from the first paragraph whose command type is NONE.
                lawHwpData = GetCmdData(HwpEdit, True)

                ' The editor is cleared and reloaded so the trimmed article contents are the base
                ' into which the command is inserted at the end.
                HwpEdit.UtilHwp.Clear()
                HwpEdit.UtilHwp.SetData(lawHwpData, False)
                ' 기존 문장령의 조문내용을 1라인 지우고 
                HwpEdit.UtilHwp.MoveToEnd()
                HwpEdit.UtilHwp.DeleteCrLf(1, True)

                ' 개정문변경
                HwpEdit.UtilHwp.InsertData(cmdHwpData)

                '수정문 삽입 ----------------------------------------------------
                HwpEdit.UtilHwp.MoveToEnd()
                If String.IsNullOrEmpty(lawHwpDataBackup) Then
                    HwpEdit.UtilHwp.DeleteCrLf(0, True)    '수정문이 없는 경우에  기존 조문내용을 2라인 지우고 
                Else
                    HwpEdit.UtilHwp.DeleteCrLf(1, True)  '수정문이 있는 경우에  기존 조문내용을 1라인 지우고 
                    ' 수정문삽입
                End If

                HwpEdit.UtilHwp.InsertData(lawHwpDataBackup)
                '수정문 삽입 끝 ----------------------------------------------------

                Dim strCmdHangNo As String = ""
                ' 문장령 구문이면

                If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LAW_REV_TYPE_ADDENDUM Then
                    ' The addendum check reads the workspace list's law data, not
                    ' ViewMainLawDataList; for nHnagNo 3 and law name X the prefix is "제3조(「X」의
                    ' 개정) ".
                    strCmdHangNo = "제" & nHnagNo & "조(「" & ViewMainLawDataList.LawName & "」의 개정) "
                Else
                    ' In the other revision types, every item after the first gets two leading
                    ' spaces before the symbol returned by convertEasyHangGiho.
                    If nHnagNo > 1 Then
                        strCmdHangNo = "  "
                    End If
                    strCmdHangNo = strCmdHangNo & LawUtil.convertEasyHangGiho(nHnagNo) & " "
                End If
                ' 조문번호 삽입
                HwpEdit.UtilHwp.MoveToBegin()
                ' The leading line break is removed first so the prefix lands at the start of the
                ' first text paragraph.
                HwpEdit.UtilHwp.DeleteCrLf(0, True)
                HwpEdit.UtilHwp.MoveParaBegin()
                HwpEdit.UtilHwp.InsertText(strCmdHangNo)

                ' The whole first paragraph, prefix included, gets style 1 for an addendum and
                ' style 2 otherwise.
                HwpEdit.UtilHwp.SelectPara()
                If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LAW_REV_TYPE_ADDENDUM Then
                    HwpEdit.UtilHwp.ApplyStyle(1, False)
                Else
                    HwpEdit.UtilHwp.ApplyStyle(2, False)
                End If
                ' 첨부가 생길 경우 목록의 번호를 다시 만든다.
                HwpEdit.UtilHwp.MoveToEnd()
                Dim nLine As Integer
                Dim nPos As Integer
                Dim nPos1 As Integer
                Dim nEndLine As Integer
                Dim nEndPos As Integer
                Dim nEndPos1 As Integer
                Dim str_data_text As String = ""
                ' 법령 제목 이름을 읽는다.
                HwpEdit.UtilHwp.GetPos(nEndLine, nEndPos, nEndPos1)
                HwpEdit.UtilHwp.MoveToBegin()


                '문장령 전체 단락 개수를 체크해서 단위조문을 찾는다.
LOOP_PARA:
                ' The walk begins with MoveNextPara, so the first paragraph, which already got its
                ' prefix and style, is not restyled; it stops when a paragraph's second position
                ' value equals the end mark.
                HwpEdit.UtilHwp.MoveNextPara()
                HwpEdit.UtilHwp.GetPos(nLine, nPos, nPos1)

                ' Paragraphs that hold an object are left unchanged; for text paragraphs the text
                ' is read before the two spaces are inserted, so the classification sees the
                ' original text.
                If Not HwpEdit.UtilHwp.hasObjectInLine(nPos) Then
                    ' 단락 처음 위치로 이동
                    HwpEdit.UtilHwp.MoveParaBegin()
                    ' 현재 단락의 문자열을 구한다.
                    HwpEdit.UtilHwp.GetTextPara(str_data_text)
                    ' 전체개정령에서 이후 문자열 후 띄어쓰기 2칸 삽입
                    HwpEdit.UtilHwp.InsertText("  ")
                    ' 문단의 개정문 또는 조문인지 판단하여 문자를 삭제한다.
                    Dim commandType As RevCommandDescType = cmdParser.getCommandType(str_data_text, Nothing)
                    ' 문단번호 설정생성
                    If commandType = RevCommandDescType.ARTICLE_COMMAND Then
                        ' An article-command paragraph is styled by the part type of its leading
                        ' index; every other text paragraph gets style 2.
                        Dim part_type As LawPartType = IndexParser.getIndexFirstType(str_data_text.Trim)
                        HwpEdit.UtilHwp.setHwpStyle(part_type, LawWorkDetType.WORKDATA, LawViewType.LAWDATA)
                    Else
                        HwpEdit.UtilHwp.ApplyStyle(2, False)
                    End If
                End If
                If nPos <> nEndPos Then GoTo LOOP_PARA

                ' '별지' 목록이 존재 하면 '별지' 목록의 번호를 다시 정리한다.
                If bTabeob _
                And HwpEdit.UtilHwp.GetText(False).Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then

                    ' The document text is read once and split on CRLF; the replacements made
                    ' inside the loop do not change the list being walked.
                    For Each str_part As String In UtilString.split(HwpEdit.UtilHwp.GetText(False), vbCrLf, False)
                        If str_part.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then

                            ' Only lines that contain the preserved marker are parsed; each parsed
                            ' command's index descriptors give the number of 별지 it brings.
                            Dim rev_cmd_data_list As List(Of RevRartCommandData) = cmdParser.parseCommand(str_part)
                            If Not (rev_cmd_data_list Is Nothing OrElse rev_cmd_data_list.Count <= 0) Then

                                For Each rev_cmd_data As RevRartCommandData In rev_cmd_data_list

                                    If rev_cmd_data.m_indx_desc_rev_list.Count > 0 Then

                                        If rev_cmd_data.m_indx_desc_rev_list.Count = 1 Then
                                            ' One 별지: the marker becomes "별지 N" plus the particle
                                            ' chosen by getPostPosition for N, then " 같이", with N
                                            ' = attach_count + 1.
                                            HwpEdit.UtilHwp.replaceText10(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached, _
                                                                    ("별지 " & attach_count + 1) & _
                                                                    UtilString.getPostPosition(attach_count + 1 & "", RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False) & " 같이", False)
                                        ElseIf rev_cmd_data.m_indx_desc_rev_list.Count = 2 Then
                                            ' Two 별지: for attach_count 4 the marker becomes "별지 5
                                            ' 및 6" plus the particle chosen for 6, then " 같이".
                                            HwpEdit.UtilHwp.replaceText10(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached, _
                                                                    "별지 " & attach_count + 1 & _
                                                                    " 및 " & attach_count + 2 & _
                                                                    UtilString.getPostPosition(attach_count + 2 & "", RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False) & " 같이", False)
                                        Else
                                            If (rev_cmd_data.m_indx_desc_rev_list.Count >= 3) Then
                                                ' Three or more: for attach_count 2 and three
                                                ' descriptors the marker becomes "별지 3부터 5까지와 같이",
                                                ' with no particle lookup.
                                                HwpEdit.UtilHwp.replaceText10(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached, _
                                                                               "별지 " & attach_count + 1 & _
                                                                               "부터 " & attach_count + rev_cmd_data.m_indx_desc_rev_list.Count & _
                                                                               "까지와 같이", False)
                                            End If

                                        End If
                                        ' attach_count keeps growing across every marker line and
                                        ' command, so the next marker, and the caller's next law,
                                        ' continue the numbering; in the last example it becomes
                                        ' 5.
                                        attach_count = attach_count + rev_cmd_data.m_indx_desc_rev_list.Count
                                        nCount = nCount + rev_cmd_data.m_indx_desc_rev_list.Count
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Else
                ' 기존 조문 내용 중에 개정문이 아니면
                Dim strPriFix As String = ""
                ' Standalone mode restarts from the article contents, already stripped of the
                ' ARTICLE_CONTENTS_PRE block when one was found.
                HwpEdit.UtilHwp.Clear()
                HwpEdit.UtilHwp.SetData(lawHwpData, False)
                HwpEdit.UtilHwp.MoveToBegin()

                ' 부칙 앞부분에 데이터 있다면 번호 정리후 나중에 복석후 번호 정리 후에 다시 넣어준다.
                HwpEdit.UtilHwp.MoveToEnd()
                ' If the last paragraph holds text or an object, a new paragraph is added so the
                ' command starts in a paragraph of its own.
                HwpEdit.UtilHwp.GetTextPara(strPriFix)
                ' 개정문후 숫자가 없으면 숫자를 삽입하고 새로 문단 번호 설정 생성을 한다.
                If strPriFix.Trim.Length > 0 OrElse HwpEdit.UtilHwp.hasObjectInLine(-1) Then
                    HwpEdit.UtilHwp.InsertEnter(True)
                End If

                ' 조문내용을 1라인 지우고 붙여 넣는다

                HwpEdit.UtilHwp.MoveToEnd()
                HwpEdit.UtilHwp.DeleteCrLf(1, True)

                If HwpEdit.UtilHwp.GetList() > 0 Then
                    '개정문 마지막에 리스트(번호 매기기)가 존재하면 문단의 이동 없이 개정문을 입력하면됨
                    HwpEdit.UtilHwp.MoveToEnd()
                End If

                ' The command part, from its first 부칙 or subtitle command onward, is placed after
                ' the article contents.
                HwpEdit.UtilHwp.InsertData(cmdHwpData)


                ' 조문내용중에 부칙부분 삭제
                ' 마지막 라인에서 문단의 마지막으로 이동후 마지막 캐럿의 문단 삭제
                HwpEdit.UtilHwp.MoveToEnd()
                ' The trailing line is removed before the saved ARTICLE_CONTENTS_PRE block, if
                ' any, is put back after the command.
                HwpEdit.UtilHwp.DeleteCrLf(1, True)

                '조문내용 부분 ------------------------------------------------------------
                HwpEdit.UtilHwp.InsertData(lawHwpDataBackup)

                HwpEdit.UtilHwp.MoveToEnd()
                ' A last paragraph with text or an object gets two new paragraphs after it; an
                ' empty one is checked through the paragraph before it, and two paragraphs are
                ' added only when that one is in a numbered list.
                If HwpEdit.UtilHwp.GetParaText(-1).Trim.Length > 0 Or HwpEdit.UtilHwp.hasObjectInLine(-1) Then
                    HwpEdit.UtilHwp.InsertEnter(True)
                    HwpEdit.UtilHwp.InsertEnter(True)
                Else
                    HwpEdit.UtilHwp.MovePrevPara()
                    HwpEdit.UtilHwp.MoveParaBegin()
                    ' 단락의 문단번호가 숫자 일 경우 새로 문단을 만들어서  개정문 별지 처음 시작 번호 설정을 한다.
                    If HwpEdit.UtilHwp.GetList() > 0 Then
                        HwpEdit.UtilHwp.MoveToEnd()
                        HwpEdit.UtilHwp.InsertEnter(True)
                        HwpEdit.UtilHwp.InsertEnter(True)
                    End If
                End If

                ' 수정문 삭제후 불이기-----------------------------------------------------

                '별표문 있으면 앞에 추가후 뒤에 본문 추가
                HwpEdit.UtilHwp.MoveToEnd()
                ' Revision data that has no visible text is not inserted, nor where the 개정문 holds a 부칙 already (a split plan's):
                ' under REVISIONDATA (= AD) it is the 부칙 view's 개정문, which the plan takes only then (016 HwpRevisedLawPlan l.1192).
                Dim tableData As String = sCmdATFMTableData, annexData As String = ""
                ' A line such as "부 칙" also counts because blanks are removed before comparing;
                ' splitting on CR and LF with empty entries dropped means blank lines never match.
                Dim holdsAddendum As Boolean = HwpEdit.UtilHwp.GetText(False).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Any(Function(line) UtilString.removeBlank(line) = "부칙")
                ' The REVISIONDATA part is judged by its plain text, so data that holds only
                ' formatting or empty paragraphs is not inserted.
                If UtilHwpCtrl.getHwpText(revHwpData).Trim.Length > 0 AndAlso Not holdsAddendum Then
                    ' That 부칙 ends the law's amendments: the 별표/서식 views' sentences (the table data) go before it, under the last line
                    ' of the 개정문 as its own sentences stand, and their 별지 (from the first [별표]/[별지] heading on, which GetCmdATFMData
                    ' splits off) after it.
                    If UtilHwpCtrl.getHwpText(tableData).Trim.Length > 0 Then
                        ' The raw command data is split again: tableData becomes the part before
                        ' the first attachment and annexData the attachment part; with no
                        ' attachment found, tableData keeps the whole raw data and annexData stays
                        ' empty.
                        Using atfm As New LEHwpEdit
                            atfm.UtilHwp.SetData(sCmdATFMTableData, False)
                            GetCmdATFMData(atfm, tableData, annexData)
                        End Using
                        Dim para As Integer = HwpEdit.UtilHwp.getLastPara()
                        ' The walk skips back over trailing empty paragraphs: with last paragraph
                        ' 10, paragraphs 8 and 9 empty and 7 holding text, para ends at 8, so the
                        ' data goes right after paragraph 7.
                        Do While para > 0 AndAlso HwpEdit.UtilHwp.GetParaText(0, para - 1).Trim.Length = 0 : para -= 1 : Loop
                        HwpEdit.UtilHwp.SetPos(0, para, 0)
                        HwpEdit.UtilHwp.InsertData(tableData)
                        HwpEdit.UtilHwp.MoveToEnd()
                        ' Cleared so the tableData append at the file end adds nothing a second
                        ' time.
                        tableData = ""
                    End If
                    HwpEdit.UtilHwp.InsertData(revHwpData)
                    HwpEdit.UtilHwp.MoveToEnd()
                    ' The line break left after the REVISIONDATA insert is removed.
                    HwpEdit.UtilHwp.DeleteCrLf(1, True)
                ElseIf holdsAddendum AndAlso UtilHwpCtrl.getHwpText(tableData).Trim.Length > 0 Then
                    ' A split plan's 개정문 holds its own 별표/서식 sentences before that 부칙: those of a kind (별표, 별지) that the views'
                    ' sentences hold (a view's 실행 gives all of its kind), each with the lines under it up to an empty one (the blank line
                    ' before the 부칙 stays), give way to these, put where the first of them stood, or else before the first 별지 sentence
                    ' (별표, then 별지); their 별지 go last.
                    Using atfm As New LEHwpEdit
                        atfm.UtilHwp.SetData(sCmdATFMTableData, False)
                        GetCmdATFMData(atfm, tableData, annexData)
                    End Using
                    ' Each non-empty line of the views' table text gives its first two characters,
                    ' for example "별표" from "별표 1을 ..."; only the values "별표" and "별지" are used
                    ' below.
                    Dim kinds = UtilHwpCtrl.getHwpText(tableData).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) Left(line.Trim, 2)).ToList()
                    Dim para As Integer = 0, kind As String = "", at As Integer = -1
                    ' getLastPara is read again on each pass because deletions shorten the
                    ' document; the walk stops at the first paragraph that reads "부칙" once blanks
                    ' are removed.
                    Do Until para > HwpEdit.UtilHwp.getLastPara() OrElse UtilString.removeBlank(HwpEdit.UtilHwp.GetParaText(0, para)) = "부칙"
                        Dim text As String = HwpEdit.UtilHwp.GetParaText(0, para).Trim
                        ' An empty paragraph resets the kind, and a COMMAND paragraph sets it from
                        ' its first two characters, so the lines under a command share its kind
                        ' until the next empty line.
                        If text.Length = 0 OrElse cmdParser.getCommandType(text, Nothing) = RevCommandDescType.COMMAND Then kind = Left(text, 2)
                        ' AndAlso binds tighter than OrElse here, so the first 별지 paragraph always
                        ' marks the place, while a 별표 paragraph marks it only when the views hold
                        ' 별표 sentences.
                        If at < 0 AndAlso (kind = "별지" OrElse kind = "별표" AndAlso kinds.Contains(kind)) Then at = para
                        ' When the selection succeeds the paragraph is deleted and para stays, so
                        ' the next paragraph is checked at the same index; otherwise para moves
                        ' on.
                        If (kind = "별표" OrElse kind = "별지") AndAlso kinds.Contains(kind) AndAlso HwpEdit.UtilHwp.SelectBlock(para, 0, para + 1, 0) Then HwpEdit.UtilHwp.Delete() Else para += 1
                    Loop
                    ' With no matching paragraph the data goes where the walk stopped, at the 부칙
                    ' paragraph or past the last one.
                    HwpEdit.UtilHwp.SetPos(0, If(at < 0, para, at), 0)
                    HwpEdit.UtilHwp.InsertData(tableData)
                    tableData = ""
                End If

                '//////2018.04.12 table파일 합치기
                HwpEdit.UtilHwp.MoveFileEnd(False)
                ' A last paragraph with text or an object gets a line break so the appended data
                ' starts on a new paragraph.
                If HwpEdit.UtilHwp.GetParaText(-1).Trim.Length > 0 Or HwpEdit.UtilHwp.hasObjectInLine(-1) Then
                    HwpEdit.UtilHwp.MoveParaEnd()
                    HwpEdit.UtilHwp.InsertText(vbCrLf)
                End If

                HwpEdit.UtilHwp.appendHwpData(tableData, False)
                ' The 별지 part, if any, always goes at the very end of the document.
                HwpEdit.UtilHwp.appendHwpData(annexData, False)
            End If
            HwpEdit.UtilHwp.MoveToEnd()

            ' 문서 내 빈 페이지 삭제
            HwpEdit.UtilHwp.removeBlankPage()
            ' Blank pages and every "<고정>" text are removed from the finished document in both
            ' modes.
            HwpEdit.UtilHwp.replaceAllText("<고정>", "", True)

            '최종 문서 취합
            sData = HwpEdit.UtilHwp.GetData(False)
        Catch thex As Threading.ThreadAbortException
            Return ""
        Catch thix As Threading.ThreadInterruptedException
            Return ""
        Catch ex As Exception
            Throw ex
        Finally
            HwpEdit.Dispose()
        End Try
        Return sData
    End Function

    ''' <summary>
    ''' 개정문,수정문을 분리 한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DivisionAllRevisionCommand()
        ' revisedCommnaddoc 개정문 hwp 클래스
        Dim HwpCtrl As New LEHwpEdit
        Dim commandDoc As HwpRevisedCommand
        Dim allPartRevTermList As List(Of String)
        Dim lawHwpDataBackup As String
        Dim nPosLine As Integer
        Dim nPosLineEnd As Integer

        Try
            ' All positions below come from this one HwpRevisedCommand, searching the same editor
            ' again after each cut.
            commandDoc = New HwpRevisedCommand(ViewMainLawDataList.LawName, ViewMainLawDataList.LawTopType, ViewMainLawDataList.LawType, ViewMainLawDataList.LawCPTOFINM, ViewMainLawDataList.LawRevType, ViewMainLawDataList.LawLawTypeEtcName)
            lawHwpDataBackup = ""
            ' Without LAWDATA law data the input stays empty; with it, its work data is the
            ' document that gets split.
            If ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("") IsNot Nothing Then
                lawHwpDataBackup = ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData
                If ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpDataORG Is Nothing Then
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData = lawHwpDataBackup
                End If
            End If

            ' 복제된 hwp 조문내용 가져온다.
            HwpCtrl.UtilHwp.SetData(lawHwpDataBackup, False)
            HwpCtrl.UtilHwp.NTrim(True, True)

            ' 개정문 기존 조문 내용 삭제
            allPartRevTermList = LawUtil.getAllPartTermList(ViewMainLawDataList)
            lawHwpDataBackup = ""
            ' The ARTICLE_CONTENTS block is cut first; the later searches run on the shortened
            ' document, so their positions already account for this cut.
            commandDoc.getContPosHwp(HwpCtrl, RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_CONTENTS, nPosLine, nPosLineEnd, Nothing, Nothing)
            If nPosLine < nPosLineEnd And nPosLineEnd > 0 Then
                HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd - 1)
                lawHwpDataBackup = HwpCtrl.UtilHwp.GetData(True)
                HwpCtrl.UtilHwp.Delete()
            End If
            If allPartRevTermList.Count > 0 Then
                commandDoc.getContPosHwp(HwpCtrl, RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_CONTENTS_PRE, nPosLine, nPosLineEnd, allPartRevTermList, Nothing)
                ' When found, the ARTICLE_CONTENTS_PRE block is joined after the first block by
                ' SetCmdTitleAdd, the first block serving as the title part.
                If nPosLine < nPosLineEnd And nPosLineEnd > 0 And allPartRevTermList.Count > 0 Then
                    HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd - 1)
                    lawHwpDataBackup = SetCmdTitleAdd(HwpCtrl.UtilHwp.GetData(True), lawHwpDataBackup, 1, False)
                    HwpCtrl.UtilHwp.Delete()
                End If
            End If

            '허두 제목 문단 스타일 설정
            Dim ss As New StyleRevCommandImpl(Me.workspaceDataList, LawViewType.LAWDATA, LawWorkDetType.WORKDATA, OutDocumentType.HWP, True)
            ' The heading and title paragraph styles of the LAWDATA work view are applied to the
            ' joined article contents.
            ss.applyStyleCommand(lawHwpDataBackup, False)

            ' Because the backup starts as an empty string, the LAWDATA work data is replaced even
            ' when neither block was found.
            If (lawHwpDataBackup IsNot Nothing) AndAlso _
                (ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("") IsNot Nothing) Then

                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData = lawHwpDataBackup
                    ' The stored original list, paragraph and position values are reset to 0 along
                    ' with the new work data.
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpOriginalList() = 0
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpOriginalPara() = 0
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpOriginalPos() = 0
            End If
            '----------------------------------------------------------------------------------------------------
            HwpCtrl.UtilHwp.NTrim(True, True)

            '수정문 수정부분만 새로운 문서에 만든다.
            ' 수정문 hwp 클래스
            Dim revisedDoc As New LEHwpEdit
            ' Errors in this inner part are only logged; revisedDoc is disposed in either case.
            Try
                ' 빈문서를 열어서 수정부분을 만들기 위한 hwpCtrl
                revisedDoc.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeReadOnly, False)


                '조문부분 + 항추가 로 전체 개정 부분 조문부분
                Dim strPart As String
                strPart = ""
                ' The ARTICLE_REVISION block, when found, is moved from HwpCtrl into revisedDoc.
                commandDoc.getContPosHwp(HwpCtrl, RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_REVISION, nPosLine, nPosLineEnd, Nothing, Nothing)
                If nPosLine < nPosLineEnd And nPosLineEnd > 0 Then
                    HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd - 1)
                    strPart = HwpCtrl.UtilHwp.GetData(True)
                    revisedDoc.UtilHwp.appendHwpData(strPart, False)
                    HwpCtrl.UtilHwp.Delete()
                End If

                '별표문 문단요소의 시작 위치와 끝위치를 찾는다.
                commandDoc.getContPosHwp(HwpCtrl, RevionCommandContextType.REV_CMD_CTX_TYPE_TABEOB, nPosLine, nPosLineEnd, Nothing, Nothing)

                ' 별표문 존재하면 이동
                If nPosLine < nPosLineEnd And nPosLineEnd > 0 Then
                    ' Two line breaks separate the 별표 block from whatever revisedDoc already
                    ' holds.
                    revisedDoc.UtilHwp.MoveFileBottom()
                    revisedDoc.UtilHwp.MoveParaEnd()
                    revisedDoc.UtilHwp.InsertText(vbCrLf & vbCrLf)
                    HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd - 1)
                    ' The 별표 block is copied into revisedDoc and still sits in HwpCtrl until the
                    ' delete below.
                    revisedDoc.UtilHwp.appendHwpData(HwpCtrl.UtilHwp.GetData(True), False)

                    Dim attach_list As New List(Of String)
                    Dim attach_list_title As New List(Of String)
                    Dim attach_list_pagenumber As New List(Of String)
                    Dim attach_list_pos As New List(Of Integer)

                    ' The attachment split runs on the whole remaining document in HwpCtrl, not
                    ' only on the selected block.
                    commandDoc.devidedAttachedContents(HwpCtrl.UtilHwp.GetData(False), attach_list, attach_list_title, attach_list_pagenumber, attach_list_pos)

                    '테이블이 존재 하면
                    If attach_list.Count > 0 Then

                        ' With attachments, everything from the block start to the last paragraph
                        ' is removed from HwpCtrl.
                        HwpCtrl.UtilHwp.SelectBlock(nPosLine, HwpCtrl.UtilHwp.getLastPara)
                        HwpCtrl.UtilHwp.Delete()

                        ' Both documents get a closing line break before the attachment titles are
                        ' inserted.
                        HwpCtrl.UtilHwp.MoveFileEnd(False)
                        If HwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Or HwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                            HwpCtrl.UtilHwp.MoveParaEnd()
                            HwpCtrl.UtilHwp.InsertText(vbCrLf)
                        End If

                        revisedDoc.UtilHwp.MoveFileEnd(False)
                        If revisedDoc.UtilHwp.GetParaText(-1).Trim.Length > 0 Or revisedDoc.UtilHwp.hasObjectInLine(-1) Then
                            revisedDoc.UtilHwp.MoveParaEnd()
                            revisedDoc.UtilHwp.InsertText(vbCrLf)
                        End If

                        ' Attachments whose text matches the in-document attachment index pattern,
                        ' and that have a title entry, go into revisedDoc; the others are put back
                        ' into HwpCtrl.
                        For nField As Integer = 0 To attach_list.Count - 1
                            ' 테이블 시작 부분 추출 한다. 예 : 별지서식
                            If UtilString.hasMatches(attach_list(nField), PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC) AndAlso attach_list_title.Count > nField Then
                                revisedDoc.UtilHwp.InsertHWPFileData(attach_list_title(nField))
                            Else
                                HwpCtrl.UtilHwp.InsertHWPFileData(attach_list_title(nField))
                            End If
                        Next

                    Else
                        ' Without attachments only the 별표 block itself is removed.
                        HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd - 1)
                        HwpCtrl.UtilHwp.Delete()

                    End If
                    ' The REVISIONDATA work data is replaced only when a 별표 block was found.
                    strPart = revisedDoc.UtilHwp.GetData(False)

                    '별표서식 문단 스타일 설정                  
                    Dim st As New StyleRevCommandImpl(Me.workspaceDataList, LawViewType.REVISIONDATA, LawWorkDetType.WORKDATA, OutDocumentType.HWP, True)
                    st.applyStyleCommand(strPart, False)
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.REVISIONDATA, Nothing).
                        GetLawData("").LawViewHwpData(LawWorkDetType.WORKDATA).HwpData = strPart
                End If
                '마지막 빈공백 라인 삭제
                HwpCtrl.UtilHwp.NTrim(True, True)

                ' HwpCtrl에 남아 있는 기존 조문 + 부칙 전체 값
                If HwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
                    '부칙 문단 스타일 설정
                    Dim sCmd As String = HwpCtrl.UtilHwp.GetData(False)
                    ' What is left in HwpCtrl becomes the LAWDATA revision-command data, styled
                    ' for the CMDDATARIGHTTABLE view, and only when it holds text.
                    Dim s As New StyleRevCommandImpl(Me.workspaceDataList, LawViewType.CMDDATARIGHTTABLE, LawWorkDetType.WORKDATA, OutDocumentType.HWP, True)
                    s.applyStyleCommand(sCmd, False)
                    ViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAWDATA, Nothing).
                        GetLawData("").LawViewHwpDataRevisionCommand.HwpData = sCmd
                End If
            Catch ex As Exception
                ' Logged only; the LAWDATA changes already written above are kept.
                UtilLog.DateLog(ex)
            Finally
                revisedDoc.Dispose()
            End Try

        Catch thex As Threading.ThreadAbortException
            ' A thread abort or interrupt ends the method quietly; any other exception is thrown
            ' again.
            Return
        Catch thix As Threading.ThreadInterruptedException
            Return
        Catch ex As Exception
            Throw ex
        Finally
            HwpCtrl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' 개정문 문자열 정리 
    ''' </summary>
    ''' <param name="HwpCtl"></param>
    ''' <param name="bTabeob"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCmdData(ByVal HwpCtl As LEHwpEdit, ByVal bTabeob As Boolean) As String
        ' GetCmdData works on the caller's editor in place and also returns its data; the caller's
        ' document is changed.
        Dim strCmdData As String = ""
        Dim sPara As String = ""
        Dim bDelete As Boolean = False

        Dim cmdParser As New RevCommandParser

        Dim _p1, _p2, _p3, _y1 As Integer
        ' 개정문 끝 가서 위치 확인
        HwpCtl.UtilHwp.MoveToEnd()
        Dim appCmdEndDataLine As Integer
        Dim appCmdEndDataPos As Integer
        ' Only the second position value at the document end is kept; it is compared with the
        ' current paragraph's second value to stop the walk.
        HwpCtl.UtilHwp.GetPos(_y1, appCmdEndDataLine, appCmdEndDataPos)
        ' 개정문 처음에서 부터 체크
        HwpCtl.UtilHwp.MoveToBegin()
        ' Non-tabeob example: paragraph 0 is a command and paragraph 1 reads "부칙"; the match is
        ' found at 1, paragraph 0 is deleted, and the result starts at 부칙.
        Do
            HwpCtl.UtilHwp.GetTextPara(sPara)
            ' In tabeob mode the walk stops at the first paragraph of type NONE; otherwise it
            ' stops at a subtitle command or a paragraph reading 부칙 or 附則 once blanks are removed.
            Dim revCmd As RevCommandDescType = cmdParser.getCommandType(sPara, Nothing)
            '기존 법령의 문장령 구문이면 삭제 할 데이터 표시
            If bTabeob AndAlso revCmd = RevCommandDescType.NONE Then
                bDelete = True
                Exit Do
            ElseIf Not bTabeob AndAlso (revCmd = RevCommandDescType.SUBTITLE_CMD Or _
                    UtilString.removeBlank(sPara).Trim = "부칙" Or UtilString.removeBlank(sPara).Trim = "附則") Then
                bDelete = True
                Exit Do
            End If

            ' _p2 is still 0 on the first pass, so a one-paragraph document ends the walk after
            ' that paragraph is checked.
            If appCmdEndDataLine = _p2 Then Exit Do
            HwpCtl.UtilHwp.MoveNextPara()
            HwpCtl.UtilHwp.GetPos(_p1, _p2, _p3)
        Loop While True

        ' 개정문에 조문이 존재 했다.
        If bDelete Then
            ' The matched paragraph's position is kept before the cursor steps back to the
            ' paragraph before it.
            Dim matchPara As Integer = _p2
            HwpCtl.UtilHwp.MovePrevPara()

            HwpCtl.UtilHwp.GetPos(_p1, _p2, _p3)
            ' When the match is the first paragraph nothing is deleted.
            If matchPara > 0 Then
                ' Deletes from paragraph 0 through the paragraph before the match, so the match
                ' becomes the first paragraph.
                HwpCtl.UtilHwp.SelectBlock(0, _p2)
                '기존 개정문 조문 데이터 삭제
                HwpCtl.UtilHwp.Delete()
            End If
        Else
            ' 개정문에 조문 없고 부칙  없이 별표별지 존재 했다.
            HwpCtl.UtilHwp.MoveParaEnd()
            HwpCtl.UtilHwp.GetPos(_p1, _p2, _p3)
            ' With no match, the selection runs from the document start to the end of the last
            ' paragraph, so all content is removed.
            HwpCtl.UtilHwp.SelectBlock(0, 0, _p2, _p3)

            HwpCtl.UtilHwp.hasObjectInLine(-1)
            HwpCtl.UtilHwp.Delete()
        End If
        HwpCtl.UtilHwp.MoveToBegin()
        ' A line break left at the start is removed before the data is read.
        HwpCtl.UtilHwp.DeleteCrLf(0, True)

        strCmdData = HwpCtl.UtilHwp.GetData(False)

        Return strCmdData
    End Function

    ''' <summary>
    ''' 개정문에서 별표별지서식 문자열 가져 오기
    ''' </summary>
    ''' <param name="cmdHwpCtl"></param>
    ''' <param name="sCmdData"></param>
    ''' <param name="sTableData"></param>
    ''' <remarks></remarks>
    Private Sub GetCmdATFMData(ByVal cmdHwpCtl As LEHwpEdit, ByRef sCmdData As String, ByRef sTableData As String)


        Dim attach_list As New List(Of String)
        Dim attach_list_title As New List(Of String)
        Dim attach_list_pagenumber As New List(Of String)
        Dim attach_list_pos As New List(Of Integer)

        Dim cmdDoc As HwpRevisedCommand = New HwpRevisedCommand( _
                                        ViewMainLawDataList.LawName, _
                                        ViewMainLawDataList.LawTopType, _
                                        ViewMainLawDataList.LawType, _
                                        ViewMainLawDataList.LawCPTOFINM, _
                                        ViewMainLawDataList.LawRevType, _
                                        ViewMainLawDataList.LawLawTypeEtcName)

        ' devidedAttachedContents fills the four lists from the whole document; only the count of
        ' attachments and the first position are used here.
        cmdDoc.devidedAttachedContents(cmdHwpCtl.UtilHwp.GetData(False), attach_list, attach_list_title, attach_list_pagenumber, attach_list_pos)

        '테이블이 존재 하면
        If attach_list.Count > 0 Then

            If attach_list_pos.Count > 0 Then
                ' For a first position of 12, paragraphs 0 to 11 become the command part.
                cmdHwpCtl.UtilHwp.SelectBlock(0, attach_list_pos(0) - 1)
                sCmdData = cmdHwpCtl.UtilHwp.GetData(True)

                ' The table part runs from paragraph 11 in that example to the last paragraph, via
                ' SelectBlockEtoE.
                cmdHwpCtl.UtilHwp.SelectBlockEtoE(attach_list_pos(0) - 1, cmdHwpCtl.UtilHwp.getLastPara)
                sTableData = cmdHwpCtl.UtilHwp.GetData(True)

                Dim hwpCtl As New LEHwpEdit
                Try
                    hwpCtl.UtilHwp.SetData(sTableData, False)
                    hwpCtl.UtilHwp.MoveFileTop()
                    Dim bAddpage As Boolean = False

                    Dim nPageNo As Integer
                    nPageNo = hwpCtl.UtilHwp.getPageNo()

                    ' A new page is added at the top unless the first paragraph is empty and the
                    ' next paragraph is already on another page, so the tables start on a page of
                    ' their own.
                    If hwpCtl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse hwpCtl.UtilHwp.hasObjectInLine(-1) Then
                        bAddpage = True
                    Else
                        hwpCtl.UtilHwp.MoveNextPara()
                        If nPageNo = hwpCtl.UtilHwp.getPageNo Then
                            bAddpage = True
                        End If
                    End If

                    If bAddpage Then
                        hwpCtl.UtilHwp.MoveFileTop()
                        hwpCtl.UtilHwp.addNewPage(True)
                        sTableData = hwpCtl.UtilHwp.GetData(False)
                    End If

                Catch ex As Exception
                    ' A failure here is only logged; sTableData keeps the split made above,
                    ' without the added page.
                    UtilLog.DateLog(ex)
                Finally
                    hwpCtl.Dispose()
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' 제목 추가 
    ''' </summary>
    ''' <param name="sCmd"></param>
    ''' <param name="sTitle"></param>
    ''' <param name="nCrlf"></param>
    ''' <param name="bATFM"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetCmdTitleAdd(ByVal sCmd As String, _
                                    ByVal sTitle As String, _
                                    ByVal nCrlf As Integer, _
                                    Optional ByVal bATFM As Boolean = False) As String
        Dim HwpCtl As New LEHwpEdit
        Dim strRtn As String
        Try
            ' The ATFM template is used for attachment data, the general template otherwise; both
            ' are opened read-only.
            If bATFM Then
                HwpCtl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_ATFM), UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            Else
                HwpCtl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            End If

            ' 제왕에 제목 붙이기
            If Not String.IsNullOrEmpty(sTitle) Then
                ' A non-empty title replaces the template content, and nCrlf line breaks are
                ' removed from its end before the command is added.
                HwpCtl.UtilHwp.SetData(sTitle, False)
                HwpCtl.UtilHwp.MoveToEnd()
                HwpCtl.UtilHwp.DeleteCrLf(nCrlf, True)
            End If
            ' The command always starts in a new paragraph, after the title if any.
            HwpCtl.UtilHwp.InsertEnter(True)
            HwpCtl.UtilHwp.InsertData(sCmd)
            HwpCtl.UtilHwp.MoveToEnd()
            HwpCtl.UtilHwp.DeleteCrLf(0, True)

            HwpCtl.UtilHwp.MoveToBegin()
            ' When the AD title text is found, its paragraph is set to 14-point bold type,
            ' centred, and line breaks are then removed at two cursor positions reached with
            ' MovePos.
            If HwpCtl.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                HwpCtl.UtilHwp.SelectPara()
                HwpCtl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                HwpCtl.UtilHwp.setFontSize(14, "")
                HwpCtl.UtilHwp.setFontBold(True, "")
                HwpCtl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                HwpCtl.UtilHwp.MovePos(11)
                HwpCtl.UtilHwp.DeleteCrLf(0, True)
                HwpCtl.UtilHwp.MovePos(10)
                HwpCtl.UtilHwp.DeleteCrLf(1, False)
            End If

            If bATFM Then
                HwpCtl.UtilHwp.MoveToBegin()
                ' Only the ATFM template gets its paper width set.
                HwpCtl.UtilHwp.SetHwpPaperWidth(210)
            End If

            strRtn = HwpCtl.UtilHwp.GetData(False)
        Catch thex As Threading.ThreadAbortException
            Return strRtn
        Catch thix As Threading.ThreadInterruptedException
            Return strRtn
        Catch ex As Exception
            ' Any exception other than a thread abort or interrupt reaches the caller; the editor
            ' is disposed in every case.
            Throw ex
        Finally
            HwpCtl.Dispose()
        End Try
        Return strRtn
    End Function

    ''' <summary>
    ''' 문서 해당 개정문 삭제
    ''' 개정문에서 조문 내용 개정문 위치 앞 까지 삭제
    ''' </summary>
    ''' <param name="HwpCtrl"></param>
    ''' <param name="CommandContextType"></param>
    ''' <remarks></remarks>
    Private Sub CmdDelete(ByVal HwpCtrl As LEHwpEdit, ByVal CommandContextType As RevionCommandContextType)
        Dim commandDoc As HwpRevisedCommand = New HwpRevisedCommand( _
                         ViewMainLawDataList.LawName, _
                         ViewMainLawDataList.LawTopType, _
                         ViewMainLawDataList.LawType, _
                         ViewMainLawDataList.LawCPTOFINM, _
                         ViewMainLawDataList.LawRevType, _
                         ViewMainLawDataList.LawLawTypeEtcName)

        Dim nPosLine As Integer
        Dim nPosLineEnd As Integer
        ' 개정문 기존 조문 내용 삭제

        commandDoc.getContPosHwp(HwpCtrl, CommandContextType, nPosLine, nPosLineEnd, Nothing, Nothing)
        ' Requires a block of at least one paragraph; the deletion then runs from the block start
        ' to the end of the document, not to the block end.
        If nPosLine < nPosLineEnd And nPosLineEnd > 0 Then

            HwpCtrl.UtilHwp.Cancel()
            Dim _endline, _endlinepos, _endlinepos1 As Integer

            HwpCtrl.UtilHwp.MoveToEnd()
            ' Only the second position value at the document end is used, as the end of the
            ' deleted block.
            HwpCtrl.UtilHwp.GetPos(_endline, _endlinepos, _endlinepos1)

            HwpCtrl.UtilHwp.SelectBlock(nPosLine, _endlinepos)
            HwpCtrl.UtilHwp.Delete()
        End If
    End Sub

    ''' <summary>
    ''' 문서 해당 개정문 문자열 리턴 및 삭제
    ''' </summary>
    ''' <param name="commandDoc"></param>
    ''' <param name="HwpCtrl"></param>
    ''' <param name="CommandContextType"></param>
    ''' <param name="bEnd"></param>
    ''' <returns></returns>
    Private Function CmdCut(ByVal commandDoc As HwpRevisedCommand, _
                            ByVal HwpCtrl As LEHwpEdit, _
                            ByVal CommandContextType As RevionCommandContextType, _
                            ByVal bEnd As Boolean, _
                            ByVal allPartRevWordList As List(Of String)) As String

        Dim nPosLine As Integer
        Dim nPosLineEnd As Integer
        Dim cmd As String

        ' 개정문 기존 조문 내용 삭제
        commandDoc.getContPosHwp(HwpCtrl, CommandContextType, nPosLine, nPosLineEnd, allPartRevWordList, Nothing)

        ' When no block is found cmd is never assigned, so Nothing is returned.
        If nPosLine < nPosLineEnd And nPosLineEnd > 0 Then
            Dim _endline, _endlinepos1 As Integer
            HwpCtrl.UtilHwp.Cancel()
            ' For contexts other than ARTICLE_CONTENTS with bEnd set, the block end is moved to
            ' the document end.
            If CommandContextType <> RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_CONTENTS And bEnd Then
                HwpCtrl.UtilHwp.MoveToEnd()
                HwpCtrl.UtilHwp.GetPos(_endline, nPosLineEnd, _endlinepos1)
            End If

            If CommandContextType = RevionCommandContextType.REV_CMD_CTX_TYPE_ARTICLE_CONTENTS Then
                ' ARTICLE_CONTENTS is selected up to the start of its end paragraph, so that
                ' paragraph is left out.
                HwpCtrl.UtilHwp.SelectBlock(nPosLine, 0, nPosLineEnd, 0)
            Else
                HwpCtrl.UtilHwp.SelectBlock(nPosLine, nPosLineEnd)
            End If

            ' The selected block's data is returned; nothing is deleted from the editor.
            cmd = HwpCtrl.UtilHwp.GetData(True)
        End If
        Return cmd
    End Function

End Class
