' Styles, renumbers and rewrites article paragraphs inside LEHwpEdit document controls. styling
' picks a style number from the index type of a line and then inserts the line. Ad_Numberling
' walks the paragraphs cell by cell, numbering headers in order, and calls styling again for a
' lone (시행일) article. setSoloExtdt and setReturnHwpData move content into a control.
' Basic_AdContent_list reads lines from the ADEditorBase document, and AnotherJoChk finds
' parenthesised text in a string. Most edits act at the control's cursor or selection, so the
' MovePos, findText and select calls must come before the edits that rely on them.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.UtilXml
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

Partial Public Class HwpRevisedCommand


    ''' <summary>
    ''' 호, 목 아래에 있는 들여쓰기 스타일 배치
    ''' </summary> 
    ''' <param name="NewADHwpCtrl"> 추가된 한글 개체</param>
    ''' <param name="sText"> 들여여해야 하미 문자열</param> 
    ''' <param name="SetADWrite">부칙편집 여부</param> 
    Private Sub styling(ByRef NewADHwpCtrl As LEHwpEdit, ByVal sText As String, ByVal SetADWrite As Boolean, ByVal JoChk As Boolean)
        ' The first index type of sText picks the style. Style 2 covers every branch except the
        ' SetADWrite cases, NAME_AT with JoChk (style 1), and TypeIp text that does not end in the
        ' PartRev tail (style 23).
        Select Case IndexParser.getIndexFirstType(sText)
            Case LawPartType.HO
                NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본
            Case LawPartType.HA
                NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
            Case LawPartType.MO
                NewADHwpCtrl.UtilHwp.ApplyStyle(2)
            Case LawPartType.TypeCham
                NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
            Case LawPartType.NAME_AT
                ' With SetADWrite each typed branch gets its own style: NAME_AT 22, TypeIp 23,
                ' TypeBu 24, JA 25, JE 26, GW 27, PY 28 and Jo 29.
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(22)  '머릿말
                Else
                    If JoChk Then
                        '전주에 조가 있었다면
                        NewADHwpCtrl.UtilHwp.ApplyStyle(1) '항이상
                    Else
                        NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본
                    End If
                End If
            Case LawPartType.TypeIp
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(23)
                Else
                    ' Outside AD editing, TypeIp text that ends in the PartRev tail description
                    ' drops to style 2. Any other TypeIp text keeps style 23, as in the SetADWrite
                    ' case.
                    If sText.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) Then
                        NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                    Else
                        NewADHwpCtrl.UtilHwp.ApplyStyle(23) '입법예고문
                    End If
                End If
            Case LawPartType.TypeBu
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(24)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case LawPartType.JA
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(25)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case LawPartType.JE
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(26)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case LawPartType.GW
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(27)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case LawPartType.PY
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(28)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case LawPartType.Jo
                If SetADWrite Then
                    NewADHwpCtrl.UtilHwp.ApplyStyle(29)
                Else
                    NewADHwpCtrl.UtilHwp.ApplyStyle(2) '기본 
                End If
            Case Else
                NewADHwpCtrl.UtilHwp.ApplyStyle(2) ' 기존 2 
        End Select
        ' The style is applied before the insert so the new text takes it at the cursor, which
        ' means callers must place the cursor first.
        NewADHwpCtrl.UtilHwp.InsertText(sText)
    End Sub

    ''' <summary>
    ''' 한글 데이타 설정
    ''' </summary>
    ''' <param name="DvHwpCtrl">로컬 문서 개체</param>
    ''' <param name="createHwCtrl"></param>
    ''' <remarks></remarks>
    Private Function setReturnHwpData(ByVal DvHwpCtrl As LEHwpEdit, ByVal createHwCtrl As LEHwpEdit)
        ' Inserts all of createHwCtrl's serialized content at DvHwpCtrl's cursor after DeleteCrLf
        ' runs there. It returns all of DvHwpCtrl's data, not just the inserted part, and with no
        ' declared return type the result comes back as Object.
        Dim sHwpData As String
        sHwpData = createHwCtrl.UtilHwp.GetData
        DvHwpCtrl.UtilHwp.DeleteCrLf()
        DvHwpCtrl.UtilHwp.InsertData(sHwpData)
        Return DvHwpCtrl.UtilHwp.GetData
    End Function

    ''' <summary>
    ''' 부칙 번호 재지정(\t삽입 후 문단 개체로 수정 후 실행
    ''' </summary>
    ''' <param name="NewADHwpCtrl"></param>
    ''' <remarks></remarks>
    Private Sub Ad_Numberling(ByVal NewADHwpCtrl As LEHwpEdit, ByVal LawViewMainLawDataList As LawViewMainLawData)
        Dim sTextLine As String
        Dim sposstart, sposend, sposend2, sposstart2, nstart, nend As Long
        Dim n1, n2 As Long
        Dim sFindText As String = ""
        Dim sNewGHText As String
        Dim arrChangeHeader() As String
        Dim sNewText As String = ""
        Dim AnswerInt As Integer = 1
        Dim ADCnt As List(Of String) = New List(Of String)

        ' Takes positions at top of file and then at top of cell; the paragraph value sposstart2
        ' from the second GetPos seeds the loop test.
        NewADHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)
        NewADHwpCtrl.UtilHwp.GetPos(nstart, sposstart, sposend)
        NewADHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfCell)
        NewADHwpCtrl.UtilHwp.GetPos(nend, sposstart2, sposend2)


        ' j holds the previous paragraph position, and the loop ends once moveRightOfCell leaves
        ' the paragraph unchanged. AnswerInt is the next article number to assign, starting at 1.
        Dim j As Long = -1 ' 마지막 layer 점검
        While sposstart2 <> j
            NewADHwpCtrl.UtilHwp.GetTextPara(sFindText)

            ' The AD title paragraph and any text that spans lines are skipped and do not use up a
            ' number.
            If sFindText.Trim.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Or sFindText.Trim.Contains(ControlChars.NewLine) Then
                'Pass
            Else
                Dim list() As String = Split(sFindText, " ")
                Dim i As Integer
                ' A paragraph counts as an article header only when its first space-separated
                ' token contains '(', as in '제3조(경과조치) ...'. Headers are collected in ADCnt for
                ' the single-article check after the loop.
                i = InStr(list(0), "(")

                If i > 0 Then
                    ADCnt.Add(sFindText)
                    If sFindText.Contains("(시행일)") Then
                        Dim IndexNum As Integer = sFindText.IndexOf(")")
                        ' strAfterNum is the text after the first ')'. Without an arrow in it, the
                        ' (시행일) paragraph keeps its text and only uses up a number.
                        Dim strAfterNum As String = sFindText.Substring(IndexNum + 1, sFindText.Length - IndexNum - 1).Trim
                        Dim strSidType As String = String.Empty ' 법종류
                        Dim LawTopType As LawTopType
                        Dim LawType As LawType

                        '한글 변환 전 텍스트 잘못 들어가는 경우가 있음.
                        If Not strAfterNum.Contains("⟶") Then
                            AnswerInt += 1
                        Else
                            ' When an arrow is present, the paragraph is replaced by a fixed
                            ' sentence built from the law type abbreviation plus the particle from
                            ' getPostPosition. It is always numbered 제1조, whatever AnswerInt
                            ' holds.
                            LawTopType = LawViewMainLawDataList.LawTopType
                            LawType = LawViewMainLawDataList.LawType
                            strSidType = UtilContents.getLawTypeAbbrDesc(LawTopType, LawType, LawViewMainLawDataList.LawLawTypeEtcName) ' 법종류
                            strSidType = strSidType & UtilString.getPostPosition(strSidType, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2)

                            sFindText = String.Format("제1조(시행일) 이 {0} 공포한 날부터 시행한다.", strSidType)

                            ' Selects from paragraph start to end, deletes it and inserts the new
                            ' sentence; Cancel then ends the selection state before the cursor
                            ' moves on.
                            NewADHwpCtrl.UtilHwp.MoveParaBegin()
                            NewADHwpCtrl.UtilHwp.HwpRun("Select")
                            NewADHwpCtrl.UtilHwp.MoveParaEnd()
                            NewADHwpCtrl.UtilHwp.Delete()
                            NewADHwpCtrl.UtilHwp.InsertText(sFindText)
                            NewADHwpCtrl.UtilHwp.Cancel()


                            AnswerInt += 1
                        End If
                    Else
                        ' Other headers are cut just after the first '(' and the lazy regex
                        ' rewrites the first 제…조. For example, with AnswerInt 2, '제5조(경과조치) 종전…'
                        ' gives sFindText '제5조(' and sNewGHText '제2조('.
                        sFindText = sFindText.Substring(0, sFindText.IndexOf("(") + 1)
                        sNewText = String.Format("제{0}조", AnswerInt)
                        sNewGHText = Regex.Replace(sFindText, "제(.+?)조", sNewText).Trim

                        ' The downward search starts from the cursor, so the first match below it
                        ' is the one ReplaceString renumbers.
                        NewADHwpCtrl.UtilHwp.findText(sFindText, UtilHwpCtrl.SEARCH_DIRECTION.down)
                        NewADHwpCtrl.UtilHwp.ReplaceString(sFindText, sNewGHText)

                        AnswerInt += 1
                    End If
                End If
            End If

            ' Moves one cell right; j takes the old paragraph value before sposstart2 is
            ' refreshed, so the While test compares the old and new positions.
            NewADHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveRightOfCell)
            NewADHwpCtrl.UtilHwp.GetPos(n1, j, n2)
            j = sposstart2
            NewADHwpCtrl.UtilHwp.GetPos(nstart, sposstart2, sposend2)

        End While

        ' And evaluates both operands, so this findText runs and moves the cursor even when ADCnt
        ' does not hold exactly one header. With one header and a (시행일) text below, that article's
        ' body is emitted again through styling.
        If ADCnt.Count = 1 And NewADHwpCtrl.UtilHwp.findText("(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down) Then
            '시행일 목록이 하나인 경우 조문 3줄로 강제 표시
            '한줄에 복사/붙여넣기 형식으로 작성된 시행일 조문을 3줄로 재 작성
            Dim sOrgData As String

            NewADHwpCtrl.UtilHwp.findText("제1조(시행일)", UtilHwpCtrl.SEARCH_DIRECTION.down)
            NewADHwpCtrl.UtilHwp.MoveParaEnd()
            ' The selection runs back from paragraph end to start, so GetTextBlock reads the whole
            ' paragraph. Its body, minus the '제1조(시행일)' prefix, goes to styling with SetADWrite
            ' and JoChk both False.
            NewADHwpCtrl.UtilHwp.HwpRun("Select")
            NewADHwpCtrl.UtilHwp.MoveParaBegin()
            NewADHwpCtrl.UtilHwp.GetTextBlock(sOrgData)
            sOrgData = sOrgData.Replace("제1조(시행일)", "").Trim
            styling(NewADHwpCtrl, sOrgData, False, False)
        End If
    End Sub

    ''' <summary>
    ''' (시행일) 문자열 데이타 변환
    ''' </summary>
    ''' <param name="HwpCtrl"></param>
    ''' <param name="hwpContent"></param>
    ''' <remarks></remarks>
    Private Sub setSoloExtdt(ByRef HwpCtrl As LEHwpEdit, ByVal hwpContent As String)
        Dim nCellstartPos, nCellEndPos, nCellstartPos2, nCellEndPos2, nflist, nflist2 As Long
        '커서가 있는 셀의 영역을 좌표로 
        HwpCtrl.UtilHwp.findText("(시행일)")
        HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfCell)
        ' GetPos returns list, paragraph and position. The paragraph/position pairs from cell
        ' start and cell end are passed to SelectText.
        HwpCtrl.UtilHwp.GetPos(nflist, nCellstartPos, nCellstartPos2)
        HwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfCell)
        HwpCtrl.UtilHwp.GetPos(nflist2, nCellEndPos, nCellEndPos2) ' 오른쪽 커서 가 

        '좌표에 해당하는 데이타 삭제
        HwpCtrl.UtilHwp.SelectText(nCellstartPos, nCellstartPos2, nCellEndPos, nCellEndPos2)
        ' Deleting the selection clears the whole cell that holds the first (시행일) found, so
        ' hwpContent replaces that cell's content rather than only the matched text.
        HwpCtrl.UtilHwp.Delete()


        HwpCtrl.UtilHwp.InsertText(hwpContent)

    End Sub


    ''' <summary>
    ''' 부칙 문서 리스트 
    ''' </summary>
    ''' <param name="LawViewMainLawDataList"></param>
    ''' <remarks></remarks>
    Private Function Basic_AdContent_list(ByVal LawViewMainLawDataList As LawViewMainLawData)
        ' Loads the ADEditorBase document into a temporary control and returns its plain-text
        ' lines as a List(Of String), typed as Object.
        Dim ADhwp As New LEHwpEdit
        Dim ADLists As List(Of String) = New List(Of String)
        Dim advcEditor As New View.ADEditorBase(LawViewMainLawDataList)
        ADhwp.UtilHwp.SetData(advcEditor.ADBaseDocContentLoad())
        Dim hwptext As String
        Dim words() As String
        hwptext = ADhwp.UtilHwp.GetText
        ' Splitting on Cr, Lf and CrLf with RemoveEmptyEntries leaves no blank entries, so the
        ' indices count non-empty lines only.
        words = hwptext.Split(New String() {ControlChars.Cr, ControlChars.Lf, ControlChars.CrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer, tot As Integer
        ' The loop skips the first three lines and the last one. For example, 8 lines give indices
        ' 3 to 6, and 4 or fewer lines give an empty list. Each kept line is trimmed, with the
        ' arrow, its entity form and '?' removed.
        tot = words.Length - 2
        For i = 3 To tot
            '변경 가능성 있는 특수문자 삭제
            ADLists.Add(words(i).Trim.Replace("&#10230;", "").Replace("⟶", "").Replace("?", ""))
        Next
        ADhwp.Dispose()
        Return ADLists
    End Function

    ''' <summary>
    ''' 부칙제목이 (일로 시작하는지 확인.
    ''' </summary>
    ''' <param name="Content">내용</param>
    ''' <param name="FindText">찾은 텍스트</param>
    ''' <returns>In Use</returns>
    ''' <remarks></remarks>
    Private Function AnotherJoChk(ByVal Content As String, ByRef FindText As String) As Boolean
        ' Scans line by line and stops at the first parenthesised run, storing it in FindText and
        ' returning False. It returns True, with FindText unchanged, when no line has one.
        Dim hwptext As String = Content
        Dim words() As String
        Dim f As String
        Dim word As String


        words = hwptext.Split(New String() {ControlChars.Cr, ControlChars.Lf, ControlChars.CrLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each word In words
            ' The greedy pattern runs from the first '(' to the last ')' on a line. '제2조(경과조치)'
            ' gives '(경과조치)', but '(시행일) 이 법은 (예)' yields that whole string.
            f = Regex.Match(word, "\(.+\)").Value
            If f <> String.Empty Then
                FindText = f
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Sub Control Rev Class Call
    ''' </summary>
    ''' <param name="sData">Hwp Data</param>
    ''' <remarks>[2014-09-03]</remarks>
    Public Shared Function StyleRevCont(ByRef sData As String) As String
        ' Loads sData into a temporary control, applies UtilLawStyle.StyleRevCont and returns the
        ' reformatted data. sData is never reassigned, despite ByRef.
        Dim NewADHwpCtrl As New LEHwpEdit
        Try
            NewADHwpCtrl.UtilHwp.SetData(sData)

            '기본 포멧 설정 
            UtilLawStyle.StyleRevCont(NewADHwpCtrl)
            Return NewADHwpCtrl.UtilHwp.GetData()
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interrupt and abort exceptions are swallowed and reach the empty-string
            ' return; any other exception is rethrown.
            Throw ex
        Finally
            ' Finally disposes the temporary control on every path, including the early return
            ' inside Try.
            NewADHwpCtrl.Dispose()
        End Try
        Return ""
    End Function
End Class
