' Builds, trims and renumbers the addenda (부칙) of a law revision document. Each method loads HWP
' data strings into its own LEHwpEdit editors, walks them paragraph by paragraph, edits them,
' reads them back with GetData and disposes them. Addenda history is fetched over HTTP for the law
' in the view data and reformatted as text. The other public functions extract the amendment
' command for a named law, split amendment text from addenda, drop the other-law amendment article
' for comparison views, and rebuild or renumber addenda against the base addenda loaded through
' ADEditorBase. Headings are recognised by text such as 부칙, '(시행일)', '의 개정)' and '관계)', and by the
' unit types that getIndexInfo and ITEM_LIST_TYPE report. Most failures are logged with DateLog
' and answered with the input or a partial result, while rebuildRevisedADData passes other errors
' up.
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Keeps the law view data and a TextCorrectUtil for the life of the instance. Every public method
''' builds its own editors from the HWP string it is given and disposes them before returning, so no
''' document state carries over between calls. The view data supplies the law type, names and ID
''' that are used to word the default sentences and to load the base addenda through ADEditorBase.
''' </summary>
Public Class ADCreateUtil
    '''<summary>
    '''View데이터
    '''</summary>
    Private workViewData As LawViewMainLawData

    '''<summary>
    '''텍스트 보정처리를 위한 클래스
    '''</summary>
    Private textCorrUtil As TextCorrectUtil

    '''<summary>
    '''생성자
    '''</summary>
    Public Sub New(ByVal workViewData As LawViewMainLawData)
        '개정문 데이터 설정
        Me.workViewData = workViewData

        '텍스트 보정처리 객체 생성
        textCorrUtil = New TextCorrectUtil()
    End Sub

    ''' <summary>
    ''' 연혁법령에서 부칙 history data를 가져온다.
    ''' </summary>
    ''' <returns>부칙</returns>
    Public Function getADHistoryContents() As String
        ' Result accumulator. Blocks are prepended while rows are read from last to first, so the
        ' finished text keeps the table's row order from the stopping row onwards.
        Dim sAddeum As String = ""


        Dim adData As String

        Try

            Dim adDataTable As DataTable = Nothing
            Dim objWeb As HttpWebHelper = Nothing

            ' The content service type follows the law's top type. Ordinances and school rules
            ' have their own types, and every other top type uses the law content type.
            Select Case Me.workViewData.LawTopType
                Case LawTopType.ORDINANCE '자치법규
                    objWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Ordinance_Content)
                Case LawTopType.SCHOOLRULE '학규칙
                    objWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SchoolRule_Content)
                Case Else '법률
                    objWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Law_Content)
            End Select

            '법령 ID가 있는 경우
            If Not String.IsNullOrEmpty(Me.workViewData.LawLSID) Then
                ' Only one key is sent: the law ID when it is set, otherwise the law name.
                objWeb.WebParameter.Add("LS_ID", Me.workViewData.LawLSID)
            Else '법령 ID가 없는경우
                objWeb.WebParameter.Add("LAW_NAME", Me.workViewData.LawName)
            End If

            '연혁data table에 값을 읽어옴.
            adDataTable = objWeb.HttpWebRequest()

            ' A missing table, or one with no rows, skips collection. sAddeum stays empty and the
            ' reformat below returns just one CRLF.
            If Not adDataTable Is Nothing AndAlso adDataTable.Rows.Count >= 1 Then

                '1번째 법령까지 읽어온다.
                For i As Integer = adDataTable.Rows.Count - 1 To 0 Step -1

                    '부칙데이터
                    adData = NTrim(Replace(adDataTable.Rows(i)("AR_CTS").ToString, vbLf, vbCrLf), False) & vbCrLf & vbCrLf

                    '읽은 data가 부칙으로 시작하면
                    If removeBlank(adData).Trim.IndexOf("부칙") = 0 Or removeBlank(adData).Trim.IndexOf("附則") = 0 Then

                        ' At this point the row's AR_CTS text has been turned into a block with
                        ' CRLF line ends, trimmed by NTrim and followed by a blank line. For
                        ' blocks headed 부칙 or 附則, cpCode is taken from the row's LS_CLS_NM column
                        ' and fed into the note rewrite below.
                        Dim cpCode As String = adDataTable.Rows(i)("LS_CLS_NM").ToString

                        If cpCode.Trim.Length = 0 Then
                            ' A blank column falls back to the description UtilContents builds
                            ' from the view data's law type, CPTOFINM and etc-name fields, so
                            ' every such row of one law gets the same fallback.
                            cpCode = UtilContents.getLawSubTypeFullDesc(Me.workViewData.LawType, Me.workViewData.LawCPTOFINM, Me.workViewData.LawLawTypeEtcName)
                        End If

                        ' If both the column and the fallback are empty, the block is kept without
                        ' the note rewrite.
                        If Not cpCode Is Nothing AndAlso cpCode.Trim.Length > 0 Then
                            Dim replaceCPTOFINMSourceName As String = ""
                            Dim replaceCPTOFINMTargetName As String = ""
                            ' Looks for the first line of the block that contains '<제' after some
                            ' leading text and ends with '>'. It rewrites that one note and leaves
                            ' the loop, so later note lines in the same block are not touched.
                            For Each adPart As String In adData.Split(New String() {Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                                Dim adPartLine As String = adPart
                                adPartLine = adPartLine.Trim
                                If adPartLine.Trim.Length > 0 Then
                                    ' IndexOf must be greater than 0, so a line that begins with
                                    ' '<제' is skipped.
                                    If adPartLine.IndexOf("<제") > 0 AndAlso adPartLine.Trim.EndsWith(">") Then
                                        Dim replaceCTFTextStartDefDetail As String = adPartLine.Substring(adPartLine.IndexOf("<제") + 1)
                                        If replaceCTFTextStartDefDetail.IndexOf(",") > 0 Then
                                            ' Worked case: for the line '부칙 <제100호,X>' the detail
                                            ' is '제100호,X>'. Because a comma is present, the final
                                            ' '>' is dropped, 'X' is passed through fixDateFormat
                                            ' with the 'yyyy. M. d.' pattern, and the detail
                                            ' becomes '제100호, ' plus that result plus '>'. A
                                            ' detail with no comma keeps its own '>' and spacing.
                                            replaceCTFTextStartDefDetail = replaceCTFTextStartDefDetail.Substring(0, replaceCTFTextStartDefDetail.Length - 1)
                                            Dim replaceCTFTextStartSub As String = replaceCTFTextStartDefDetail.Substring(0, replaceCTFTextStartDefDetail.IndexOf(","))
                                            Dim replaceCTFTextStartSub2 As String = replaceCTFTextStartDefDetail.Substring(replaceCTFTextStartDefDetail.IndexOf(",") + 1)
                                            replaceCTFTextStartSub2 = fixDateFormat(replaceCTFTextStartSub2, "yyyy. M. d.")
                                            replaceCTFTextStartDefDetail = replaceCTFTextStartSub & ", " & replaceCTFTextStartSub2 & ">"
                                        End If
                                        ' The target keeps the text before '<제' and puts cpCode
                                        ' and a space after '<', so the example line becomes '부칙
                                        ' <' + cpCode + ' 제100호, …>'. Replace on the whole block
                                        ' changes every line identical to the source line.
                                        replaceCPTOFINMSourceName = adPartLine
                                        replaceCPTOFINMTargetName = adPartLine.Substring(0, adPartLine.IndexOf("<제")) + "<" + cpCode + " " + replaceCTFTextStartDefDetail
                                        Exit For
                                    End If
                                End If
                            Next

                            ' Both strings stay empty when no note line was found, which leaves
                            ' the block unchanged.
                            If replaceCPTOFINMSourceName.Trim.Length > 0 And replaceCPTOFINMTargetName.Trim.Length > 0 Then
                                adData = adData.Replace(replaceCPTOFINMSourceName, replaceCPTOFINMTargetName)
                            End If
                        End If

                        sAddeum = adData & sAddeum

                        '전부개정이면
                        If adDataTable.Rows(i)("RR_CLS_NM").ToString.Trim.Equals("전부개정") Then
                            ' Reading backwards, the first row classed 전부개정 ends collection. Its
                            ' own block is kept, and rows above it in the table are not read.
                            Exit For
                        End If
                        '부칙으로 시작하지 않는 데이터이면
                    Else
                        ' Blocks that do not open with an addenda heading are kept unchanged and
                        ' never trigger the 전부개정 stop.
                        sAddeum = adData & sAddeum
                    End If
                Next
            End If

            ' Second pass over the joined text. It drops empty and blank lines and joins the rest
            ' with one CRLF each. Every later line whose blank-free text starts with 부칙 or 附則 gets
            ' an extra blank line before it, so each addenda block stands apart.
            Dim rPara As String = ""

            ' Separators include lone CR and lone LF as well as CRLF, so mixed line ends from the
            ' rows are all split. RemoveEmptyEntries drops the empty pieces between them.
            For Each adPart As String In sAddeum.Split(New String() {Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim adPartLine As String = adPart
                If adPartLine.Trim.Length > 0 Then
                    If rPara.Length > 0 Then
                        rPara &= vbCrLf
                        ' The first kept line never gets the extra blank line, because rPara is
                        ' still empty when it is added.
                        If removeBlank(adPartLine).Trim().IndexOf("부칙") = 0 Or removeBlank(adPartLine).Trim().IndexOf("附則") = 0 Then
                            rPara &= vbCrLf
                        End If
                    End If
                    rPara &= adPartLine
                End If
            Next

            ' The trailing CRLF is always added, so an empty history gives a single line break
            ' rather than an empty string.
            sAddeum = rPara & vbCrLf

        Catch ex As Exception
            ' Errors are only logged. The caller then gets whatever sAddeum held at that moment,
            ' which may be blocks not yet reformatted, or an empty string.
            DateLog(ex)
        End Try

        Return sAddeum
    End Function

    ''' <summary>
    ''' 부칙 개정명령 data를 가져온다.
    ''' </summary>
    ''' <param name="newAdHwpData">최신의 부칙</param>
    ''' <param name="law_name">법률명</param>
    ''' <returns>부칙개정문</returns>
    Public Function getADOtherRevCmdHwpData(ByVal newAdHwpData As String, ByVal law_name As String) As String

        ' Extracts from the latest addenda the amendment command written for law_name inside
        ' another addenda article headed '…의 개정)'. It returns the command as HWP data, with annex
        ' numbers removed from references and the referenced annexes appended. newAdHwpCtrl holds
        ' the source and is scanned without edits; adCmdHwpCtrl receives the copied block. An
        ' empty string comes back when no command for law_name is found or an error occurs.
        Dim newAdHwpCtrl As New LEHwpEdit
        Dim adCmdHwpCtrl As New LEHwpEdit
        Dim resultAdCmdHwpData As String = ""


        Try
            newAdHwpCtrl.UtilHwp.SetData(newAdHwpData)
            ' Read once. The scan loop does not edit this document, so the index stays valid and
            ' ends the loop by equality.
            Dim newAdEndSubIdx As Integer = newAdHwpCtrl.UtilHwp.getLastPara

            ' Three index triples (type, item, sub-item) are kept. curr* is parsed from each
            ' paragraph, pri* from the first indexed paragraph, and rev* from the text after ')'
            ' on the '…의 개정)' heading line. Comparing curr* with pri* or rev* detects where the
            ' next sibling unit begins.
            Dim currIdxLawPartType As LawPartType = LawPartType.NONE
            Dim priIdxLawPartType As LawPartType = LawPartType.NONE
            Dim currIdxSubItemIdx As Integer
            Dim currIdxSubSubItemIdx As Integer
            Dim priIdxSubItemIdx As Integer
            Dim priIdxSubSubItemIdx As Integer
            Dim revIdxLawPartType As LawPartType = LawPartType.NONE
            Dim revIdxSubItemIdx As Integer
            Dim revIdxSubSubItemIdx As Integer
            ' The scan moves through three states in one direction. It starts by locating (pri*
            ' unset), switches to IsAnotherRevMode after an amendment heading is seen, and reaches
            ' IsPresentPosFound once the sentence naming law_name is met. Only the last state
            ' looks for the block end and collects annex labels.
            Dim IsAnotherRevMode As Boolean = False

            Dim IsPresentPosFound As Boolean = False

            Dim textCorrUtil As New TextCorrectUtil()
            ' law_name is normalised with the same updateSpecCharsText applied to each paragraph,
            ' so the IndexOf tests below compare text in the same form.
            law_name = updateSpecCharsText(law_name).Trim

            ' -1 means not set. A start must be found for any result. An end still at -1 after the
            ' scan becomes the document's last paragraph.
            Dim adCmdStartIdx As Integer = -1
            Dim adCmdEndIdx As Integer = -1
            ' Annex labels such as '별지 2' met inside the command block, kept in document order.
            ' Duplicates are kept.
            Dim adCmdAttachList As New List(Of String)


            newAdHwpCtrl.UtilHwp.MoveFileTop()

            ' Highest article number seen in an unbroken run from 1. After 제1조 and 제2조 it is 2, so
            ' a later ARTICLE paragraph numbered 3 with sub-item 0 ends the command block as the
            ' start of the next addenda article.
            Dim no_ As Integer = 0

            While True
                Dim adPartText As String = newAdHwpCtrl.UtilHwp.GetParaText

                Dim adPartPosition As Integer = newAdHwpCtrl.UtilHwp.GetPara

                adPartText = updateSpecCharsText(adPartText).Trim

                ' Paragraphs whose blank-free text starts with 부칙, and empty paragraphs, are not
                ' analysed, but they still reach the end-of-document check.
                If removeBlank(adPartText).Trim().IndexOf("부칙") <> 0 Then
                    If adPartText.Trim.Length > 0 Then

                        ' Only the ByRef outputs are used: the unit type and the two index numbers
                        ' of the unit the paragraph opens.
                        Call getIndexInfo(adPartText, currIdxLawPartType, currIdxSubItemIdx, currIdxSubSubItemIdx)

                        '조사모드면
                        If IsPresentPosFound Then

                            '첨부파일인경우
                            If hasMatches(adPartText, "별지 \d{1,}(와|과) 같이 한다.") Then
                                ' The pattern matches sentences like '별지 3과 같이 한다.'. Only the '별지
                                ' 3' part is kept, to be matched later against the annex part
                                ' labels.
                                Dim adAttSymbol As String = getFirstMatch(adPartText, "별지 \d{1,}")
                                adCmdAttachList.Add(adAttSymbol)
                            End If

                            '같은 항이거나, 다른 조항이면, 
                            If (currIdxLawPartType = priIdxLawPartType And priIdxSubItemIdx = currIdxSubItemIdx + 1 And currIdxSubSubItemIdx = priIdxSubSubItemIdx) OrElse
                               (currIdxLawPartType = revIdxLawPartType And currIdxSubItemIdx = revIdxSubItemIdx + 1 And priIdxSubSubItemIdx = revIdxSubSubItemIdx) OrElse
                                hasMatches(adPartText, PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC) Then

                                ' Reached when the paragraph is the next sibling of the first
                                ' indexed unit or of the amendment heading's unit, or matches the
                                ' annex-index pattern. The block ends on the paragraph before it,
                                ' so the trigger and anything after it, such as annex bodies, are
                                ' excluded.
                                adCmdEndIdx = adPartPosition - 1
                                Exit While
                            ElseIf currIdxLawPartType = LawPartType.ARTICLE AndAlso no_ + 1 = currIdxSubItemIdx And currIdxSubSubItemIdx = 0 Then
                                '조가 다시 시작되면 종료함

                                adCmdEndIdx = adPartPosition - 1
                                Exit While
                            End If

                            '개정모드면
                        ElseIf IsAnotherRevMode Then

                            '조건을 만족하는 법령이면
                            If currIdxLawPartType = revIdxLawPartType And currIdxSubItemIdx = revIdxSubItemIdx + 1 And priIdxSubSubItemIdx = revIdxSubSubItemIdx Then
                                ' The next item is counted from this one, so the block ends at the item after it.
                                revIdxSubItemIdx = currIdxSubItemIdx
                                '다른법령인경우
                                If adPartText.IndexOf(law_name) >= 0 And (adPartText.Trim.IndexOf("일부를 다음과 같이 개정한다") > 0) Then

                                    ' Collection starts on the next paragraph, so the sentence
                                    ' '…일부를 다음과 같이 개정한다' itself is not copied. IndexOf of that
                                    ' phrase must be above 0, so some text such as the law name
                                    ' has to come first.
                                    adCmdStartIdx = adPartPosition + 1
                                    IsPresentPosFound = True
                                End If
                            End If

                        ElseIf priIdxLawPartType = LawPartType.NONE Then '개정위치 찾기모드이면
                            ' The first indexed paragraph only records the reference triple; no
                            ' heading test is made on it.
                            priIdxLawPartType = currIdxLawPartType
                            priIdxSubItemIdx = currIdxSubItemIdx
                            priIdxSubSubItemIdx = currIdxSubSubItemIdx
                        ElseIf currIdxLawPartType = priIdxLawPartType And adPartText.Trim.IndexOf("의 개정)") > 0 Then
                            ' Drops everything up to the first ')', which is the '(…의 개정)' title,
                            ' and parses what follows on the same line. The triple of the unit
                            ' that follows the title becomes rev*, against which later sibling
                            ' paragraphs are tested.
                            adPartText = adPartText.Substring(adPartText.Trim.IndexOf(")") + 1).Trim()
                            getIndexInfo(adPartText, revIdxLawPartType, revIdxSubItemIdx, revIdxSubSubItemIdx)
                            IsAnotherRevMode = True

                            '조건을 만족하는 법령이면
                            If adPartText.IndexOf(law_name) >= 0 And (adPartText.Trim.IndexOf("일부를 다음과 같이 개정한다") > 0) Then

                                ' When the heading line itself names law_name with the amendment
                                ' phrase, the command starts right after it. The IsPresentPosFound
                                ' branch takes over from the next paragraph.
                                adCmdStartIdx = adPartPosition + 1
                                IsPresentPosFound = True
                            End If
                        End If

                        '다음 조번호를 기억함
                        If currIdxLawPartType = LawPartType.ARTICLE And no_ + 1 = currIdxSubItemIdx And currIdxSubSubItemIdx = 0 Then
                            ' no_ advances only on the next consecutive article number with
                            ' sub-item 0, so quoted article numbers that jump ahead do not move
                            ' it.
                            no_ = currIdxSubItemIdx
                        End If
                    End If
                End If


                ' The loop ends after the last paragraph has been processed, without relying on
                ' MoveNextPara to fail.
                If adPartPosition = newAdEndSubIdx Then
                    Exit While
                End If

                newAdHwpCtrl.UtilHwp.MoveNextPara()
            End While

            '개정명령블록이 존재하면
            If IsPresentPosFound And adCmdStartIdx >= 0 Then

                ' With no end trigger, the block runs to the last paragraph of the document.
                If adCmdEndIdx < 0 Then
                    adCmdEndIdx = newAdEndSubIdx
                End If

                'adCmdBlock을 설정
                newAdHwpCtrl.UtilHwp.SelectBlock(adCmdStartIdx, adCmdEndIdx)

                ' GetData(True) is called right after the block selection and supplies the block's
                ' data, which becomes the whole content of the second editor. The source document
                ' stays unchanged and is used again below for its annexes.
                adCmdHwpCtrl.UtilHwp.SetData(newAdHwpCtrl.UtilHwp.GetData(True))

                adCmdHwpCtrl.UtilHwp.MoveFileTop()
                '부칙분석시작
                While True

                    Dim adPartText As String = adCmdHwpCtrl.UtilHwp.GetParaText
                    ' For each paragraph, an annex reference loses its number ('별지 3과 같이 한다.'
                    ' becomes '별지와 같이 한다.', always with 와), and a leading double space is cut. The
                    ' paragraph is then deleted and rewritten as plain text at the cursor.
                    Dim tmpAdCmdAttIndex As String = getFirstMatch(adPartText, "별지 \d{1,}(와|과) 같이 한다.")

                    '부칙문장이 있으면
                    If adPartText.Trim.Length > 0 Then

                        '문장에 첨부파일 문자열이 존재하면 문자열치환 처리함
                        If tmpAdCmdAttIndex.Trim.Length > 0 Then
                            adPartText = adPartText.Replace(tmpAdCmdAttIndex, "별지와 같이 한다.")
                        End If

                        '조문의 경우 문자열 제거
                        If adPartText.IndexOf("  ") = 0 Then
                            adPartText = adPartText.Substring(2)
                        End If

                        adCmdHwpCtrl.UtilHwp.deletePara()
                        adCmdHwpCtrl.UtilHwp.InsertText(adPartText)

                    End If

                    ' The last paragraph index is read again on each pass because the
                    ' delete-and-insert above works on this same document.
                    If adCmdHwpCtrl.UtilHwp.GetPara = adCmdHwpCtrl.UtilHwp.getLastPara Then
                        Exit While
                    End If

                    adCmdHwpCtrl.UtilHwp.MoveNextPara()
                End While

                '첨부데이터가 존재하면
                If adCmdAttachList.Count > 0 Then
                    ' Four lists that devidedAttachedContents fills from the whole source
                    ' document. This code only uses adCmdPartData as part labels and
                    ' adCmdAttachedList, at the same position, as the matching annex HWP data.
                    Dim adCmdPartData As New List(Of String)
                    Dim adCmdAttachedList As New List(Of String)
                    Dim adCmdAttDist As New List(Of String)
                    Dim adCmdLineIdx As New List(Of Integer)

                    ' Constructed from the view data only so that devidedAttachedContents can be
                    ' called.
                    Dim newRevCmdCorr As New HwpRevisedCommand(
                            Me.workViewData.LawName,
                            Me.workViewData.LawTopType,
                            Me.workViewData.LawType,
                            Me.workViewData.LawCPTOFINM,
                            Me.workViewData.LawRevType,
                            Me.workViewData.LawLawTypeEtcName
                        )

                    newRevCmdCorr.devidedAttachedContents(newAdHwpCtrl.UtilHwp.GetData(False), adCmdPartData, adCmdAttachedList, adCmdAttDist, adCmdLineIdx)

                    If adCmdPartData.Count > 0 Then
                        ' The cursor goes to the document end. A new line is opened if the last
                        ' paragraph holds text or an object, so the first annex does not join the
                        ' last command line.
                        adCmdHwpCtrl.UtilHwp.MoveFileEnd(False)

                        If adCmdHwpCtrl.UtilHwp.GetParaText.Trim.Length > 0 OrElse adCmdHwpCtrl.UtilHwp.hasObjectInLine() Then
                            adCmdHwpCtrl.UtilHwp.MoveParaEnd()
                            adCmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        End If

                        ' Annexes are appended in the order their references appear in the command
                        ' block. Every matching part is appended, and a label referenced twice is
                        ' appended twice.
                        For Each att_index As String In adCmdAttachList

                            For ikx As Integer = 0 To adCmdPartData.Count - 1
                                ' The Count test keeps the index inside adCmdAttachedList when
                                ' that list is shorter than adCmdPartData.
                                If (att_index = adCmdPartData(ikx)) And (adCmdAttachedList.Count > ikx) Then

                                    Dim newAdAttHwpEditor As New LEHwpEdit
                                    Try
                                        newAdAttHwpEditor.UtilHwp.SetData(adCmdAttachedList(ikx))
                                        newAdAttHwpEditor.UtilHwp.MoveFileTop()
                                        Dim attPartData As String
                                        Dim attPartPos As Integer
                                        While True
                                            attPartData = newAdAttHwpEditor.UtilHwp.GetParaText.Trim()
                                            attPartPos = newAdAttHwpEditor.UtilHwp.GetPara()

                                            ' Only the first paragraph holding text or an object
                                            ' is examined. If it matches the annex-index pattern
                                            ' it is deleted together with its paragraph break;
                                            ' otherwise nothing is removed. Both cases leave the
                                            ' loop.
                                            If attPartData.Trim.Length > 0 OrElse newAdAttHwpEditor.UtilHwp.hasObjectInLine Then
                                                If hasMatches(attPartData, PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC) Then
                                                    newAdAttHwpEditor.UtilHwp.SelectBlock(attPartPos, 0, attPartPos + 1, 0)
                                                    newAdAttHwpEditor.UtilHwp.Delete()
                                                    Exit While
                                                Else
                                                    Exit While
                                                End If
                                            End If

                                            If newAdAttHwpEditor.UtilHwp.GetPara = newAdAttHwpEditor.UtilHwp.getLastPara() Then
                                                Exit While
                                            End If

                                            newAdAttHwpEditor.UtilHwp.MoveNextPara()
                                        End While
                                    Catch ex As Exception
                                        DateLog(ex)
                                    Finally
                                        ' Runs in Finally, so the annex data is inserted even when
                                        ' trimming its first line fails. The temporary editor is
                                        ' disposed only after its data has been read.
                                        adCmdHwpCtrl.UtilHwp.InsertHWPFileData(newAdAttHwpEditor.UtilHwp.GetData(False))
                                        newAdAttHwpEditor.Dispose()
                                    End Try
                                End If
                            Next

                        Next
                    End If

                    resultAdCmdHwpData = adCmdHwpCtrl.UtilHwp.GetData(False)

                Else
                    ' Without attachments the rewritten block in adCmdHwpCtrl is the result as it
                    ' is.
                    resultAdCmdHwpData = adCmdHwpCtrl.UtilHwp.GetData(False)
                End If
            End If


        Catch ex As Exception
            ' Logged only. The result stays empty unless it was set before the failure.
            DateLog(ex)
        Finally
            adCmdHwpCtrl.Dispose()
            newAdHwpCtrl.Dispose()
        End Try

        Return resultAdCmdHwpData
    End Function

    ''' <summary>
    ''' 부칙텍스트에서 개정문을 제외한 부분을 제거한다.
    ''' </summary>
    Public Function cutADRevData(adCmdHwpData As String) As String
        ' Returns the HWP data that comes before the first paragraph whose blank-free text starts
        ' with 부칙, that is, the amendment text without its addenda. The scan begins wherever
        ' SetData leaves the cursor and stops after the last paragraph. The input is returned
        ' unchanged when no heading is found or an error occurs.
        Dim adCmdEditor As New LEHwpEdit
        Dim retHwpData As String
        Try
            adCmdEditor.UtilHwp.SetData(adCmdHwpData)
            While True
                Dim adPartText As String = adCmdEditor.UtilHwp.GetParaText
                Dim adPartIdx As Integer = adCmdEditor.UtilHwp.GetPara()

                adPartText = updateSpecCharsText(adPartText).Trim()

                If removeBlank(adPartText).Trim.IndexOf("부칙") = 0 Then
                    ' The block ends one paragraph before the heading, so the heading and
                    ' everything after it are cut. GetData(True) then reads only that block.
                    adCmdEditor.UtilHwp.SelectBlock(0, adPartIdx - 1)

                    retHwpData = adCmdEditor.UtilHwp.GetData(True)
                    Return retHwpData
                End If

                ' >= ends the scan once the last paragraph has been checked.
                If adPartIdx >= adCmdEditor.UtilHwp.getLastPara() Then
                    Exit While
                End If

                adCmdEditor.UtilHwp.MoveNextPara()
            End While
        Catch ex As Exception
            DateLog(ex)
        Finally
            adCmdEditor.Dispose()
        End Try
        Return adCmdHwpData
    End Function

    ''' <summary>
    ''' 부칙텍스트에서 부칙부분만 제거한다.
    ''' </summary>
    Public Function cutADNewData(ByVal adCmdHwpData As String) As String
        ' Counterpart of cutADRevData. It keeps the part from the first 부칙 heading to the last
        ' paragraph, heading included, and drops what comes before. The input is returned
        ' unchanged when no heading is found or an error occurs.
        Dim adCmdEditor As New LEHwpEdit
        Dim resultAdCmdHwpData As String
        Try
            adCmdEditor.UtilHwp.SetData(adCmdHwpData)
            While True
                Dim adPartText As String = adCmdEditor.UtilHwp.GetParaText
                Dim adPartIdx As Integer = adCmdEditor.UtilHwp.GetPara()

                adPartText = updateSpecCharsText(adPartText).Trim()

                If removeBlank(adPartText).Trim.IndexOf("부칙") = 0 Then
                    ' Selects from the heading paragraph to the last paragraph, both included.
                    adCmdEditor.UtilHwp.SelectBlock(adPartIdx, adCmdEditor.UtilHwp.getLastPara())

                    resultAdCmdHwpData = adCmdEditor.UtilHwp.GetData(True)
                    Return resultAdCmdHwpData
                End If

                If adPartIdx >= adCmdEditor.UtilHwp.getLastPara() Then
                    Exit While
                End If

                adCmdEditor.UtilHwp.MoveNextPara()
            End While
        Catch ex As Exception
            DateLog(ex)
        Finally
            adCmdEditor.Dispose()
        End Try

        Return adCmdHwpData
    End Function

    ''' <summary>
    ''' 신구법령대비에서 보여줄 부칙개정문데이터를 설정한다.
    ''' </summary>
    ''' <param name="newAdHwpData">최신부칙의 hwpData</param>
    ''' <returns>신구법에서 보여줄 부칙개정명령 텍스트</returns>
    Public Function getADNewPlainCmdHwpData(ByVal newAdHwpData As String) As String

        '법령붙임 컨트롤
        Dim newAdCmdHwpCtrl As New LEHwpEdit
        ' Produces the addenda shown in the new/old comparison. The article whose heading contains
        ' '의 개정)' is removed from its heading to the paragraph before its next sibling. Once that
        ' end is known, the annex index and everything after it are removed as well. Without such
        ' a heading the data is returned as loaded. The result is read in Finally, so after an
        ' error the partly edited document comes back.
        Dim newAdCmdHwpData As String = ""

        '법령 붙임데이터 취득
        Try
            newAdCmdHwpCtrl.UtilHwp.SetData(newAdHwpData)
            Dim newAdEndSubIdx As Integer = newAdCmdHwpCtrl.UtilHwp.getLastPara

            ' Index triple of the current paragraph, overwritten by getIndexInfo on every
            ' non-empty paragraph.
            Dim idxLawPartType As LawPartType = LawPartType.NONE

            Dim idxSubItemIdx As Integer
            Dim idxSubSubItemIdx As Integer

            ' Reference triple. It is first set from the first indexed paragraph, then replaced by
            ' the amendment heading's own triple so that the heading's next sibling can be
            ' detected.
            Dim idxStartScdIdx As LawPartType = LawPartType.NONE
            Dim idxStartSecSubItemIdx As Integer
            Dim idxStartSecSubSubItemIdx As Integer


            '법령사용가능 체크변수
            Dim IsAnotherRevMode As Boolean = False

            ' Paragraph range of the amendment article. The end stays -1 until the next sibling is
            ' found, and becomes the last paragraph if none is.
            Dim aceptRevStartIdx As Integer = -1
            Dim aceptRevEndIdx As Integer = -1


            newAdCmdHwpCtrl.UtilHwp.MoveFileTop()

            While True
                Dim adPartText As String = newAdCmdHwpCtrl.UtilHwp.GetParaText

                Dim adPartIdx As Integer = newAdCmdHwpCtrl.UtilHwp.GetPara

                adPartText = updateSpecCharsText(adPartText).Trim

                If removeBlank(adPartText).Trim().IndexOf("부칙") <> 0 Then
                    If adPartText.Trim.Length > 0 Then

                        Call getIndexInfo(adPartText, idxLawPartType, idxSubItemIdx, idxSubSubItemIdx)

                        '사용가능종료인덱스가 존재하면
                        If aceptRevEndIdx > 0 Then

                            '첨부문서가 시작되면 바로 전 행부터 삭제
                            If hasMatches(adPartText, PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC) Then
                                ' Once the block end is known, the first annex-index paragraph
                                ' cuts the tail. The cursor goes back one paragraph, and a new
                                ' empty paragraph is opened after it if it has text or an object.
                                ' Everything from that point to the end is then deleted, so the
                                ' previous paragraph survives.
                                newAdCmdHwpCtrl.UtilHwp.MovePrevPara()
                                newAdCmdHwpCtrl.UtilHwp.MoveParaBegin()

                                If newAdCmdHwpCtrl.UtilHwp.GetParaText.Trim.Length > 0 OrElse newAdCmdHwpCtrl.UtilHwp.hasObjectInLine() Then
                                    newAdCmdHwpCtrl.UtilHwp.MoveParaEnd()
                                    newAdCmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                End If

                                newAdCmdHwpCtrl.UtilHwp.SelectBlock(newAdCmdHwpCtrl.UtilHwp.GetPara, newAdCmdHwpCtrl.UtilHwp.getLastPara)
                                newAdCmdHwpCtrl.UtilHwp.DeletePara()
                                Exit While
                            End If
                        Else
                            If IsAnotherRevMode Then
                                If idxLawPartType = idxStartScdIdx And
                                    idxSubItemIdx = idxStartSecSubItemIdx + 1 And
                                    idxSubSubItemIdx = idxStartSecSubSubItemIdx Then

                                    ' The block ends on the paragraph before the next sibling,
                                    ' which leaves that sibling in place.
                                    aceptRevEndIdx = adPartIdx - 1
                                    IsAnotherRevMode = False

                                    ' If the next sibling itself opens the annex index, the tail
                                    ' is cut here in the same way.
                                    If hasMatches(adPartText, PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC) Then
                                        newAdCmdHwpCtrl.UtilHwp.MovePrevPara()
                                        newAdCmdHwpCtrl.UtilHwp.MoveParaBegin()

                                        If newAdCmdHwpCtrl.UtilHwp.GetParaText.Trim.Length > 0 OrElse newAdCmdHwpCtrl.UtilHwp.hasObjectInLine() Then
                                            newAdCmdHwpCtrl.UtilHwp.MoveParaEnd()
                                            newAdCmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                        End If
                                        newAdCmdHwpCtrl.UtilHwp.SelectBlock(newAdCmdHwpCtrl.UtilHwp.GetPara, newAdCmdHwpCtrl.UtilHwp.getLastPara)
                                        newAdCmdHwpCtrl.UtilHwp.DeletePara()
                                        Exit While
                                    End If
                                End If
                            Else '기타를 찾는게 아니면
                                ' The first indexed paragraph seeds the reference triple.
                                If idxStartScdIdx = LawPartType.NONE Then
                                    idxStartScdIdx = idxLawPartType
                                    idxStartSecSubItemIdx = idxSubItemIdx
                                    idxStartSecSubSubItemIdx = idxSubSubItemIdx
                                ElseIf idxLawPartType = idxStartScdIdx And adPartText.Trim.IndexOf("의 개정)") > 0 Then
                                    ' A unit of the same type whose text contains '의 개정)' starts
                                    ' the block. Its triple replaces the reference, and its
                                    ' paragraph becomes the block start, heading included.
                                    idxStartSecSubItemIdx = idxSubItemIdx
                                    idxStartSecSubSubItemIdx = idxSubSubItemIdx
                                    IsAnotherRevMode = True
                                    aceptRevStartIdx = adPartIdx
                                End If

                            End If

                        End If

                    End If
                End If

                If adPartIdx = newAdEndSubIdx Then
                    Exit While
                End If

                newAdCmdHwpCtrl.UtilHwp.MoveNextPara()
            End While

            '시작되는 인덱스가 존재하면
            If aceptRevStartIdx >= 0 Then

                '사용가능종료인덱스가 없으면
                If aceptRevEndIdx < 0 Then
                    ' No sibling was found, so the block runs to the document's last paragraph.
                    aceptRevEndIdx = newAdEndSubIdx
                End If

                'adCmdBlock을 설정
                newAdCmdHwpCtrl.UtilHwp.SelectBlock(aceptRevStartIdx, aceptRevEndIdx)
                ' The block is deleted last so that the stored indices stay valid. The only
                ' earlier edits are at or after the annex cut, which lies after the block.
                newAdCmdHwpCtrl.UtilHwp.Delete()

            End If

        Catch ex As Exception
            DateLog(ex)
        Finally
            ' Runs in Finally, so the caller gets the document even after an error, in whatever
            ' state the edits left it.
            newAdCmdHwpData = newAdCmdHwpCtrl.UtilHwp.GetData(False)
            newAdCmdHwpCtrl.Dispose()
        End Try

        Return newAdCmdHwpData
    End Function

    ''' <summary>
    ''' 저장된 부칙 데이터로 부터 수정된 부칙데이터를 생성한다.
    ''' </summary>
    ''' <param name="adHwpData">원본부칙데이터</param>
    ''' <returns>수정된 부칙데이터</returns>
    Public Function getNewADHwpData(ByVal adHwpData As String) As String

        ' Turns saved addenda data into the modified addenda. It takes the trailing block headed
        ' by a bare '부칙' and removes articles already present in the base addenda. The rest are
        ' renumbered from 제1조 with an enforcement-date article first, a lone enforcement article
        ' loses its label, and the addenda title is added on top in bold, centred, size 14. The
        ' input is returned unchanged when no such heading is found or an error occurs.
        Dim workADHwpCtrl As New LEHwpEdit
        Dim newAdCmdHwpCtrl As New LEHwpEdit

        Dim currIdxLawPartType As LawPartType = LawPartType.NONE

        Dim currIdxSubItemIdx As Integer
        Dim currIdxSubSubItemIdx As Integer

        Try
            workADHwpCtrl.UtilHwp.SetData(adHwpData)

            '신규부칙 찾기
            If Me.findNewADHwpData(workADHwpCtrl) Then

                '신규부칙블록설정
                workADHwpCtrl.UtilHwp.SelectBlock(workADHwpCtrl.UtilHwp.GetPara, workADHwpCtrl.UtilHwp.getLastPara)

                '신규부칙데이터취득
                Dim newADHwpData As String = workADHwpCtrl.UtilHwp.GetData(True)

                ' The base addenda text from ADEditorBase is the reference for deciding which
                ' articles already exist.
                Dim adEditor As New ADEditorBase(Me.workViewData)
                Dim WorkADContents As String = UtilHwpCtrl.getHwpText(adEditor.ADBaseDocContentLoad)

                Dim adName As String = UtilContents.getLawTypeAbbrDesc(Me.workViewData.LawTopType, Me.workViewData.LawType, Me.workViewData.LawLawTypeEtcName)

                ' Default enforcement sentence '이 … 공포한 날부터 시행한다.', using the law type name from
                ' UtilContents followed by the particle getPostPosition returns for it.
                Dim basicAlFirstJo As String = String.Format("이 {0} 공포한 날부터 시행한다.", adName & getPostPosition(adName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False))

                newAdCmdHwpCtrl.UtilHwp.SetData(newADHwpData)

                ' Iteration guard for the loops below, which stop after about a thousand passes.
                Dim adCmdCurrByte As Integer = 0
                '신구3단비교 수정내용
                Dim subAD_ALH As Boolean = False
                ' The base text is flattened for substring tests. removeBlank strips blanks, CRLFs
                ' are removed, and each 「…」 span is collapsed: 'X「가나」Y' becomes 'X」Y', because the
                ' loop keeps the closing bracket.
                Dim adCmp As String = replaceAll(removeBlank(WorkADContents), vbCrLf, "")

                ' Repeats while a 「 comes before a 」. A 「 with no 」 after it ends the loop and
                ' stays in the text.
                Do While adCmp.IndexOf("「") >= 0 And adCmp.IndexOf("」") > adCmp.IndexOf("「")
                    adCmp = adCmp.Substring(0, adCmp.IndexOf("「")) & adCmp.Substring(adCmp.IndexOf("」"))
                Loop

                While True

                    Dim adCmdCurrPos As Integer = newAdCmdHwpCtrl.UtilHwp.GetPara
                    Dim adCmdCurrText As String = (NTrim(newAdCmdHwpCtrl.UtilHwp.GetParaText, False)).Trim

                    ' First pass. It deletes the bare '부칙' heading and every article whose text is
                    ' found in the flattened base text, together with the non-article paragraphs
                    ' that follow it. The pass stops at a paragraph reading exactly '별지 1'.
                    If adCmdCurrText.Trim.Length > 0 Then
                        If removeBlank(adCmdCurrText).Trim = "부칙" Then
                            newAdCmdHwpCtrl.UtilHwp.DeleteLine()
                        Else
                            ' Type of the unit this paragraph starts, as reported by
                            ' ITEM_LIST_TYPE.
                            Dim adCmdSndPart As LawPartType = ITEM_LIST_TYPE(adCmdCurrText.Trim)

                            If adCmdCurrText.Trim.Equals("별지 1") Then
                                Exit While
                            End If
                            ' Each article resets the deletion flag, so deleting trailing lines
                            ' never spills from a removed article into a kept one.
                            If adCmdSndPart = LawPartType.ARTICLE Then
                                subAD_ALH = False
                                Dim totalPageCountModify As Integer = 0
                                ' Continuation lines of this article are appended to adCmdCurrText
                                ' until one of three things happens. A paragraph may start with 제
                                ' or 第 and have 조 within its first five characters or 條 anywhere.
                                ' The paragraph index may stop changing at the document end. Or
                                ' eleven lines may already have been appended.
                                Dim subLineCount As Integer = adCmdCurrPos

                                While True
                                    newAdCmdHwpCtrl.UtilHwp.MoveNextPara()
                                    If newAdCmdHwpCtrl.UtilHwp.GetPara = subLineCount OrElse totalPageCountModify > 10 Then
                                        Exit While
                                    End If
                                    Dim subText As String = newAdCmdHwpCtrl.UtilHwp.GetParaText(-1).Trim
                                    If (subText.IndexOf("제") = 0 OrElse subText.IndexOf("第") = 0) AndAlso ((subText.IndexOf("조") > 0 And subText.IndexOf("조") < 5) OrElse subText.IndexOf("條") > 0) Then
                                        Exit While
                                    End If
                                    adCmdCurrText &= NTrim(subText.Trim, False)
                                    subLineCount = newAdCmdHwpCtrl.UtilHwp.GetPara
                                    totalPageCountModify += 1
                                End While

                                ' Returns the cursor to the article's paragraph, since the join
                                ' loop moved it forward.
                                newAdCmdHwpCtrl.UtilHwp.SetPos(0, adCmdCurrPos, 0)
                                Dim adCmdCurrTextPast As String = removeBlank(adCmdCurrText)

                                ' Drops the '제N조' prefix when 조 is among the first ten characters.
                                ' If 조 is absent, IndexOf gives -1 and Substring(0) keeps the
                                ' text. For example, '제3조(경과조치)이법…' becomes '(경과조치)이법…', which is
                                ' then searched for in the flattened base text.
                                If adCmdCurrTextPast.IndexOf("조") < 10 Then
                                    adCmdCurrTextPast = adCmdCurrTextPast.Substring((adCmdCurrTextPast.IndexOf("조") + 1))
                                End If
                                If adCmdCurrTextPast.IndexOf("條") < 10 Then
                                    adCmdCurrTextPast = adCmdCurrTextPast.Substring(adCmdCurrTextPast.IndexOf("條") + 1)
                                End If
                                Do While adCmdCurrTextPast.IndexOf("「") >= 0 And adCmdCurrTextPast.IndexOf("」") > adCmdCurrTextPast.IndexOf("「")
                                    adCmdCurrTextPast = adCmdCurrTextPast.Substring(0, adCmdCurrTextPast.IndexOf("「")) & adCmdCurrTextPast.Substring(adCmdCurrTextPast.IndexOf("」"))
                                Loop

                                ' The enforcement article is never removed here, even when the
                                ' base has the same text.
                                If adCmdCurrText.IndexOf("(시행일)") < 0 Then
                                    ' This is a whole-text containment test: the article goes only
                                    ' when its title and body, with blanks and quoted spans
                                    ' removed, appear in the base addenda.
                                    If adCmp.IndexOf(adCmdCurrTextPast) >= 0 Then
                                        ' The last paragraph has no following paragraph start to
                                        ' select up to, so only the paragraph itself is selected.
                                        If adCmdCurrPos >= newAdCmdHwpCtrl.UtilHwp.getLastPara Then
                                            newAdCmdHwpCtrl.UtilHwp.SelectPara()
                                        Else
                                            newAdCmdHwpCtrl.UtilHwp.SelectBlock(adCmdCurrPos, 0, adCmdCurrPos + 1, 0)
                                        End If
                                        newAdCmdHwpCtrl.UtilHwp.Delete()
                                        ' While the flag is set the cursor is not advanced after a
                                        ' deletion, because the next paragraph has moved into the
                                        ' current index.
                                        subAD_ALH = True
                                    End If
                                End If
                            Else
                                ' Non-article paragraphs after a deleted article are deleted too,
                                ' up to the next article.
                                If subAD_ALH Then
                                    If adCmdCurrPos >= newAdCmdHwpCtrl.UtilHwp.getLastPara Then
                                        newAdCmdHwpCtrl.UtilHwp.SelectPara()
                                    Else
                                        newAdCmdHwpCtrl.UtilHwp.SelectBlock(adCmdCurrPos, 0, adCmdCurrPos + 1, 0)
                                    End If
                                    newAdCmdHwpCtrl.UtilHwp.Delete()
                                End If
                            End If
                        End If
                    End If
                    ' Stops after a thousand passes, since deletions keep the cursor in place.
                    If adCmdCurrByte > 1000 Then
                        Exit While
                    End If
                    adCmdCurrByte = adCmdCurrByte + 1
                    ' Advances only when nothing was deleted on this pass or the current text is
                    ' empty. The end test uses the last-paragraph index as it is now.
                    If subAD_ALH = False OrElse adCmdCurrText.Trim.Length = 0 Then
                        If adCmdCurrPos >= newAdCmdHwpCtrl.UtilHwp.getLastPara() Then
                            Exit While
                        Else
                            newAdCmdHwpCtrl.UtilHwp.MoveNextPara()
                        End If
                    End If
                End While

                ' Second pass: renumbers the remaining articles from 1. lineCount is the new
                ' number and currentPage the last accepted source number, so only headings '제N조('
                ' with N above the previous number and sub-item 0 are renumbered.
                adCmdCurrByte = 0
                Dim lineCount As Integer = 0
                Dim currentPage As Integer = 0
                '조번호 재정렬
                newAdCmdHwpCtrl.UtilHwp.MoveFileTop()
                Dim wordFIndText As String
                Dim direction As UtilHwpCtrl.SEARCH_DIRECTION
                Dim Scope As UtilHwpCtrl.SEARCH_SCOPE
                Dim jStrSymbol As String
                While True
                    Dim adCmdCurrPos As Integer = newAdCmdHwpCtrl.UtilHwp.GetPara
                    Dim adCmdCurrText As String = newAdCmdHwpCtrl.UtilHwp.GetParaText
                    If adCmdCurrText.Trim.Length > 0 Then
                        getIndexInfo(adCmdCurrText.Trim, currIdxLawPartType, currIdxSubItemIdx, currIdxSubSubItemIdx)
                        If currIdxLawPartType = LawPartType.ARTICLE And (removeBlank(adCmdCurrText).IndexOf("제" & currIdxSubItemIdx & "조(") = 0) And (currIdxSubItemIdx >= currentPage + 1) And currIdxSubSubItemIdx = 0 Then
                            lineCount += 1
                            ' If the first accepted article is not the enforcement article,
                            ' '제1조(시행일) …' is inserted before it and the article becomes 제2조. For
                            ' example, with 제3조 and 제5조 remaining, they become 제2조 and 제3조 after
                            ' the inserted 제1조.
                            If lineCount = 1 And (adCmdCurrText.IndexOf("(시행일)") < 0) Then
                                newAdCmdHwpCtrl.UtilHwp.InsertText("제1조(시행일) " & basicAlFirstJo & vbCrLf)
                                lineCount += 1
                            End If
                            wordFIndText = "제" & currIdxSubItemIdx & "조"
                            direction = UtilHwpCtrl.SEARCH_DIRECTION.down

                            Scope = UtilHwpCtrl.SEARCH_SCOPE.Top

                            jStrSymbol = ""

                            ' The search runs downward from the cursor, which sits at the article
                            ' paragraph, so the first '제N조' found is this heading's number.
                            ' InsertText then writes the new number there.
                            If newAdCmdHwpCtrl.UtilHwp.findText(wordFIndText, direction, Scope, jStrSymbol) Then
                                newAdCmdHwpCtrl.UtilHwp.InsertText("제" & lineCount & "조")
                            End If

                            currentPage = currIdxSubItemIdx
                        End If
                    Else
                        ' Empty paragraphs without objects are removed when the next paragraph is
                        ' on the same page or starts an article. An empty line followed by a
                        ' non-article on another page is kept. Continue While re-examines the same
                        ' index after a deletion.
                        If Not newAdCmdHwpCtrl.UtilHwp.hasObjectInLine() Then

                            ' An empty paragraph in one of the last two positions ends the loop
                            ' without being checked for removal.
                            If adCmdCurrPos + 1 >= newAdCmdHwpCtrl.UtilHwp.getLastPara Then
                                Exit While
                            End If

                            Dim lastAdCurrPage As Integer = newAdCmdHwpCtrl.UtilHwp.getPageNo
                            newAdCmdHwpCtrl.UtilHwp.MoveNextPara()
                            adCmdCurrText = newAdCmdHwpCtrl.UtilHwp.GetParaText(-1)
                            Dim AdCurrPage As Integer = newAdCmdHwpCtrl.UtilHwp.getPageNo

                            ' If MoveNextPara did not move, the end has been reached.
                            If adCmdCurrPos = newAdCmdHwpCtrl.UtilHwp.GetPara Then
                                Exit While
                            End If
                            newAdCmdHwpCtrl.UtilHwp.MovePrevPara()

                            If lastAdCurrPage = AdCurrPage Or ITEM_LIST_TYPE(adCmdCurrText.Trim) = LawPartType.ARTICLE Then
                                newAdCmdHwpCtrl.UtilHwp.SelectBlock(adCmdCurrPos, 0, adCmdCurrPos + 1, 0)
                                newAdCmdHwpCtrl.UtilHwp.Delete()
                                Continue While
                            End If
                        End If
                    End If
                    If adCmdCurrPos >= newAdCmdHwpCtrl.UtilHwp.getLastPara Or adCmdCurrByte > 1000 Then
                        Exit While
                    End If
                    adCmdCurrByte = adCmdCurrByte + 1

                    newAdCmdHwpCtrl.UtilHwp.MoveNextPara()
                End While


                '시행일 조항 제거
                newAdCmdHwpCtrl.UtilHwp.MoveFileTop()
                ' Third pass. A blank paragraph is first added at the top. Paragraphs are then
                ' read upward from the bottom to the last non-empty one, which decides how the
                ' enforcement text is shown.
                newAdCmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                newAdCmdHwpCtrl.UtilHwp.MoveFileBottom()
                While True
                    Dim adCmdCurrPos As Integer = newAdCmdHwpCtrl.UtilHwp.GetPara
                    Dim adCmdCurrText As String
                    adCmdCurrText = newAdCmdHwpCtrl.UtilHwp.GetParaText(-1)
                    If adCmdCurrText.Trim.Length > 0 Then
                        ' A last paragraph that starts with '(시행일)' loses that label and is
                        ' restyled.
                        If adCmdCurrText.Trim.IndexOf("(시행일)") = 0 Then
                            newAdCmdHwpCtrl.UtilHwp.MoveParaBegin()
                            lineCount = 1
                            If newAdCmdHwpCtrl.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                                newAdCmdHwpCtrl.UtilHwp.Delete()
                                newAdCmdHwpCtrl.UtilHwp.ApplyStyle(9)
                                Exit While
                            End If

                        ElseIf ITEM_LIST_TYPE(adCmdCurrText) = LawPartType.ARTICLE AndAlso adCmdCurrText.IndexOf("(시행일)") >= 0 Then
                            ' When the last non-empty paragraph is an article holding '(시행일)', its
                            ' prefix up to the first ')' is found and deleted, and the rest is
                            ' trimmed and restyled.
                            newAdCmdHwpCtrl.UtilHwp.MoveParaBegin()
                            lineCount = 1
                            If newAdCmdHwpCtrl.UtilHwp.findText(adCmdCurrText.Substring(0, adCmdCurrText.IndexOf(")") + 1), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                                newAdCmdHwpCtrl.UtilHwp.Delete()
                                newAdCmdHwpCtrl.UtilHwp.trimHwp(True, True)
                                newAdCmdHwpCtrl.UtilHwp.ApplyStyle(9)
                            End If
                            Exit While
                        Else
                            ' Any other last paragraph ends the search. A block with no renumbered
                            ' article still counts as valid when that paragraph contains '시행한다'.
                            If adCmdCurrText.IndexOf("시행한다") >= 0 And lineCount = 0 Then
                                lineCount = 1
                            End If
                            Exit While
                        End If
                    End If
                    If adCmdCurrPos <= 0 Or adCmdCurrByte > 1000 Then
                        Exit While
                    End If
                    adCmdCurrByte = adCmdCurrByte + 1
                    newAdCmdHwpCtrl.UtilHwp.MovePrevPara()
                End While


                ' lineCount is 0 only when no article was renumbered and no enforcement text was
                ' found. In that case the whole block is replaced by the default enforcement
                ' sentence.
                If lineCount = 0 Then
                    newAdCmdHwpCtrl.UtilHwp.Clear()
                    newAdCmdHwpCtrl.UtilHwp.InsertText(basicAlFirstJo)
                End If

                newAdCmdHwpCtrl.UtilHwp.MoveFileTop()

                ' Makes sure there is an empty line under the title by inserting a blank paragraph
                ' before a non-empty first paragraph.
                If newAdCmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                    newAdCmdHwpCtrl.UtilHwp.MoveParaBegin()
                    newAdCmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                    newAdCmdHwpCtrl.UtilHwp.MoveFileTop()
                End If

                ' The title is inserted as the first paragraph and then selected, so the font
                ' calls below apply to it alone.
                newAdCmdHwpCtrl.UtilHwp.InsertText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE & vbCrLf)
                newAdCmdHwpCtrl.UtilHwp.MoveFileTop()
                newAdCmdHwpCtrl.UtilHwp.SelectPara()

                newAdCmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                newAdCmdHwpCtrl.UtilHwp.setFontSize(14, "")
                newAdCmdHwpCtrl.UtilHwp.setFontBold(True, "")
                newAdCmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                ' Only this success path replaces adHwpData; every other path returns the input.
                adHwpData = newAdCmdHwpCtrl.UtilHwp.GetData(False)
            End If
        Catch ex As Exception
            DateLog(ex)
        Finally
            workADHwpCtrl.Dispose()
            newAdCmdHwpCtrl.Dispose()
        End Try
        Return adHwpData
    End Function


    ''' <summary>
    ''' 최신부칙에서 신규부칙을 찾아내는 기능
    ''' </summary>
    ''' <param name="ADHwpCtrl">부칙과 첨부파일이 있는 hwp 컨트롤러</param>
    ''' <returns>true : 신규부칙이 존재, false : 신규부칙 부존재</returns>
    Public Function findNewADHwpData(ByVal ADHwpCtrl As LEHwpEdit) As Boolean

        ' Walks upward from the document end to the nearest paragraph whose blank-free text starts
        ' with 부칙. It returns True only when that paragraph is exactly '부칙', leaving the cursor on
        ' it for the caller's block selection. A heading with more text after 부칙 returns False at
        ' once. The search gives up at paragraph 0 or after 101 paragraphs without a heading.
        ADHwpCtrl.UtilHwp.MoveFileEnd(False)

        Dim idx As Integer
        ' Counts the paragraphs read so far.
        Dim sLineNo As Integer = 0

        While True
            '행번호 취득
            idx = ADHwpCtrl.UtilHwp.GetPara()
            Dim sLineText As String = ADHwpCtrl.UtilHwp.GetParaText(-1)

            '부칙이면
            If sLineText.Length > 0 And removeBlank(sLineText).Trim.IndexOf("부칙") = 0 Then
                If removeBlank(sLineText).Trim = "부칙" Then
                    ' Runs on the control before True is returned. The caller then selects from
                    ' the current paragraph to the end.
                    ADHwpCtrl.UtilHwp.NTrim(True, True)
                    Return True
                Else
                    Return False
                End If
            End If

            sLineNo = sLineNo + 1

            '행번호가 0이거나, 100이상이면 종료
            If sLineNo > 100 Or idx = 0 Then
                Return False
            End If

            ADHwpCtrl.UtilHwp.MovePrevPara()
        End While
    End Function

    ''' <summary>
    ''' 원문의 부칙데이터에서 부칙과 첨부문서를 제외한 나머지 문자열로 부칙개정문을 생성한다.
    ''' </summary>
    ''' <param name="originalAdData">원문부칙텍스트</param>
    ''' <returns>부칙개정문</returns>
    Public Function rebuildRevisedADData(ByVal originalAdData As String) As String

        'hwp editing 컨트롤
        Dim rebuildADData As New LEHwpEdit


        'hwp 갱신데이터.
        Dim rebuildHwpData As String = ""

        ' Rebuilds the addenda of the original text as an addenda-revision text. Articles whose
        ' title and body already appear in the base addenda are dropped with their following
        ' lines. The rest are renumbered from 1, with an enforcement article added in front when
        ' needed, and quoted amendment text inside other-law revision articles is copied as is.
        ' The result is the raw text when no article is seen, a title plus the default sentence
        ' when all articles matched, and bare bodies when one article remains.
        Try
            ' lawNm becomes the law type name plus the particle from getPostPosition, for use in
            ' the default enforcement sentence.
            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(Me.workViewData.LawTopType, Me.workViewData.LawType, Me.workViewData.LawLawTypeEtcName)
            lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)

            Dim basicAlFirstJo As String = String.Format("이 {0} 공포한 날부터 시행한다.", lawNm)

            '편집컨트롤
            Dim ADEdit As New ADEditorBase(Me.workViewData)
            ' Plain text of the base addenda, used to find articles that are already present.
            Dim WorkADContents As String = UtilHwpCtrl.getHwpText(ADEdit.ADBaseDocContentLoad)

            '수식문자 소거처리
            Dim wCheck As New CheckQMark
            originalAdData = wCheck.CheckReplace(originalAdData, True)

            '텍스트 보정처리
            originalAdData = Me.textCorrUtil.updateSpecCharsHwp(originalAdData, 0, Nothing, 0, True)

            ' The editor receives the corrected data. ADMoveHwp then positions its cursor, and the
            ' selection runs from that paragraph to the last.
            rebuildADData.UtilHwp.SetData(originalAdData)

            LawUtil.ADMoveHwp(
                rebuildADData
                )

            rebuildADData.UtilHwp.SelectBlock(rebuildADData.UtilHwp.GetPara, rebuildADData.UtilHwp.getLastPara())

            ' From here on the addenda are processed as plain lines, and the result is a string
            ' rather than HWP data.
            Dim adCmdText As String = rebuildADData.UtilHwp.GetText(True)

            Dim nowLawPartType As LawPartType = LawPartType.NONE

            ' Number of articles emitted so far. It drives the renumbering and the final none/one
            ' checks.
            Dim totalCnt As Integer = 0

            '조문적용 여부
            Dim historyChk As Boolean = False

            '원문에 동일한 조문제목이 존재하는지 여부
            Dim hasSameLawInRev As Boolean = False

            ' True while inside an article whose title matches the other-law revision pattern.
            ' Article-like lines met there are quoted amendment text and are copied rather than
            ' renumbered.
            Dim addHwpContent As Boolean = False


            For Each adCmdLine As String In adCmdText.Split({Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                nowLawPartType = ITEM_LIST_TYPE(adCmdLine)

                '새로운 조문의 이력이 존재하면
                If nowLawPartType = LawPartType.ARTICLE And addHwpContent Then
                    ' Inside such an article, a heading whose part before ')' matches the repeal
                    ' or relation title pattern ends the quoted region and is then handled as a
                    ' new article.
                    If adCmdLine.Contains(")") Then

                        Dim LSubSP As String = adCmdLine.Substring(0, adCmdLine.IndexOf(")"))
                        If hasMatches(LSubSP, PatternDefined.AD_TITLE_OTHERLAW_REPEALED) Or hasMatches(LSubSP, PatternDefined.AD_TITLE_OTHERLAW_RELATION) Then
                            addHwpContent = False
                        End If
                    End If
                End If

                '법령조항인 경우에만 타법의개정부분을 찾아서 정리함.
                If nowLawPartType = LawPartType.ARTICLE And Not addHwpContent Then
                    '회차를 적용하다고 명기
                    historyChk = True

                    ' L4SubSP is the line up to the ')' that UtilString.indexOf locates, and is
                    ' tested against the title patterns. AL_TITLE_LAW is the line from its first
                    ' '(' onward: the title and body without the article number.
                    If adCmdLine.IndexOf("(") >= 0 AndAlso UtilString.indexOf(adCmdLine, ")", "(") >= 0 Then
                        Dim L4SubSP As String = adCmdLine.Substring(0, UtilString.indexOf(adCmdLine, ")", "("))


                        Dim AL_TITLE_LAW As String = adCmdLine.Substring(adCmdLine.IndexOf("("))

                        If hasMatches(L4SubSP, PatternDefined.AD_TITLE_OTHERLAW_REVISION) Then
                            addHwpContent = True
                        End If

                        ' Reset for each article, so only lines under a matched article are
                        ' skipped.
                        hasSameLawInRev = False

                        '원문에 이법령에 대한 조문이 존재하는지 찾기처리.
                        For Each adOriginalTextLine As String In WorkADContents.Split({Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                            nowLawPartType = ITEM_LIST_TYPE(adOriginalTextLine)
                            ' An article counts as present when a base article's text from its
                            ' first '(' equals AL_TITLE_LAW exactly. The nested IndexOf yields the
                            ' same position as the plain one.
                            If nowLawPartType = LawPartType.ARTICLE AndAlso adOriginalTextLine.IndexOf("(") >= 0 AndAlso AL_TITLE_LAW.Trim.Equals(adOriginalTextLine.Substring(adOriginalTextLine.IndexOf("(", adOriginalTextLine.IndexOf("(")))) Then
                                hasSameLawInRev = True
                                Exit For
                            End If
                        Next

                        '원문에 동일한법령이 존재하지않으면
                        If Not hasSameLawInRev Then
                            ' Before the first emitted article, an enforcement article is inserted
                            ' unless this article's title mentions 시행일 or 施行日. For example, if
                            ' 제1조(시행일) matches the base and is dropped while 제2조(경과조치) is kept,
                            ' the output is 제1조(시행일) with the default sentence, followed by (경과조치)
                            ' as article 2.
                            If totalCnt = 0 AndAlso Not (L4SubSP.Contains("시행일") Or L4SubSP.Contains("施行日")) Then
                                totalCnt = totalCnt + 1

                                rebuildHwpData = rebuildHwpData & "제1조(시행일) " & basicAlFirstJo & vbCrLf
                            End If

                            totalCnt = totalCnt + 1
                            '개정문이 없으면 추가.
                            rebuildHwpData = rebuildHwpData & getIndexStandardSymbol(LawPartType.ARTICLE, totalCnt, 0) & AL_TITLE_LAW & vbCrLf

                        End If

                    Else
                        ' An article with no parenthesised title is numbered anyway and keeps its
                        ' text from the first space onward, space included. With no space, the
                        ' whole line follows the new number.
                        totalCnt = totalCnt + 1

                        Dim v_ALH As String = adCmdLine
                        If adCmdLine.Contains(" ") Then
                            v_ALH = adCmdLine.Substring(adCmdLine.IndexOf(" "))
                        End If

                        rebuildHwpData = rebuildHwpData & getIndexStandardSymbol(LawPartType.ARTICLE, totalCnt, 0) & v_ALH & vbCrLf
                    End If

                ElseIf Not hasSameLawInRev Then
                    ' Non-article lines follow the decision made for the last article: they are
                    ' copied when it was emitted and skipped when it matched the base. Lines
                    ' before any article are always copied.
                    rebuildHwpData = rebuildHwpData & adCmdLine & vbCrLf

                    '별표, 별지, 조문, 첨부문서이면
                    If hasMatches(adCmdLine, PatternDefined.AD_TITLE_NEW_APPENDIX) Then
                        ' A blank line is added after each line that matches the new-appendix
                        ' title pattern.
                        rebuildHwpData &= vbCrLf
                    End If

                End If

            Next

            ' With no article at all, the text is returned exactly as selected and the rebuilt
            ' string is ignored.
            If Not historyChk Then

                '원본 반환
                Return adCmdText

            Else
                If totalCnt = 0 Then

                    ' Every article matched the base, so the result is the addenda title, a blank
                    ' line and the default enforcement sentence.
                    rebuildHwpData = ContentsDefined.DOCUMENT_COMMAND_AD_TITLE
                    rebuildHwpData &= vbCrLf & vbCrLf
                    rebuildHwpData &= basicAlFirstJo

                ElseIf totalCnt = 1 Then
                    Dim FirstJoValue As String

                    FirstJoValue = ""

                    ' One article is left. Each article line is replaced by the content of its
                    ' first child as parsed by PARSE_ITEM_CONT, so the sole article appears
                    ' without its heading; other lines are copied.
                    For Each partText As String In rebuildHwpData.Split(New String() {Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim partLine As String = partText
                        nowLawPartType = ITEM_LIST_TYPE(partLine)

                        If nowLawPartType = LawPartType.ARTICLE Then
                            Dim alSp As LawPart = PARSE_ITEM_CONT(partLine, LawPartType.NONE)
                            If Not alSp.m_child_list Is Nothing AndAlso
                                    alSp.m_child_list.Count > 0 AndAlso
                                    CType(alSp.m_child_list.Item(0), LawPartDtl).m_ctxt_cont IsNot Nothing Then

                                FirstJoValue = FirstJoValue & CType(alSp.m_child_list.Item(0), LawPartDtl).m_ctxt_cont & vbCrLf
                            Else
                                FirstJoValue = FirstJoValue & partLine & vbCrLf
                            End If
                        Else
                            FirstJoValue = FirstJoValue & partLine & vbCrLf
                        End If
                    Next
                    ' FirstJoValue is empty only when the rebuilt text had no lines.
                    If FirstJoValue.Length > 0 Then
                        rebuildHwpData = FirstJoValue
                    End If
                End If
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Other errors are passed up, unlike the interrupt case above, which returns the text
            ' built so far.
            Throw ex
        Finally
            rebuildADData.Dispose()
        End Try

        Return rebuildHwpData
    End Function

    ''' <summary>부칙수정내용의 HWP데이터 생성</summary>
    ''' <param name="sData">HWP원문데이터</param>
    ''' <returns>부칙수정내용</returns>
    Public Function ADModified(ByVal sData As String, ByVal SetADWrite As Boolean, Optional ByRef hwpContent As String = "") As String
        ' Builds the modified addenda from the HWP document sData. myHwp holds sData cut down to
        ' the addenda and is edited in place when a revision article is written. NewADHwpCtrl
        ' holds sData with the old addenda deleted and receives the final addenda through
        ' setReturnHwpData. sEditor collects the lines that differ from the base addenda.
        ' SetADWrite chooses whether to write a '다른 …의 개정' article holding hwpContent, which is
        ' ByRef and is rewritten on several paths.
        Dim myHwp As New LEHwpEdit '편집용 아래아한글 폼
        Dim NewADHwpCtrl As New LEHwpEdit '수정부칙용 아래아한글 폼
        Dim sEditor As New LEHwpEdit() '신구조문용 아래아한글 폼

        Dim ADTitleKeyOf() As String  '부칙제목과 내용 나누기 용도
        Dim LSpt As Integer '부칙제목과 내용 나누기 용도

        Dim sonbul As Boolean = True '부칙에서 추가되는 법령 고유 조문이 하나라도 변경되었으면 false값을 가진다.

        Dim LSID As String '타법개정으로 인해 발생된 사건(법령)의 index
        Dim yoputxt As String = ""   '원부칙에서 수정분 텍스트로 찾아온 부칙이 어떤 부칙부분에 존재하는지 확인
        Dim replaceTxt As String = "" '''데이터 치환용
        Dim revTitleTxt As String = "" '''개정조문 제목
        Dim changetxt As String   '''수정된 부칙

        Dim newAdLine As List(Of String) '원부칙의 행 목록
        Dim newLSIndex As Integer

        Dim sList, sPara, sPos As Integer
        Dim eList, ePara, ePos As Integer
        Dim sTList, sTPara, sTPos As Integer
        Dim eTList, eTPara, eTPos As Integer
        Dim curList, curPara, curPos As Integer
        Dim nextList, nextPos As Integer
        Dim prevPara As Integer

        Try
            newAdLine = New List(Of String)
            ' Base addenda lines from Basic_AdContent_list, compared with current lines to detect
            ' change. Index 0 holds the fourth non-empty line of the base text.
            newAdLine = Basic_AdContent_list(workViewData)

            myHwp.UtilHwp.SetData(sData)
            NewADHwpCtrl.UtilHwp.SetData(sData)

            ' An empty document is given a spaced '부      칙' heading and two empty paragraphs
            ' before any positions are taken.
            If myHwp.UtilHwp.GetText(False).Trim = "" Then
                myHwp.UtilHwp.MoveToBegin()
                myHwp.UtilHwp.InsertText("부      칙")
                myHwp.UtilHwp.InsertEnter(True)
                myHwp.UtilHwp.InsertEnter(True)
            End If

            ' Two positions are recorded before any edit: e* after MovePos(3) and s* after
            ' MovePos(2). s* also seeds the paragraph loop below.
            myHwp.UtilHwp.MovePos(3)
            myHwp.UtilHwp.GetPos(eList, ePara, ePos)
            myHwp.UtilHwp.MovePos(2)
            myHwp.UtilHwp.GetPos(sList, sPara, sPos)

            prevPara = -1

            '부칙제목 찾기
            myHwp.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            ' Positions are read from myHwp before it is edited. sTPara-1 is reused on
            ' NewADHwpCtrl, which holds the same unedited data, so both editors are cut at
            ' matching places.
            myHwp.UtilHwp.GetPos(sTList, sTPara, sTPos)
            myHwp.UtilHwp.MovePos(11)
            myHwp.UtilHwp.GetPos(eTList, eTPara, eTPos)

            '부칙제목까지의 블럭 삭제
            myHwp.UtilHwp.SelectText(sPara, sPos, eTPara, eTPos)
            myHwp.UtilHwp.Delete()

            '첫 문장 블럭
            myHwp.UtilHwp.MoveToBegin()
            myHwp.UtilHwp.MoveParaEnd()
            myHwp.UtilHwp.HwpRun("Select")
            myHwp.UtilHwp.MoveParaBegin()
            Dim firstParaText As String = ""
            myHwp.UtilHwp.GetTextBlock(firstParaText)

            ' If the first paragraph left after the cut is empty, its paragraph break is removed.
            If firstParaText.Trim = "" Then
                myHwp.UtilHwp.MoveToBegin()
                myHwp.UtilHwp.DeleteCrLf(0, True)
            End If

            myHwp.UtilHwp.Cancel()
            ' An empty paragraph is added at the end of myHwp before the cursor returns to the
            ' start for the paragraph loop.
            myHwp.UtilHwp.MoveToEnd()
            myHwp.UtilHwp.MoveParaEnd()
            myHwp.UtilHwp.InsertEnter(True)
            myHwp.UtilHwp.MoveToBegin()
            NewADHwpCtrl.UtilHwp.SelectText(sTPara - 1, sTPos, ePara, ePos)

            '기존 부칙 삭제
            NewADHwpCtrl.UtilHwp.Delete()

            ' sEditor starts as a copy of the trimmed addenda. Content from the start of the
            ' paragraph after the first '(시행일)' up to the MovePos(3) position is deleted, and
            ' changed lines are later appended at its end through styling.
            sEditor.UtilHwp.SetData(myHwp.UtilHwp.GetData(False))
            sEditor.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top)
            sEditor.UtilHwp.MoveParaEnd()
            sEditor.UtilHwp.MoveNextPara()
            sEditor.UtilHwp.MoveParaBegin()
            sEditor.UtilHwp.HwpRun("Select")
            sEditor.UtilHwp.MovePos(3)
            sEditor.UtilHwp.Delete()

            sEditor.UtilHwp.MoveToEnd()

            ' Each pass reads the current paragraph, handles it, then moves with MovePos(10) and
            ' reads the new paragraph index. The loop ends when that index stops changing.
            While sPara <> prevPara   '마지막 문단까지 반복
                myHwp.UtilHwp.GetTextPara(yoputxt)
                ' Lines holding the addenda title are skipped.
                If yoputxt.Trim.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                Else

                    ' The first space-separated word decides the branch. A '(' in it marks a
                    ' heading such as '제2조(경과조치)' or '(시행일)'; InStr is 1-based, so 0 means none.
                    ADTitleKeyOf = Split(yoputxt, " ")
                    LSpt = InStr(ADTitleKeyOf(0), "(")

                    ' 타법개정으로 인한 변경내역의 경우      
                    If LSpt > 0 Then

                        ' replaceTxt takes idx(')') - 2 characters from the first '('. For
                        ' '제2조(경과조치) …', '(' is at 3 and ')' at 8, which gives the six characters
                        ' '(경과조치)'. For '(시행일) …', '(' is at 0 and ')' at 4, which gives '(시', the
                        ' value tested further down.
                        replaceTxt = yoputxt.Substring((yoputxt.IndexOf("(")), yoputxt.IndexOf(")", yoputxt.IndexOf("(")) - 2)
                        ' Headings with an article number before '(' take this branch. A line
                        ' starting with '(' goes to the '(시' test instead.
                        If Not Left(ADTitleKeyOf(0), 1) = "(" Then

                            ADTitleKeyOf(0) = Left(ADTitleKeyOf(0), LSpt - 1)
                            ' LSID is the first run of digits in the heading: "제12조" gives "12".
                            ' With Option Strict off, LSID + 1 below is numeric addition, so "2" + 1
                            ' formats as 3, not "21".
                            LSID = Regex.Match(ADTitleKeyOf(0), "\d+").Value

                            ' Writing mode: the branches below insert or replace the '다른 …의 개정'
                            ' article in myHwp. The choice depends on the current heading's title
                            ' and on whether the whole document already contains '개정)', '관계)' or
                            ' '폐지)'. Each branch that matches leaves the loop after writing.
                            If SetADWrite = True Then
                                '타법의개정이 추가되는 부분
                                If replaceTxt.Trim.Contains("시행일)") And Not myHwp.UtilHwp.GetText(False).Trim.Contains("개정)") And Not myHwp.UtilHwp.GetText(False).Trim.Contains("관계)") Then

                                    ' Enforcement heading in a document with no revision or
                                    ' relation article. The new article is numbered one above the
                                    ' article found on the current paragraph and placed after it,
                                    ' with hwpContent as its body.
                                    myHwp.UtilHwp.MovePos(3)
                                    myHwp.UtilHwp.GetPos(curList, curPara, curPos)
                                    myHwp.UtilHwp.DeleteCrLf(0, True)
                                    myHwp.UtilHwp.GetPos(curList, curPara, curPos)
                                    myHwp.UtilHwp.SetPos(0, curPara, 0)
                                    Dim lawNM As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)

                                    ''text를 지우고 다시 쓰기
                                    myHwp.UtilHwp.MoveParaEnd()
                                    myHwp.UtilHwp.HwpRun("Select")
                                    myHwp.UtilHwp.MoveParaBegin()

                                    Dim sText As String = ""
                                    myHwp.UtilHwp.GetTextBlock(sText)
                                    ' LSID is read again from the current paragraph; Result("$1")
                                    ' gives the digits of its first '제N조'.
                                    LSID = Regex.Match(sText, "제(\d{1,})조").Result("$1")

                                    changetxt = String.Format("제{0}조(다른 {1}의 개정)", LSID + 1, lawNM)
                                    hwpContent = String.Format("{0} {1}", changetxt, hwpContent).TrimEnd
                                    myHwp.UtilHwp.MoveParaEnd()
                                    myHwp.UtilHwp.InsertEnter(True)
                                    myHwp.UtilHwp.InsertText(hwpContent)

                                    Exit While

                                ElseIf (replaceTxt.Contains("개정)") Or replaceTxt.Contains("改正)")) And Not myHwp.UtilHwp.GetText(False).Contains("관계)") Then

                                    ' Replaces an existing revision article. hwpContent is
                                    ' prefixed with '제N조' and this heading's title. The text from
                                    ' this paragraph to the paragraph before the next '제N조(…)'
                                    ' heading after hwpContent, or to the document end when there
                                    ' is none, is deleted and replaced by it.
                                    revTitleTxt = yoputxt.Substring(yoputxt.IndexOf("("), UtilString.indexOf(yoputxt, ")", "(") - 2)
                                    hwpContent = String.Format("{0}{1} {2}", "제" & LSID & "조", revTitleTxt, hwpContent)

                                    Dim remainCnt As String = myHwp.UtilHwp.GetText(False)
                                    remainCnt = remainCnt.Substring(remainCnt.IndexOf(hwpContent) + hwpContent.Length, remainCnt.Length - remainCnt.IndexOf(hwpContent) - hwpContent.Length)

                                    Dim rmCnt As String = Regex.Match(remainCnt, "제\d{1,}조" & "\(.+?\)").Value

                                    myHwp.UtilHwp.MoveParaBegin()
                                    Dim beginList, beginPara, beginPos As Integer
                                    myHwp.UtilHwp.GetPos(beginList, beginPara, beginPos)

                                    myHwp.UtilHwp.findText(rmCnt, UtilHwpCtrl.SEARCH_DIRECTION.down)

                                    ''다음 조번호 까지 삭제
                                    Dim StartList, PPara, StartPos As Integer
                                    If Not rmCnt = "" Then
                                        myHwp.UtilHwp.MovePrevPara()
                                        myHwp.UtilHwp.MoveParaEnd()
                                        myHwp.UtilHwp.GetPos(StartList, PPara, StartPos)
                                    Else

                                        myHwp.UtilHwp.MoveToEnd()
                                        myHwp.UtilHwp.GetPos(StartList, PPara, StartPos)

                                    End If

                                    myHwp.UtilHwp.SelectBlock(beginPara, PPara)
                                    myHwp.UtilHwp.Delete()
                                    myHwp.UtilHwp.InsertText(hwpContent)
                                    Exit While

                                ElseIf replaceTxt.Contains("관계)") And Not myHwp.UtilHwp.GetText(False).Contains("개정)") Then
                                    Dim dNaeyo As String

                                    ' Relation article without a revision article. The relation
                                    ' paragraph is rewritten with its number raised by one:
                                    ' '제3조(…관계) …' becomes '제' + 4 + the text after '제3'. A new
                                    ' '제3조(다른 …의 개정) hwpContent' paragraph is then inserted next
                                    ' to it.
                                    Dim lawType As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                                    dNaeyo = String.Format("제{0}조(다른 {1}의 개정)", LSID, lawType)
                                    dNaeyo = String.Format("{0} {1}", dNaeyo, hwpContent)
                                    Dim baseID As Integer
                                    Dim baePara As Integer
                                    Dim baePos As Integer
                                    myHwp.UtilHwp.MovePos(6)
                                    myHwp.UtilHwp.GetPos(baseID, baePara, baePos)
                                    Dim PPara2 As Integer
                                    Dim PList2 As Integer
                                    Dim ppos2 As Integer
                                    myHwp.UtilHwp.MovePos(7)
                                    myHwp.UtilHwp.GetPos(PPara2, PList2, ppos2)
                                    myHwp.UtilHwp.SelectText(baePara, baePos, PList2, ppos2)
                                    myHwp.UtilHwp.Delete()

                                    myHwp.UtilHwp.InsertText(yoputxt.Substring(0, 1) & (LSID + 1) & yoputxt.Substring(1 + LSID.Length))
                                    myHwp.UtilHwp.SetPos(0, baePara, 0)
                                    myHwp.UtilHwp.MovePos(11)
                                    myHwp.UtilHwp.InsertText(vbCrLf)
                                    hwpContent = dNaeyo.TrimEnd

                                    myHwp.UtilHwp.InsertText(hwpContent)

                                    Exit While

                                ElseIf (replaceTxt.Contains("개정)") Or replaceTxt.Contains("改正)")) And myHwp.UtilHwp.GetText(False).Contains("폐지)") Then
                                    ' Revision title in a document that also has a repeal article.
                                    ' What gets deleted depends on whether the first '폐지)' lies
                                    ' below the current paragraph. The revision article is then
                                    ' written as '제N조' plus this title plus hwpContent.
                                    myHwp.UtilHwp.MoveParaBegin()

                                    Dim listID, parapos, POS As Integer
                                    myHwp.UtilHwp.GetPos(listID, parapos, POS)

                                    myHwp.UtilHwp.MoveToBegin()
                                    myHwp.UtilHwp.findText("폐지)", UtilHwpCtrl.SEARCH_DIRECTION.down)
                                    Dim listID2, parapos2, POS2 As Integer
                                    myHwp.UtilHwp.GetPos(listID2, parapos2, POS2)

                                    ' When the repeal heading is further down, paragraphs from
                                    ' this one to the one before the repeal paragraph are
                                    ' selected. Otherwise only the paragraph of the first '개정)' or
                                    ' '改正)' match is selected.
                                    If parapos2 > parapos Then
                                        myHwp.UtilHwp.MoveToBegin()
                                        myHwp.UtilHwp.findText("폐지)", UtilHwpCtrl.SEARCH_DIRECTION.down)
                                        myHwp.UtilHwp.MoveParaEnd()
                                        Dim listID3, parapos3, POS3 As Integer
                                        myHwp.UtilHwp.GetPos(listID3, parapos3, POS3)
                                        myHwp.UtilHwp.SelectBlock(parapos, parapos3 - 1)
                                    Else
                                        If replaceTxt.Contains("개정)") Then
                                            myHwp.UtilHwp.findText("개정)", UtilHwpCtrl.SEARCH_DIRECTION.down)
                                            myHwp.UtilHwp.MoveParaEnd()
                                            myHwp.UtilHwp.HwpRun("Select")
                                            myHwp.UtilHwp.MoveParaBegin()
                                        ElseIf replaceTxt.Contains("改正)") Then
                                            myHwp.UtilHwp.findText("改正)", UtilHwpCtrl.SEARCH_DIRECTION.down)
                                            myHwp.UtilHwp.MoveParaEnd()
                                            myHwp.UtilHwp.HwpRun("Select")
                                            myHwp.UtilHwp.MoveParaBegin()
                                        End If
                                    End If

                                    myHwp.UtilHwp.Delete()

                                    revTitleTxt = yoputxt.Substring(yoputxt.IndexOf("("), UtilString.indexOf(yoputxt, ")", "(") - 2)
                                    hwpContent = String.Format("{0}{1} {2}", "제" & LSID & "조", revTitleTxt, hwpContent)

                                    myHwp.UtilHwp.InsertText(hwpContent)
                                    Exit While
                                ElseIf Not myHwp.UtilHwp.GetText(False).Trim.Contains("개정)") And Not myHwp.UtilHwp.GetText(False).Trim.Contains("관계)") Then

                                    ' No revision or relation article exists anywhere, so the same
                                    ' insertion as the enforcement case above is made after any
                                    ' other heading.
                                    myHwp.UtilHwp.MovePos(3)
                                    myHwp.UtilHwp.GetPos(curList, curPara, curPos)
                                    myHwp.UtilHwp.DeleteCrLf(0, True)
                                    myHwp.UtilHwp.GetPos(curList, curPara, curPos)
                                    myHwp.UtilHwp.SetPos(0, curPara, 0)
                                    Dim lawNM As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)

                                    ''text를 지우고 다시 쓰기
                                    myHwp.UtilHwp.MoveParaEnd()
                                    myHwp.UtilHwp.HwpRun("Select")
                                    myHwp.UtilHwp.MoveParaBegin()
                                    Dim selText As String = ""
                                    myHwp.UtilHwp.GetTextBlock(selText)
                                    LSID = Regex.Match(selText, "제(\d{1,})조").Result("$1")

                                    changetxt = String.Format("제{0}조(다른 {1}의 개정)", LSID + 1, lawNM)
                                    changetxt = String.Format("{0} {1}", changetxt, hwpContent)

                                    hwpContent = changetxt.TrimEnd
                                    myHwp.UtilHwp.MoveParaEnd()
                                    myHwp.UtilHwp.InsertEnter(True)
                                    myHwp.UtilHwp.InsertText(hwpContent)
                                    Exit While

                                End If
                            Else
                                ' Comparison mode with content given. When the parsed document has
                                ' one addenda part, hwpContent loses everything up to its last
                                ' ')'. It then replaces the range between the MovePos(6) and
                                ' MovePos(7) positions after '(시행일)'.
                                If Not hwpContent = "" Then
                                    Dim HWPDOC As New RevCoreData(workViewData)
                                    Dim Docscom As DocumentParser = HWPDOC.getDocumentParser(LawWorkDetType.Body, LawViewType.All, True)
                                    Docscom.toObject(myHwp.UtilHwp.GetData(False), myHwp.UtilHwp.GetData(False), False, False)

                                    ' RevCoreData parses myHwp's data so that the parts in its
                                    ' first addenda can be counted.
                                    If HWPDOC.m_ad_docs(0).NowLawPartList.Count = 1 Then
                                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.LastIndexOf(")") + 1).Trim)
                                    End If

                                    myHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down)
                                    myHwp.UtilHwp.MovePos(6)
                                    Dim baseID As Integer
                                    Dim baep As Integer
                                    Dim PPos As Integer

                                    myHwp.UtilHwp.GetPos(baseID, baep, PPos)
                                    Dim PPara2 As Integer
                                    Dim PList2 As Integer
                                    Dim ppos2 As Integer
                                    myHwp.UtilHwp.MovePos(7)
                                    myHwp.UtilHwp.GetPos(PPara2, PList2, ppos2)

                                    myHwp.UtilHwp.SelectText(baep, PPos, PList2, ppos2)
                                    myHwp.UtilHwp.Delete()
                                    myHwp.UtilHwp.InsertText(hwpContent.Trim)

                                    Exit While
                                End If

                                ' Without hwpContent, the line is compared with the base line
                                ' chosen by its article number. Arrows and '?' are stripped first,
                                ' matching how Basic_AdContent_list cleaned the base lines.
                                sEditor.UtilHwp.MoveParaEnd()
                                sEditor.UtilHwp.MoveNextPara()
                                yoputxt = yoputxt.Replace("⟶", "").Replace("&#10230;", "").Replace("?", "")

                                Select Case LSID

                                    Case 1

                                    Case 2, 3, 4, 5, 6, 7
                                        If Not yoputxt.Trim = newAdLine(CInt(LSID - 2)).Trim Then
                                            styling(sEditor, yoputxt, SetADWrite, True)
                                            sonbul = False
                                        ElseIf LSID = 7 Then
                                            newLSIndex = 6
                                        End If

                                    Case 8
                                        If Not yoputxt.Trim = newAdLine(8).Trim Then
                                            styling(sEditor, yoputxt, SetADWrite, True)
                                            sonbul = False
                                        End If

                                    Case Else
                                        styling(sEditor, yoputxt, SetADWrite, True)
                                        sonbul = False

                                End Select
                            End If
                        ElseIf replaceTxt = "(시" Then
                            ' For a '(시행일) …' paragraph, the label is removed and the rest is
                            ' written back over the selected paragraph.
                            myHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down)

                            Dim zText As String = ""
                            myHwp.UtilHwp.MoveParaEnd()
                            myHwp.UtilHwp.HwpRun("Select")
                            myHwp.UtilHwp.MoveParaBegin()

                            myHwp.UtilHwp.GetTextBlock(zText)
                            zText = zText.Replace("(시행일)", "").Trim
                            myHwp.UtilHwp.InsertText(zText)
                            myHwp.UtilHwp.Cancel()

                        End If
                    ElseIf Not yoputxt = vbLf & "  " And Not yoputxt = vbLf And Not yoputxt = vbCrLf And Not yoputxt = "  " & vbCrLf Then
                        ' Is Nothing is true only for a null reference, whereas the '= Nothing'
                        ' test after the loop is also true for an empty string.
                        If Not SetADWrite And NewADHwpCtrl.UtilHwp.GetText(False) Is Nothing And Not hwpContent = "" Then

                            If Not hwpContent = "" Then

                                ' Drops hwpContent's heading by keeping the text that starts two
                                ' characters after its first ')'. For example, '제2조(다른 법률의 개정) 본문'
                                ' gives '본문'.
                                hwpContent = String.Format("{0}", hwpContent.Substring((hwpContent.IndexOf(")") + 2), hwpContent.Trim.Length - hwpContent.IndexOf(")") - 2))
                                myHwp.UtilHwp.MovePos(6)
                                Dim baseID As Integer
                                Dim baep As Integer
                                Dim Ppos As Integer
                                myHwp.UtilHwp.GetPos(baseID, baep, Ppos)
                                Dim PPara2 As Integer
                                Dim PList2 As Integer
                                Dim ppos2 As Integer
                                myHwp.UtilHwp.MovePos(7)
                                myHwp.UtilHwp.GetPos(PPara2, PList2, ppos2)
                                myHwp.UtilHwp.SelectText(baep, Ppos, PList2, ppos2)
                                myHwp.UtilHwp.Delete()
                                myHwp.UtilHwp.InsertText(hwpContent)
                                Exit While
                            End If

                            sEditor.UtilHwp.InsertEnter(True)
                            sEditor.UtilHwp.InsertText(yoputxt)
                            Exit While

                        ElseIf Not SetADWrite And Not NewADHwpCtrl.UtilHwp.GetText(False) Is Nothing And Not hwpContent = "" Then
                            ' With no enforcement heading, the body goes over the range found from
                            ' the first '시행한다'; with one, it goes over the range after '(시행일)'.
                            If myHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down) = False Then
                                hwpContent = hwpContent.Substring((hwpContent.IndexOf(")") + 2), hwpContent.Trim.Length - hwpContent.IndexOf(")") - 2)

                                myHwp.UtilHwp.findText("시행한다", UtilHwpCtrl.SEARCH_DIRECTION.down)

                                myHwp.UtilHwp.MovePos(6)
                                Dim baseID As Integer
                                Dim baep As Integer
                                Dim Ppos As Integer
                                myHwp.UtilHwp.GetPos(baseID, baep, Ppos)
                                Dim PPara2 As Integer
                                Dim PList2 As Integer
                                Dim ppos2 As Integer
                                myHwp.UtilHwp.MovePos(7)
                                myHwp.UtilHwp.GetPos(PPara2, PList2, ppos2)
                                myHwp.UtilHwp.SelectText(baep, Ppos, PList2, ppos2)
                                myHwp.UtilHwp.Delete()
                                myHwp.UtilHwp.InsertText(hwpContent)
                                Exit While
                            ElseIf myHwp.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down) = True Then
                                myHwp.UtilHwp.MovePos(6)
                                Dim baseID As Integer
                                Dim baep As Integer
                                Dim Ppos As Integer
                                myHwp.UtilHwp.GetPos(baseID, baep, Ppos)
                                Dim PPara2 As Integer
                                Dim PList2 As Integer
                                Dim ppos2 As Integer
                                myHwp.UtilHwp.MovePos(7)
                                myHwp.UtilHwp.GetPos(PPara2, PList2, ppos2)
                                myHwp.UtilHwp.SelectText(baep, Ppos, PList2, ppos2)
                                myHwp.UtilHwp.Delete()
                                myHwp.UtilHwp.InsertText(hwpContent)
                                Exit While
                            Else
                                Exit While
                            End If

                        ElseIf yoputxt.Contains("시행한다.") And SetADWrite Then
                            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)

                            ' Enforcement sentence in writing mode. The paragraph is replaced by
                            ' '제1조(시행일) …' followed by a '제2조(다른 …의 개정)' heading, and that heading
                            ' becomes hwpContent.
                            Dim Text1 As String = String.Format("제1조(시행일) {0}", yoputxt)
                            Dim Text2 As String = String.Format("제2조(다른 {0}의 개정) ", lawNm)

                            myHwp.UtilHwp.MoveParaBegin()
                            myHwp.UtilHwp.HwpRun("Select")
                            myHwp.UtilHwp.MoveParaEnd()
                            myHwp.UtilHwp.Delete()
                            myHwp.UtilHwp.InsertText(Text1)
                            myHwp.UtilHwp.InsertText(Text2)


                            hwpContent = Text2.Trim
                            Exit While

                        End If

                        ' Lines are appended to sEditor when both it and this heading hold
                        ' revision articles, or when the heading title matches one of the listed
                        ' addenda titles.
                        If sEditor.UtilHwp.GetText(False).Contains("개정)") And replaceTxt.Contains("개정)") Then

                            styling(sEditor, yoputxt, SetADWrite, False)

                        Else
                            Dim adSubTitles() As String = {"시행일\)", "적용례\)", "특례\)", "경과조치\)", "유효기간\)", "개정\)", "관계\)"}
                            If isMatches(replaceTxt, adSubTitles) Then
                                styling(sEditor, yoputxt, SetADWrite, False)
                            End If
                        End If

                        ' Writing mode only. A revision title that is already set ends the loop.
                        ' An appendix line at paragraph 2 triggers writing the default 제1조 and a
                        ' 제2조 revision heading.
                        If SetADWrite Then
                            If Not revTitleTxt.Trim = "" Then
                                Exit While
                            End If


                            Dim ITT As LawPartType = getIndexFirstType(yoputxt)

                            Dim FindText As String = ""
                            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                            lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)
                            Dim lawNm2 As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)

                            Dim basicAlFirstJo As String = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", lawNm)
                            changetxt = String.Format("제2조(다른 {0}의 개정)", lawNm2)

                            If ITT = LawPartType.APPENDIX And sPara = 2 Then

                                ' AnotherJoChk is True when no line of the document contains
                                ' parentheses, and then everything from here to the end is
                                ' replaced. Otherwise the headings are inserted and the text up to
                                ' the paragraph of the first parenthesised span is deleted.
                                If AnotherJoChk(myHwp.UtilHwp.GetText(False), FindText) Then
                                    myHwp.UtilHwp.MoveParaBegin()
                                    myHwp.UtilHwp.HwpRun("Select")
                                    myHwp.UtilHwp.MoveToEnd()
                                    myHwp.UtilHwp.Delete()
                                    myHwp.UtilHwp.Cancel()
                                    myHwp.UtilHwp.InsertText(basicAlFirstJo)
                                    myHwp.UtilHwp.InsertEnter(True)
                                    myHwp.UtilHwp.InsertText(changetxt)
                                    hwpContent = changetxt.Trim
                                    Exit While

                                Else

                                    myHwp.UtilHwp.InsertText(basicAlFirstJo)
                                    myHwp.UtilHwp.InsertEnter(True)
                                    myHwp.UtilHwp.InsertText(changetxt)

                                    myHwp.UtilHwp.MoveParaEnd()
                                    Dim basicCnt As Integer
                                    Dim beullCnt As Integer
                                    Dim beullPos As Integer
                                    myHwp.UtilHwp.GetPos(basicCnt, beullCnt, beullPos)
                                    myHwp.UtilHwp.findText(FindText, UtilHwpCtrl.SEARCH_DIRECTION.down)

                                    Dim findList As Integer
                                    Dim findPara As Integer
                                    Dim findPos As Integer
                                    myHwp.UtilHwp.GetPos(findList, findPara, findPos)
                                    myHwp.UtilHwp.SelectBlock(beullCnt, findPara)
                                    myHwp.UtilHwp.Delete()
                                    hwpContent = changetxt.Trim
                                    Exit While
                                End If

                            End If

                        End If

                    ElseIf sPara = 2 And yoputxt.Trim = "" Then
                        ' Empty line at paragraph 2 in writing mode: a default enforcement article
                        ' and a 제2조 revision article holding hwpContent are written.
                        If SetADWrite Then
                            Dim adFirstJo As String = ""
                            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                            lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)
                            adFirstJo = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", lawNm)
                            Dim lawNm2 As String = UtilContents.getLawTypeAbbrDesc_2(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                            Dim adRevJo As String = String.Format("제{0}조(다른 {1}의 개정)", 2, lawNm2)
                            adRevJo = String.Format("{0} {1}", adRevJo, hwpContent)
                            hwpContent = adRevJo.TrimEnd
                            myHwp.UtilHwp.InsertText(adFirstJo)
                            myHwp.UtilHwp.MoveParaEnd()
                            myHwp.UtilHwp.InsertEnter(True)
                            myHwp.UtilHwp.InsertText(hwpContent)
                            Exit While
                        End If

                        ' Otherwise, if the cursor is at paragraph 2, the default enforcement
                        ' sentence is added after the first paragraph with an empty paragraph
                        ' between them.
                        Dim nowList, nowPara, nowPos As Integer
                        myHwp.UtilHwp.GetPos(nowList, nowPara, nowPos)
                        If nowPara = 2 Then
                            Dim adEnforceText As String = ""
                            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                            lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)
                            adEnforceText = String.Format("이 {0} 공포한 날부터 시행한다.", lawNm)
                            myHwp.UtilHwp.MoveToBegin()
                            myHwp.UtilHwp.MoveParaEnd()
                            myHwp.UtilHwp.InsertEnter(True)
                            myHwp.UtilHwp.InsertEnter(True)
                            myHwp.UtilHwp.InsertText(adEnforceText)
                            Exit While
                        End If

                    ElseIf Not replaceTxt Is Nothing AndAlso replaceTxt.Contains("폐지)") AndAlso Not yoputxt.Trim = newAdLine(newLSIndex).Trim Then
                        If newLSIndex = 6 Then
                            sEditor.UtilHwp.InsertText(newAdLine(newLSIndex - 1))
                            sEditor.UtilHwp.InsertEnter(True)
                            sEditor.UtilHwp.InsertText(yoputxt)
                        Else
                            sEditor.UtilHwp.InsertText(yoputxt)
                        End If
                        sonbul = False
                        newLSIndex = newLSIndex + 1
                    End If

                End If

                ' GetPos overwrites prevPara, which is at once reset to the old sPara, so the loop
                ' test compares the old and new paragraph indices.
                myHwp.UtilHwp.MovePos(10)
                myHwp.UtilHwp.GetPos(nextList, prevPara, nextPos)
                prevPara = sPara
                myHwp.UtilHwp.GetPos(sList, sPara, sPos)
            End While

            '부칙 변경사항 없을 경우
            If NewADHwpCtrl.UtilHwp.GetText(False) = Nothing Then
                ' Runs when NewADHwpCtrl has no text left after its addenda were deleted; '=
                ' Nothing' also matches an empty string.
                Dim HWPDOC As New RevCoreData(workViewData)
                Dim Docscom As DocumentParser = HWPDOC.getDocumentParser(LawWorkDetType.Body, LawViewType.All, True)
                Docscom.toObject(myHwp.UtilHwp.GetData(False), False, False)

                If Not hwpContent = "" Then

                    ' With one or two parts, hwpContent loses everything up to its last ')' and
                    ' replaces the enforcement text through setSoloExtdt. With any other count it
                    ' is not written.
                    If HWPDOC.m_ad_docs(0).NowLawPartList.Count = 2 Then
                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.LastIndexOf(")") + 1).Trim)
                        setSoloExtdt(myHwp, hwpContent)
                    ElseIf HWPDOC.m_ad_docs(0).NowLawPartList.Count = 1 Then
                        hwpContent = String.Format("{0}", hwpContent.Remove(0, hwpContent.LastIndexOf(")") + 1).Trim)
                        setSoloExtdt(myHwp, hwpContent)
                    End If

                    Dim WorkADContents As String = myHwp.UtilHwp.GetData(False)
                    Return WorkADContents

                Else
                    ' The changed lines include a revision article, so sEditor is renumbered and
                    ' returned.
                    If sEditor.UtilHwp.GetText(False).Contains("개정)") Or sEditor.UtilHwp.GetText(False).Contains("改正)") Then
                        Ad_Numberling(sEditor)
                        Dim WorkADContents As String = sEditor.UtilHwp.GetData(False)
                        Return WorkADContents

                    Else
                        Dim Jo As String = ""
                        ' Nothing differed from the base. The enforcement article's text is taken
                        ' out and cut after its first ')'. If it lacks '시행한다.', the default
                        ' sentence replaces it, and the result is written back through styling as
                        ' a lone paragraph.
                        If sonbul = True Then

                            sEditor.UtilHwp.findText("시행일", UtilHwpCtrl.SEARCH_DIRECTION.down)

                            sEditor.UtilHwp.MoveParaBegin()
                            sEditor.UtilHwp.HwpRun("Select")
                            sEditor.UtilHwp.MoveParaEnd()
                            sEditor.UtilHwp.GetTextBlock(Jo)
                            sEditor.UtilHwp.Delete()

                            Jo = Jo.Substring(Jo.IndexOf(")") + 1, Jo.Length - Jo.IndexOf(")") - 1).Trim

                            If Not Jo = "" Then

                                If Not Jo.Contains("시행한다.") Then
                                    Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                                    lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)

                                    Jo = String.Format("이 {0} 공포한 날부터 시행한다.", lawNm)
                                End If


                                styling(sEditor, Jo, SetADWrite, False, sonbul)

                                Dim WorkADContents As String = sEditor.UtilHwp.GetData(False)
                                Return WorkADContents
                            ElseIf Jo = "" Then

                                ' Empty enforcement body: myHwp's data is returned by way of
                                ' sEditor.
                                sEditor.UtilHwp.SetData(myHwp.UtilHwp.GetData(False))
                                Dim WorkADContents As String = sEditor.UtilHwp.GetData(False)
                                Return WorkADContents

                            Else

                                Dim WorkADContents As String = sEditor.UtilHwp.GetData(False)
                                Return WorkADContents

                            End If

                        Else
                            Ad_Numberling(sEditor)
                            Dim WorkADContents As String = sEditor.UtilHwp.GetData(False)
                            Return WorkADContents
                        End If

                    End If
                End If

                '부칙 변경
            Else
                Dim Jo As String = ""

                ' Equal texts mean no line was added to sEditor. The '제1조(시행일)' label is removed
                ' and the plain sentence is merged into NewADHwpCtrl.
                If sEditor.UtilHwp.GetText(False) = myHwp.UtilHwp.GetText(False) Then

                    If sEditor.UtilHwp.GetText(False).Contains("제1조(시행일)") Then
                        sEditor.UtilHwp.findText("제1조(시행일)")
                        sEditor.UtilHwp.MoveParaEnd()
                        sEditor.UtilHwp.HwpRun("Select")
                        sEditor.UtilHwp.MoveParaBegin()
                        sEditor.UtilHwp.GetTextBlock(Jo)
                        sEditor.UtilHwp.Delete()

                        Jo = Jo.Substring(Jo.IndexOf(")") + 1, Jo.Length - Jo.IndexOf(")") - 1).Trim
                        sEditor.UtilHwp.InsertText(Jo)
                    End If
                    Dim WorkADContents As String = setReturnHwpData(NewADHwpCtrl, sEditor)
                    Return WorkADContents

                Else
                    ''개정코드로 실행해야하는 경우
                    If sonbul = True And SetADWrite = False And Not hwpContent = "" Then
                        ' Comparison mode with no change and content given: myHwp is renumbered
                        ' and merged into NewADHwpCtrl. The next two branches do the same with
                        ' sEditor.
                        Call Ad_Numberling(myHwp)
                        Dim WorkADContents As String = setReturnHwpData(NewADHwpCtrl, myHwp)
                        Return WorkADContents

                        ''신구조문 생성코드로 실행해야하는경우
                    ElseIf sonbul = True And SetADWrite = False Then

                        Ad_Numberling(sEditor)
                        Dim WorkADContents As String = setReturnHwpData(NewADHwpCtrl, sEditor)
                        Return WorkADContents


                        ''내용을 변화시키지 않을때
                    ElseIf sonbul = False And SetADWrite = False Then
                        Ad_Numberling(sEditor)

                        Dim WorkADContents As String = setReturnHwpData(NewADHwpCtrl, sEditor)
                        Return WorkADContents
                    Else
                        ' Writing mode: myHwp's data is inserted into NewADHwpCtrl without
                        ' renumbering.
                        NewADHwpCtrl.UtilHwp.DeleteCrLf(0, False)

                        NewADHwpCtrl.UtilHwp.InsertData(myHwp.UtilHwp.GetData(False))
                        Dim WorkADContents As String = NewADHwpCtrl.UtilHwp.GetData(False)
                        Return WorkADContents
                    End If
                End If

            End If

        Catch ex As Exception
            DateLog(ex)
            ' Assigning to the function name returns myHwp's current data after an error, possibly
            ' partly edited.
            ADModified = myHwp.UtilHwp.GetData(False)

        Finally
            myHwp.Dispose()
            NewADHwpCtrl.Dispose()
            sEditor.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Applies a paragraph style chosen from the unit type of sText and the flags, then inserts
    ''' sText at the cursor so the text is written in that style. In writing mode each listed
    ''' structural type has its own style number. Otherwise most types share style 2, articles use 1
    ''' when JoChk is set, appendix lines take 23 unless they end with the PartRev tail, and untyped
    ''' text uses 9 only when AloneChk is set.
    ''' </summary>
    Private Sub styling(ByRef NewADHwpCtrl As LEHwpEdit, ByVal sText As String, ByVal SetADWrite As Boolean, ByVal JoChk As Boolean, Optional ByVal AloneChk As Boolean = False)

        Select Case getIndexFirstType(sText)
            Case LawPartType.SUBPARA
                NewADHwpCtrl.UtilHwp.ApplyStyle(2)

            Case LawPartType.GMOK
                NewADHwpCtrl.UtilHwp.ApplyStyle(2)

            Case LawPartType.OMokN
                NewADHwpCtrl.UtilHwp.ApplyStyle(2)

            Case LawPartType.OMok
                NewADHwpCtrl.UtilHwp.ApplyStyle(2)

            Case LawPartType.ARTICLE
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(22)
                Else
                    If JoChk = True Then

                        NewADHwpCtrl.UtilHwp.ApplyStyle(1)
                    Else
                        NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                    End If
                End If

            Case LawPartType.APPENDIX
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(23)
                Else
                    If Not sText.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) Then
                        NewADHwpCtrl.UtilHwp.ApplyStyle(23)
                    Else
                        NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                    End If
                End If

            Case LawPartType.Chapt
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(24)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If

            Case LawPartType.Section
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(25)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If

            Case LawPartType.Title
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(26)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If


            Case LawPartType.Addi
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(27)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If

            Case LawPartType.SuRyi
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(28)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If

            Case LawPartType.SPC_SUB
                If SetADWrite = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(29)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If


            Case Else
                If AloneChk = True Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(9)

                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2)
                End If
        End Select

        NewADHwpCtrl.UtilHwp.InsertText(sText)
    End Sub


    ''' <summary>
    ''' Merges created addenda into the target. The created data is read first, DeleteCrLf(0, False)
    ''' runs on the target, and the data is inserted at the target's cursor. The target's whole data
    ''' is returned; although declared As Object, the value is always the String from GetData.
    ''' </summary>
    Private Function setReturnHwpData(ByVal DvHwpCtrl As LEHwpEdit, ByVal createHwCtrl As LEHwpEdit) As Object
        Dim createhwpData As String = createHwCtrl.UtilHwp.GetData(False)
        DvHwpCtrl.UtilHwp.DeleteCrLf(0, False)
        DvHwpCtrl.UtilHwp.InsertData(createhwpData)

        Return DvHwpCtrl.UtilHwp.GetData(False)
    End Function

    ''' <summary>부칙넘버링 작업</summary>
    Private Sub Ad_Numberling(ByVal NewADHwpCtrl As LEHwpEdit)

        ' Renumbers the headings from 제1조 in document order. A paragraph whose first word contains
        ' '(' is a heading and is recorded in EJO. The enforcement heading keeps its number but
        ' uses up one count, and its body is replaced by the default sentence when it holds an
        ' arrow. For example, headings 제1조(시행일), 제3조(경과조치) and 제5조(다른 법률의 개정) become 제1조, 제2조 and
        ' 제3조.
        Dim jc As String = ""
        Dim nn As String = ""
        Dim i As Integer = 1
        Dim EJO As List(Of String) = New List(Of String)

        Dim sList, sPara, sPos As Integer
        Dim eList, ePara, ePos As Integer
        Dim nextList, prevPara, nextPos As Integer

        NewADHwpCtrl.UtilHwp.MovePos(3)
        NewADHwpCtrl.UtilHwp.GetPos(eList, ePara, ePos)
        NewADHwpCtrl.UtilHwp.MovePos(2)
        NewADHwpCtrl.UtilHwp.GetPos(sList, sPara, sPos)

        prevPara = -1
        Dim srcText As String = ""
        While sPara <> prevPara
            NewADHwpCtrl.UtilHwp.GetTextPara(srcText)
            ' Title lines, and lines that still hold an inner CRLF after trimming, are skipped.
            If srcText.Trim.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Or srcText.Trim.Contains(vbCrLf) Then
            Else
                Dim ADTitleKeyOf() As String = Split(srcText, " ")
                Dim LSpt As Integer = InStr(ADTitleKeyOf(0), "(")

                ''타법개정으로 인한 변경내역의 경우
                If LSpt > 0 Then
                    EJO.Add(srcText)
                    If Not srcText.Contains("(시행일)") Then
                        ' jc is the heading up to and including '(' (e.g. '제3조('). nn is the same
                        ' text with the number swapped by the lazy pattern '제(.+?)조' (e.g.
                        ' '제2조('). findText and ReplaceString then perform the swap in the
                        ' document.
                        jc = srcText.Substring(0, srcText.IndexOf("(") + 1)
                        nn = Regex.Replace(jc, "제(.+?)조", "제" & (i) & "조").Trim

                        NewADHwpCtrl.UtilHwp.findText(jc)
                        NewADHwpCtrl.UtilHwp.ReplaceString(jc, nn)
                        i = i + 1

                    ElseIf srcText.Contains("(시행일)") Then
                        Dim arrowCheck As Integer = srcText.IndexOf(")")
                        Dim ans As String = srcText.Substring(arrowCheck + 1, srcText.Length - arrowCheck - 1).Trim

                        '화살표(⟶)처리
                        If ans.Contains("⟶") Then
                            Dim lawNm As String = UtilContents.getLawTypeAbbrDesc(workViewData.LawTopType, workViewData.LawType, workViewData.LawLawTypeEtcName)
                            lawNm = lawNm & getPostPosition(lawNm, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False)

                            srcText = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", lawNm)
                            NewADHwpCtrl.UtilHwp.MoveParaBegin()
                            NewADHwpCtrl.UtilHwp.HwpRun("Select")
                            NewADHwpCtrl.UtilHwp.MoveParaEnd()

                            NewADHwpCtrl.UtilHwp.Delete()
                            NewADHwpCtrl.UtilHwp.InsertText(srcText)
                            NewADHwpCtrl.UtilHwp.Cancel()
                            i = i + 1
                        Else
                            i = i + 1
                        End If


                    End If
                End If
            End If

            NewADHwpCtrl.UtilHwp.MovePos(10)
            NewADHwpCtrl.UtilHwp.GetPos(nextList, prevPara, nextPos)
            prevPara = sPara
            NewADHwpCtrl.UtilHwp.GetPos(sList, sPara, sPos)
        End While


        ' With exactly one heading and an enforcement label present, the '제1조(시행일)' prefix is
        ' dropped from that paragraph and the rest is written back through styling as a lone
        ' paragraph.
        Dim timeCheck As Boolean = EJO.Count = 1
        If timeCheck And NewADHwpCtrl.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down) Then
            NewADHwpCtrl.UtilHwp.findText("제1조(시행일)")
            NewADHwpCtrl.UtilHwp.MoveParaEnd()
            NewADHwpCtrl.UtilHwp.HwpRun("Select")
            NewADHwpCtrl.UtilHwp.MoveParaBegin()
            Dim pp As String = Nothing
            NewADHwpCtrl.UtilHwp.GetTextBlock(pp)
            pp = pp.Replace("제1조(시행일)", "").Trim

            styling(NewADHwpCtrl, pp, False, False, True)

        End If


    End Sub


    ''' <summary>
    ''' Replaces the range after the first '(시행일)', from the MovePos(6) position to the MovePos(7)
    ''' position, with hwpContent. ADModified repeats the same steps inline in several branches.
    ''' </summary>
    Private Sub setSoloExtdt(ByRef HwpCtrl As LEHwpEdit, ByVal hwpContent As String)

        HwpCtrl.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down)
        HwpCtrl.UtilHwp.MovePos(6)
        Dim baseID As Integer
        Dim baep As Integer
        Dim Ppos As Integer
        HwpCtrl.UtilHwp.GetPos(baseID, baep, Ppos)
        Dim PPara2 As Integer
        Dim PList2 As Integer
        Dim ppos2 As Integer
        HwpCtrl.UtilHwp.MovePos(7)
        HwpCtrl.UtilHwp.GetPos(PPara2, PList2, ppos2)
        HwpCtrl.UtilHwp.SelectText(baep, Ppos, PList2, ppos2)
        HwpCtrl.UtilHwp.Delete()
        HwpCtrl.UtilHwp.InsertText(hwpContent)

    End Sub


    ''' <summary>기준 부칙문서의 행 목록을 가져온다.</summary>
    ''' <param name="LawViewMainLawData">법령 View데이터</param>
    ''' <returns>원부칙의 텍스트 리스트</returns>
    Private Function Basic_AdContent_list(ByVal LawViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData) As Object
        Dim HwpSet As New LEHwpEdit()
        Dim ADList As New List(Of String)

        Dim adEditor As New ADEditorBase(LawViewMainLawData)

        HwpSet.UtilHwp.SetData(adEditor.ADBaseDocContentLoad())
        Dim adPrt() As String = HwpSet.UtilHwp.GetText(False).Split(
        New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        For i As Integer = 3 To adPrt.Length - 2
            ADList.Add(adPrt(i).Trim.Replace("&#10230;", "").Replace("⟶", "").Replace("?", ""))

        Next
        HwpSet.Dispose()

        Return ADList
    End Function


    ''' <summary>
    ''' Returns False with FindText set to the first line's '(…)' match, and True when no line
    ''' contains parentheses. The pattern is greedy, so in '제2조(가) 본문 (나)' the match runs from the
    ''' first '(' to the last ')', giving '(가) 본문 (나)'.
    ''' </summary>
    Private Function AnotherJoChk(ByVal Content As String, ByRef FindText As String) As Boolean
        For Each sLine As String In Content.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            If Regex.IsMatch(sLine, "\(.+\)") Then
                FindText = Regex.Match(sLine, "\(.+\)").Value
                Return False
            End If
        Next
        Return True
    End Function
End Class
