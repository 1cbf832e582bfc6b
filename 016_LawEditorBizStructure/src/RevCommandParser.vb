' Turns the text of a revision order (개정문) into command groups and parsed commands.
' getCommnadGroupList splits the text into lines and asks getCommandType whether each line is a
' command, a heading or plain contents. A command line starts a new RevCommandGroup, and the lines
' after it become that group's contents. parseCommandGroup and parseCommand both classify an order
' as body, 부칙, 별표 or 별지 text in the same way. They then split it by the shared command patterns
' and pass it to the matching ICommandAnalyzer. parseCommandGroup also writes the results into the
' group through makesCommandGroup.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Imports System.Text
Imports System.Threading

' ================================================================================================
'     File Name : RevCommnadParser.vb
' 
'    Sourcecode : Rev_Command_Parser.java
' ------------------------------------------------------------------------------------------------
'   Modify Date : 2005.11.29
' ================================================================================================

Public Class RevCommandParser

    ''' <summary>
    ''' Sorts one line of order text into NONE, HEAD, CONTENTS or COMMAND. First it strips trailing
    ''' markers and annotations. Then it tests for heading forms, then for a recognised final verb,
    ''' and last for whether each parsed command is complete enough to apply.
    ''' </summary>
    Public Function getCommandType(ByVal commandDesc As String, _
                        Optional ByVal revCoreData As RevCoreData = Nothing) As RevCommandDescType

        Dim currentAdTitleDesc As String

        ' A trailing "<고정>" marker is removed before any tail test, so that a line such as "…삭제한다.
        ' <고정>" still ends in its verb.
        If commandDesc.EndsWith("<고정>") Then
            commandDesc = UtilString.TrimRight(commandDesc.Replace("<고정>", ""))
        End If

        If commandDesc.EndsWith(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS) Then
            commandDesc = commandDesc.Replace(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS, "")
        End If

        ' Drops one trailing angle-bracket note, for example "제5조를 삭제한다. <…>" becomes "제5조를
        ' 삭제한다.". The check that the last "<" comes before the last ">" keeps a "<" with no
        ' closing bracket from cutting the text.
        If commandDesc.Trim.EndsWith(">") AndAlso _
                commandDesc.Contains("<") AndAlso _
                commandDesc.LastIndexOf("<") < commandDesc.LastIndexOf(">") Then
            commandDesc = commandDesc.Substring(0, commandDesc.LastIndexOf("<")).Trim()
        End If

        If commandDesc Is Nothing OrElse commandDesc.Trim.Length = 0 Then
            Return RevCommandDescType.NONE
        End If

        ' 2010/03/05 눈.오.비대응
        If revCoreData IsNot Nothing Then
            currentAdTitleDesc = ""
            ' The sub-type description for the document is built from its type, sub-number and
            ' extra number. A line that starts with it counts as a heading further down.
            currentAdTitleDesc = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)

            '제목부가어 지금이거랑 달라지는 것 조항호목 관련 부칙 경과조치 반영 안됨. 제목부가어는 커맨드의 맨 앞에 들어감
            If UtilString.updateSpecCharsText(commandDesc, Nothing).StartsWith(UtilString.updateSpecCharsText(revCoreData.m_doc_name, Nothing)) Then

                '공포 지시문에'안'이 포함되는 경우도 있겠는데?
                If commandDesc.Trim.EndsWith("안") Or commandDesc.Trim.EndsWith("개정한다.") _
                    Or commandDesc.Trim.EndsWith("폐지한다.") Or commandDesc.Trim.EndsWith("제정한다.") _
                    Or commandDesc.StartsWith(ContentsDefined.DOCUMENT_TABLE_PREFIX) _
                    Or commandDesc.StartsWith(ContentsDefined.DOCUMENT_FORM_PREFIX) _
                    Or (currentAdTitleDesc.Length > 0 And commandDesc.StartsWith(currentAdTitleDesc)) Then
                    Return RevCommandDescType.HEAD
                ElseIf commandDesc.Trim().EndsWith("한다.") And commandDesc.Contains("다음과 같이") And commandDesc.Length = 0 Then
                    Return RevCommandDescType.HEAD
                End If

            ElseIf commandDesc.IndexOf(currentAdTitleDesc) = 0 AndAlso UtilString.updateSpecCharsText(commandDesc, Nothing).IndexOf(UtilString.updateSpecCharsText(revCoreData.m_doc_name, Nothing)) > 0 Then
                Dim additionalDesc As String = UtilContents.getLawTypeAdditionalDesc(revCoreData.m_docm_grp, revCoreData.m_docm_type, revCoreData.m_docm_etcn)
                If commandDesc.IndexOf("개정" & additionalDesc & Chr(32)) > 0 Then
                    Dim remainder As String = commandDesc.Substring(commandDesc.IndexOf("개정" & additionalDesc & Chr(32)) + _
                                                                    ("개정" & additionalDesc & Chr(32)).Length)

                    ' The stripped remainder replaces the line only if it is not blank. An order
                    ' that ends right after the amend word keeps its full text.
                    If remainder.Trim.Length > 0 Then
                        commandDesc = remainder.Trim
                    End If
                End If
            End If
        End If

        '별지서식 제1호부터 *** 앞의 ※ 체크
        Dim scmCmmd As String = UtilString.getFirstMatch(commandDesc, _
                                                        PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)
        ' A leading scheduled-form prefix matched by PTTN_FORE_SCHEDULED_CMMD_PREFIX is removed,
        ' so the tail and prefix tests below see only the order.
        If scmCmmd.Trim.Length > 0 Then
            commandDesc = commandDesc.Replace(scmCmmd, "")
        End If

        ' A line that ends in the partial-revision, full-revision or repeal tail names no clause
        ' to apply, so it is taken as a heading.
        If commandDesc.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) Or _
            commandDesc.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.AllRev) Or _
            commandDesc.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.Repealed) Then

            ' 타법개정 <구담보 및 조특법 개정>  or   제7조 및 제28조  ==> 적용할 조항호목이 없는 경우 타법개정 옵션 사용
            Return RevCommandDescType.HEAD
        End If

        commandDesc = UtilString.TrimDblSpace(commandDesc)
        ' Double spaces are collapsed before parsing, so word counts and tail tests do not depend
        ' on spacing.
        Dim parsedCommandList As List(Of RevRartCommandData) = parseCommand(commandDesc)

        ' '개정하되:'로 끝나는 경우 Body로 처리(대체로 지시문이다. 항이 여럿이며 숫자 아닌 것이 주임)
        If parsedCommandList.Count = 0 Or (Not (commandDesc.Trim.EndsWith("개정한다.") _
                                                Or commandDesc.Trim.EndsWith("로 한다.") _
                                                Or commandDesc.Trim.EndsWith("같이 한다.") _
                                                Or commandDesc.Trim.EndsWith("신설한다.") _
                                                Or commandDesc.Trim.EndsWith("삭제한다.") _
                                                Or commandDesc.Trim.EndsWith("삽입한다."))) _
            Then
            Return RevCommandDescType.CONTENTS

        Else

            ' Every parsed command must pass each check below. The first failure returns CONTENTS,
            ' and only a full pass reaches the COMMAND at the end.
            For Each parsedCommandData As RevRartCommandData In parsedCommandList
                ' A new-insertion command whose own order text lacks a 신설 or 삽입 verb, compared
                ' with spaces removed, is not taken as a real command.
                If parsedCommandData.m_rev_type = LawRevPartType.NEW_REVT Then
                    If parsedCommandData.m_revl_indi IsNot Nothing AndAlso _
                            Not (parsedCommandData.m_revl_indi.Replace(" ", "").Contains("신설하고") _
                                Or parsedCommandData.m_revl_indi.Replace(" ", "").Contains("신설하며") _
                                Or parsedCommandData.m_revl_indi.Replace(" ", "").Contains("신설한다") _
                                Or parsedCommandData.m_revl_indi.Replace(" ", "").Contains("삽입한다")) Then

                        Return RevCommandDescType.CONTENTS
                    End If
                ElseIf parsedCommandData.m_rev_type = LawRevPartType.DEL_REVT Then
                    ' This is the same rule for deletion commands: the order text must hold a 삭제
                    ' verb form.
                    If parsedCommandData.m_revl_indi IsNot Nothing AndAlso _
                            Not (parsedCommandData.m_revl_indi.Replace(" ", "").Contains("삭제하고") _
                                Or parsedCommandData.m_revl_indi.Replace(" ", "").Contains("삭제하며") _
                                Or parsedCommandData.m_revl_indi.Replace(" ", "").Contains("삭제한다")) Then

                        Return RevCommandDescType.CONTENTS
                    End If
                End If

                ' 지시어 파싱에 실패한 경우 Foreword로 처리
                ' '제 11조제4항제3호목 및 제5호목을 각각 다음과 같이 한다 : ' 파싱된 단어의 수가 제대로인지 검증

                If parsedCommandData.validWordCount < 2 OrElse _
                        ((parsedCommandData.totalWordCount > 0 AndAlso parsedCommandData.validWordCount / parsedCommandData.totalWordCount < 0.5)) Then

                    Return RevCommandDescType.CONTENTS
                End If

                ' The test is on the whole line, not on the parsed command. A line that starts
                ' with a table, form, 별지서식 or 부칙-title prefix is a command as soon as its first
                ' parsed command passes the checks above.
                If _
                    commandDesc.StartsWith(ContentsDefined.DOCUMENT_TABLE_PREFIX & " ") Or _
                    commandDesc.StartsWith(ContentsDefined.DOCUMENT_FORM_PREFIX) Or _
                    commandDesc.StartsWith("별지서식 ") Or _
                    commandDesc.StartsWith(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then

                    'OR제48조 및 '별지서식 제1호부터 제4호'까지를 각각 삭제한다. <삭제 2013. 5. 23.> 
                    Return RevCommandDescType.COMMAND
                End If

                ' '부칙 제5조제2항 본문을 다음과 같이 한다.' 변경전/변경후가 모두 존재하는 경우에만 Body
                If parsedCommandData.m_rev_type = LawRevPartType.BUCHIK Then

                    ' JO라 할지라도 "제2Jo   (명칭)" 인 경우가 존재함. 이때는 indx/desc Mapping이 매끄럽지 않음.
                    '따라서, indx count와 desc count가 다를 경우를 배제해야 할 필요가 있음... (2013. 10. 13 Added.)
                    If parsedCommandData.OriginalContList.Count > 0 AndAlso _
                            parsedCommandData.ModifiedContList.Count > 0 AndAlso _
                            parsedCommandData.OriginalContList.Count = parsedCommandData.ModifiedContList.Count Then

                        ' 정상인 경우, 즉 indx와 desc의 count가 같은 경우에 대해서만 다음 command data를 본다.
                    Else
                        Return RevCommandDescType.CONTENTS
                    End If
                ElseIf parsedCommandData.m_rev_type = LawRevPartType.JANG Or _
                        parsedCommandData.m_rev_type = LawRevPartType.SECTION Or _
                        parsedCommandData.m_rev_type = LawRevPartType.FREE Then
                    ' Chapter, section and free-form commands need both an original and a revised
                    ' index-description list before the next command is checked.
                    If parsedCommandData.m_indx_desc_ori_list.Count > 0 AndAlso _
                        parsedCommandData.m_indx_desc_rev_list.Count > 0 Then
                        Continue For
                    Else
                        Return RevCommandDescType.CONTENTS
                    End If
                ElseIf parsedCommandData.m_rev_type = LawRevPartType.DAE Then

                    ' indexCount 1개, desc count = 1개 인 경우만 Foreword로(전부개정 등등), 나머지는 Body
                    If parsedCommandData.m_indx_desc_ori_list.Count > 0 Then
                        Continue For
                    Else
                        Return RevCommandDescType.CONTENTS
                    End If
                ElseIf parsedCommandData.m_rev_type = LawRevPartType.NEW_REVT Then

                    ' Insertion commands reaching here have already passed the verb check above.
                    ' They still need at least one original index-description entry.
                    If parsedCommandData.m_indx_desc_ori_list.Count > 0 Then
                        Continue For
                    Else
                        Return RevCommandDescType.CONTENTS
                    End If
                ElseIf parsedCommandData.m_rev_type = LawRevPartType.DEL_REVT Then

                    If parsedCommandData.m_indx_desc_ori_list.Count > 0 Then
                        Continue For
                    Else
                        Return RevCommandDescType.CONTENTS
                    End If
                Else
                    Return RevCommandDescType.CONTENTS
                End If
            Next

        End If

        ' Reached only when the loop checked every parsed command without returning.
        Return RevCommandDescType.COMMAND

    End Function

    '개정문에 언급된 문서의 목록 전부개정 제목 별표 별지 
    Public Shared Function getDocumentIndexList(ByVal revCoreData As RevCoreData, ByVal LawViewType As LawViewType) As List(Of String)

        ' Collects the distinct 별표 or 별지 index labels that the order groups mention, depending on
        ' the view type asked for.
        Dim returnList As New List(Of String)
        Dim grpIndication As String
        Dim strDspInfo As String

        '전부개정문 지시문 지문
        For Each grp As RevCommandGroup In revCoreData.m_revl_grp_list
            grpIndication = grp.m_rev_indi_sbr.ToString()

            ' In VB, And binds tighter than Or. So this reads as (AT view and the text starts with
            ' the table prefix) or (FM view and the text starts with the form prefix).
            If LawViewType = LawViewType.AT And grpIndication.Trim.StartsWith(ContentsDefined.DOCUMENT_TABLE_PREFIX) Or _
                LawViewType = LawViewType.FM And grpIndication.Trim.StartsWith(ContentsDefined.DOCUMENT_FORM_PREFIX) Then

                strDspInfo = ""
                ' Only the first match of INDX_TEXT_PTTN_IN_CMMD_AT_FM in the trimmed text is
                ' taken. The Contains check keeps the list free of duplicates, in order of first
                ' appearance.
                If System.Text.RegularExpressions.Regex.IsMatch(grpIndication, PatternDefined.INDX_TEXT_PTTN_IN_CMMD_AT_FM) Then
                    strDspInfo = System.Text.RegularExpressions.Regex.Match(grpIndication.Trim, PatternDefined.INDX_TEXT_PTTN_IN_CMMD_AT_FM).Value
                    If Not returnList.Contains(strDspInfo) Then
                        returnList.Add(strDspInfo)
                    End If
                End If
            End If
        Next

        Return returnList

    End Function

    '-------------------------------------------------------------------------------------------------
    '  Method Name : parseRevGroup
    '  Description : RevCommandGroup 단위로 지시문을 파싱한다.
    '-------------------------------------------------------------------------------------------------
    '  History     : 2007.11.07 페이지번호변환 기능 추가
    '-------------------------------------------------------------------------------------------------
    Public Sub parseCommandGroup(ByRef revGroup As RevCommandGroup, _
                                 ByVal currentLawList As List(Of LawPart), ByVal revisionLawList As List(Of LawPart))
        ' Parses one group's order text and hands each parsed command to the analyzer's
        ' makesCommandGroup. That call fills the group passed ByRef. A group with no order text is
        ' left as it is.
        If Not revGroup Is Nothing Then

            If revGroup.m_rev_indi_sbr Is Nothing Then
                Exit Sub
            Else
                Try

                    Dim revGroupIndication As String = revGroup.m_rev_indi_sbr.ToString()

                    'cmdScheduledFirst: 별표 별지 지시문의 경우 "별표 1."로 new 지시문이 시작할 가능성 있음 
                    Dim cmdScheduledFirst As String = UtilString.getFirstMatch(revGroupIndication, _
                                                                PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)

                    ' The scheduled prefix is cut off before the document type is detected, so an
                    ' order starting like "별표 1." is judged by the text that follows. The prefix
                    ' is added back to the first parsed command after parsing.
                    If cmdScheduledFirst.Trim.Length > 0 Then
                        revGroupIndication = revGroupIndication.Replace(cmdScheduledFirst, "")
                    End If


                    ' The order of the branches matters. The table and form prefixes come first,
                    ' then a revision list whose first part is PREV, and only then the "부칙 " text
                    ' test.
                    Dim docType As LawViewType = LawViewType.NONE

                    If revGroupIndication.Trim.StartsWith(ContentsDefined.DOCUMENT_TABLE_PREFIX) Then
                        docType = LawViewType.AT
                    ElseIf revGroupIndication.Trim.StartsWith(ContentsDefined.DOCUMENT_FORM_PREFIX) Then
                        docType = LawViewType.FM
                    ElseIf revisionLawList IsNot Nothing AndAlso revisionLawList.Count > 0 AndAlso _
                            revisionLawList(0).m_indx_type = LawPartType.PREV Then
                        docType = LawViewType.AD
                    ElseIf revGroupIndication.IndexOf("부칙 ") >= 0 Then

                        ' ChrW(8220) is the left double quotation mark, with the straight quote as
                        ' fallback. Only a "부칙 " that appears before the first quote makes the
                        ' group a 부칙 order, so a 부칙 inside quoted new text does not count. With no
                        ' quote at all, any "부칙 " is enough.
                        Dim doubleDotIndx As Integer = revGroupIndication.IndexOf(ChrW(8220))

                        If doubleDotIndx < 0 Then doubleDotIndx = revGroupIndication.IndexOf(Chr(34))

                        If doubleDotIndx >= 0 Then
                            If revGroupIndication.Substring(0, doubleDotIndx).IndexOf("부칙 ") >= 0 Then
                                docType = LawViewType.AD
                            End If
                        Else
                            docType = LawViewType.AD
                        End If
                    End If

                    ' The fixed-contents marker at the end is removed before splitting, so it does
                    ' not become part of the last command.
                    If revGroupIndication.Trim.EndsWith(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS) Then ' local 부칙인 경우 
                        revGroupIndication = revGroupIndication.Replace(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS, "")
                    End If

                    ' This dot character is normalised to "ㆍ" so the command patterns match one
                    ' form of the separator.
                    revGroupIndication = revGroupIndication.Replace("․", "ㆍ")

                    Dim commandAnalyzer As ICommandAnalyzer = Nothing
                    Dim parsedCommandList As List(Of RevRartCommandData)

                    Dim splitCommandList As New List(Of String)

                    'Document Type에 따라 조분리패턴 생성

                    If docType = LawViewType.NONE Then
                        commandAnalyzer = New CommandAnalyzerBody(currentLawList, revisionLawList)
                        revGroup.DocumentType = CommandDocumentType.BODY_REV
                        splitCommandList = UtilString.splitPatterns(revGroupIndication, _
                                                                    PatternDefined.COMMAND_PATTERN_ALL_DEFINED, True)


                    ElseIf docType = LawViewType.AD Then
                        commandAnalyzer = New CommandAnalyzerAD(currentLawList, revisionLawList)
                        revGroup.DocumentType = CommandDocumentType.AD_REV
                        splitCommandList = UtilString.splitPatterns(revGroupIndication, _
                                                                    PatternDefined.COMMAND_PATTERN_ALL_DEFINED, True)

                    ElseIf docType = LawViewType.AT Then
                        commandAnalyzer = New CommandAnalyzerAT(currentLawList, revisionLawList)
                        revGroup.DocumentType = CommandDocumentType.AT_REV
                        splitCommandList = UtilString.splitPatterns(revGroupIndication, _
                                                                    PatternDefined.COMMAND_PATTERN_ALL_DEFINED, False)

                    ElseIf docType = LawViewType.FM Then
                        commandAnalyzer = New CommandAnalyzerFM(currentLawList, revisionLawList)
                        revGroup.DocumentType = CommandDocumentType.FM_REV
                        splitCommandList = UtilString.splitPatterns(revGroupIndication, _
                                                                    PatternDefined.COMMAND_PATTERN_ALL_DEFINED, False)

                    End If

                    ' commandAnalyzer is left as Nothing only if docType has none of the four
                    ' values. The branches above set every value that docType can take here.
                    parsedCommandList = commandAnalyzer.parseCommand(revGroupIndication, splitCommandList)

                    ' The scheduled prefix removed earlier is put back in front of the first
                    ' parsed command's order text, with one space between them.
                    If cmdScheduledFirst IsNot Nothing AndAlso cmdScheduledFirst.Length > 0 AndAlso parsedCommandList.Count > 0 Then
                        parsedCommandList(0).m_revl_indi = cmdScheduledFirst.Trim & " " & parsedCommandList(0).m_revl_indi.Trim()
                    End If

                    ' Commands are applied one at a time in parse order, and each call adds to the
                    ' same revGroup.
                    For Each parsedCommandData As RevRartCommandData In parsedCommandList
                        commandAnalyzer.makesCommandGroup(revGroup, currentLawList, revisionLawList, _
                                                            parsedCommandData)
                    Next

                Catch e1 As ThreadInterruptedException
                Catch e2 As ThreadAbortException
                Catch e As Exception
                    Throw e
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the full order text on CRLF into groups. Each COMMAND line opens a new group, and the
    ''' lines that follow become that group's Contents, until a line that reads only "부칙" or "附則"
    ''' ends the scan.
    ''' </summary>
    Public Function getCommnadGroupList(ByVal commandContentsDesc As String) As List(Of RevCommandGroup)
        Dim cmmtList As List(Of String) = UtilString.split(commandContentsDesc, vbCrLf, False)
        Dim commandParser As New RevCommandParser()
        Dim cotDescType As RevCommandDescType
        Dim commandGroup As RevCommandGroup
        Dim revCommandGroups As New List(Of RevCommandGroup)

        commandGroup = New RevCommandGroup()

        cotDescType = RevCommandDescType.NONE

        Try
            For Each revCommandDesc As String In cmmtList

                ' Blanks are removed before the comparison, so "부 칙" also stops the scan. Lines
                ' after it are never read.
                If UtilString.removeBlank(revCommandDesc).Equals("부칙") Or _
                       UtilString.removeBlank(revCommandDesc).Equals("附則") Then
                    Exit For
                Else
                    cotDescType = commandParser.getCommandType(revCommandDesc)

                    ' Only COMMAND lines create groups and are added to the result. The first
                    ' group created before the loop is never added, so lines before the first
                    ' command are not returned.
                    If cotDescType = RevCommandDescType.COMMAND Then
                        commandGroup = New RevCommandGroup

                        commandGroup.m_rev_indi_sbr = New StringBuilder(revCommandDesc)
                        revCommandGroups.Add(commandGroup)

                    Else
                        ' Non-command lines (HEAD, CONTENTS, NONE) are added to the current
                        ' group's Contents only when that group has order text. Each added line
                        ' starts with a CRLF, so Contents begins with a line break.
                        If commandGroup.m_rev_indi_sbr.ToString.Trim.Length > 0 Then
                            commandGroup.Contents = New StringBuilder(commandGroup.Contents.ToString & vbCrLf & revCommandDesc)
                        End If
                    End If
                End If
            Next
        Catch e1 As ThreadInterruptedException
        Catch e2 As ThreadAbortException
        Catch e As Exception
            Throw e
        End Try

        Return revCommandGroups

    End Function


#Region " property "
    ' <Method>
    '  Name : parseCommand
    '  Desc : <전체 법령(현행, 개정본)의 지시문 파싱>
    ' </Method>
    ' <History>
    '  2009.01.136 개정문 조사 리팩토링
    ' </History>
    Public Function parseCommand(ByVal revl_indi_text As String) As List(Of RevRartCommandData)
        ' Parses one order string without law lists. The While loop runs only once and is used so
        ' that Exit While can jump to the single Return. Nothing input returns Nothing, and an
        ' empty string returns an empty list.
        Dim actionList As List(Of RevRartCommandData) = Nothing

        '하되 제거* 하되 이후의 revl파싱을 위해.(해당 로직이 cmd파싱 마지막에 실행일 경우 memory deeplink 시 구두점이 사라져서 처리 불가)
        While (revl_indi_text IsNot Nothing)

            If 0 = revl_indi_text.Length Then
                actionList = New List(Of RevRartCommandData)
                Exit While
            End If

            Dim document_type As LawEditor.FrameWork.Com.LawViewType = FrameWork.Com.LawViewType.NONE

            Dim cont_after As List(Of String)
            Dim docPart As LawPartType = 0
            Dim cmd As ICommandAnalyzer = Nothing

            'cmdScheduledFirst: 별표 별지 지시문의 경우 "별표 1."로 new 지시문이 시작할 가능성 있음 
            Dim cmdScheduledFirst As String = ""
            ' As in parseCommandGroup, a leading scheduled prefix is removed before the type test.
            ' Here, though, it is not added back to any parsed command.
            cmdScheduledFirst = UtilString.getFirstMatch(revl_indi_text, PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)
            If cmdScheduledFirst.Trim.Length > 0 Then
                revl_indi_text = revl_indi_text.Replace(cmdScheduledFirst, "")
            End If

            If revl_indi_text.Trim.StartsWith(ContentsDefined.DOCUMENT_TABLE_PREFIX) Then
                document_type = LawEditor.FrameWork.Com.LawViewType.AT
            ElseIf revl_indi_text.Trim.StartsWith(ContentsDefined.DOCUMENT_FORM_PREFIX) Then
                document_type = LawEditor.FrameWork.Com.LawViewType.FM
            ElseIf revl_indi_text.IndexOf(" 부칙 ") > 0 Then
                Dim doubleDotIndx2 As Integer = revl_indi_text.IndexOf(ChrW(8220))
                If doubleDotIndx2 < 0 Then
                    doubleDotIndx2 = revl_indi_text.IndexOf(ChrW(34))
                End If
                If doubleDotIndx2 >= 0 Then
                    If revl_indi_text.Substring(0, doubleDotIndx2).IndexOf(" 부칙 ") > 0 Then
                        document_type = LawEditor.FrameWork.Com.LawViewType.AD
                    End If
                Else
                    document_type = LawEditor.FrameWork.Com.LawViewType.AD
                End If
            End If

            'Command문의 첫번째 구분자를 찾아서 그조문의 index종류를 구한다.
            docPart = IndexParser.getIndexFirstType(revl_indi_text)

            '문의 성격이 JO거나 SPECIAL일 경우 partIndexName의 첫번째 값, 나머지는 문자열의 가장앞
            If ((docPart >= LawPartType.SPECIAL) AndAlso (docPart <= LawPartType.HA)) Then '아무것도 아닌것들
                actionList = New List(Of RevRartCommandData)
                Exit While
            End If

            revl_indi_text = revl_indi_text.Replace("․", "ㆍ")   '문자 셋트 문제로 HEX 코드도 ﹡로 표시되는 경우가 있음
            '(해외 PC에서 발생함) '380109835 하도급거래 공정화에 관한 법률 (법률 제8927호)
            cmd = Nothing
            cont_after = Nothing
            '<본문 지시문 분석>
            '1) 축약형 분리
            '2) 3단 비교식 분리

            cont_after = New List(Of String)
            '**Body지시문이다
            If document_type = LawViewType.NONE Then
                cmd = New CommandAnalyzerBody

                cont_after = UtilString.splitPatterns(revl_indi_text, _
                                PatternDefined.COMMAND_PATTERN_ALL_DEFINED, True)

            ElseIf document_type = LawViewType.AD Then
                cmd = New CommandAnalyzerAD

                cont_after = UtilString.splitPatterns(revl_indi_text, _
                                PatternDefined.COMMAND_PATTERN_ALL_DEFINED, True)

            ElseIf document_type = LawViewType.AT Then
                cmd = New CommandAnalyzerAT

                cont_after = UtilString.splitPatterns(revl_indi_text, _
                                PatternDefined.COMMAND_PATTERN_ALL_DEFINED, False)
            ElseIf document_type = LawViewType.FM Then
                cmd = New CommandAnalyzerFM
                cont_after = UtilString.splitPatterns(revl_indi_text, _
                                PatternDefined.COMMAND_PATTERN_ALL_DEFINED, False)
            End If
            ' document_type starts as NONE and each branch sets one of the four values, so cmd is
            ' always assigned before this call.
            actionList = cmd.parseCommand(revl_indi_text, cont_after)
            Exit While
        End While
        Return actionList

    End Function

#End Region

End Class
