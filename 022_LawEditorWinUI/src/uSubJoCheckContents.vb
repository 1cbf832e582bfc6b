' Runs a user-selected set of checks over the body text of the law document open in the main
' form's editor and lists the findings in a grid. A click on the check button counts the ticked
' boxes, empties both result lists and runs checkMaking, either directly or through ThreadHelper.
' checkMaking saves the editor, parses the body through revCoreData and calls, in a fixed order,
' special-character replacement, the abbreviation and bracketed-pair check, and the title-order
' check. The two checks fill errorList_abbrWords and errorList_titleOrder, which
' updateAllErrorList then copies into the DataTable bound to the grid. Double-clicking a row moves
' the editor caret to the stored position, and the rows can be exported to Excel.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Windows.Forms
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

Public Class uSubJoCheckContents
    ''' <summary>
    ''' Assigned from the main form at the start of each checkMaking run. The forwarding overload of
    ''' addErrorList reads it, so that overload needs a check run first.
    ''' </summary>
    Dim workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Shared by the parse in checkMaking and the later checks. The body is parsed through a parser
    ''' obtained from this object, fnCheckAbbrReferWords reads its m_body_ctxt_data, and
    ''' fnCheckTitleOrder hands it to CheckTitleFactory. The same instance is reused on every run.
    ''' </summary>
    Public revCoreData As RevCoreData = New RevCoreData()
    ''' <summary>
    ''' Number of checks to run. It is the denominator in the step messages and splits the 80
    ''' progress units the checks share. btn_check_Click recomputes it before every run.
    ''' </summary>
    Dim procTotalStep = 4
    ''' <summary>
    ''' Findings of fnCheckAbbrReferWords. btn_check_Click replaces both lists with empty ones at
    ''' the start of each run, so results never carry over between runs.
    ''' </summary>
    Dim errorList_abbrWords As New List(Of ErrorCollectData)
    ''' <summary>
    ''' Findings of fnCheckTitleOrder, replaced wholesale by the list that CheckTitleUtil.Check
    ''' returns.
    ''' </summary>
    Dim errorList_titleOrder As New List(Of ErrorCollectData)
    Dim textCorrUtil As TextCorrectUtil
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.
        Me.textCorrUtil = New TextCorrectUtil
    End Sub

    ''' <summary>
    ''' The abbreviation check is offered only in the LawViewTypeJo view. In any other view the box
    ''' is cleared as well as disabled, so an old tick cannot request it; this matches the early
    ''' exit in fnCheckAbbrReferWords.
    ''' </summary>
    Private Sub uSubCheckContents_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.LawViewTypeJo Then
            cb_checkAbbrWords.Enabled = True
        Else
            cb_checkAbbrWords.Checked = False
            cb_checkAbbrWords.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the empty result table once when the control loads and binds it to the grid.
    ''' addErrorList later writes rows into this same bound table.
    ''' </summary>
    Public Sub provisionEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt_ErrorList As New DataTable
        SetGridColumn(dt_ErrorList)
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    ''' <summary>
    ''' The eight columns are added in the order addErrorList addresses by index (0 to 7). A new
    ''' column must go at the end, or those indexes must shift with it. The early return skips a
    ''' table that already holds rows; the table passed from the Load handler is always new and
    ''' empty.
    ''' </summary>
    Private Sub SetGridColumn(ByVal dt_ErrorList As DataTable)
        If dt_ErrorList.Rows.Count > 0 Then
            Return
        End If
        dt_ErrorList.Columns.Add("col_order", GetType(Integer))
        dt_ErrorList.Columns.Add("col_errorType", GetType(String))
        dt_ErrorList.Columns.Add("col_indexDesc", GetType(String))
        dt_ErrorList.Columns.Add("col_errorDesc", GetType(String))
        dt_ErrorList.Columns.Add("col_index", GetType(String))
        dt_ErrorList.Columns.Add("col_list", GetType(Integer))
        dt_ErrorList.Columns.Add("col_para", GetType(Integer))
        dt_ErrorList.Columns.Add("col_pos", GetType(Integer))
        grd_checkErrorList.DataSource = dt_ErrorList
    End Sub

    ''' <summary>
    ''' Runs the ticked checks and publishes their results. checkMaking does the work; this handler
    ''' resets the lists, counts the findings and closes the loading dialog that checkMaking opens.
    ''' </summary>
    Private Sub btn_check_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_check.Click
        '--------- 조문점검 실행---------

        procTotalStep = 3 '총단계 숫자(tree노드 숫자에 따라 증가하는 숫자)
        ' Starting from 3, one is subtracted per unticked box, so the total equals the number of
        ' ticked checks. With two boxes ticked it is 2: the step messages read 1/2 and 2/2, and
        ' each check advances progress by 80 / 2 = 40.
        If Not cb_checkTitleOrder.Checked Then procTotalStep -= 1
        If Not cb_checkAbbrWords.Checked Then procTotalStep -= 1
        If Not cb_replaceSpecChars.Checked Then procTotalStep -= 1

        Try
            'ErrorList 초기화
            errorList_abbrWords = New List(Of ErrorCollectData)
            errorList_titleOrder = New List(Of ErrorCollectData)

            ' With nothing ticked the handler stops before checkMaking runs; the Finally block
            ' still calls LoadingClose.
            If procTotalStep = 0 Then
                MessageHelper.openMessageBox("검토할 항목을 선택해 주세요")
                Exit Sub
            End If

            Dim errorListCnt As Integer ' 오류 건수

            ' checkMaking runs on the calling thread when threading is unavailable, otherwise
            ' through ThreadHelper with IsThreadWait set. The count below reads the lists
            ' checkMaking fills, so checkMaking must have finished before that line.
            If Not LawEditorProgramInfo.isPossibletoUseThread Then
                checkMaking()
            Else
                Dim work As New ThreadHelper(Me.ParentForm, New ThreadHelper.DgWorkFunction(AddressOf Me.checkMaking))
                work.IsThreadWait = True
                work.AnalyzerWorkStart()
            End If

            ' The total is the sum of both lists. For example, 3 abbreviation findings and 2
            ' title-order findings show 5 in the label and in the message box.
            errorListCnt = errorList_abbrWords.Count + errorList_titleOrder.Count

            Me.lbl_resultListDesc.Text = String.Format("조문 검토 결과 ({0})", errorListCnt)
            ' When checkMaking returned early for lack of law data, both lists are still empty and
            ' the grid is cleared to zero rows.
            updateAllErrorList()

            If errorListCnt > 0 Then
                MessageHelper.openMessageBox("{0}개의 오류가 검출되었습니다.", errorListCnt)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Exception
            ' Only exceptions other than thread abort and interrupt reach this rethrow; those two
            ' end the handler without a message.
            Throw ex2
        Finally
            ' Closes the loading dialog opened by checkMaking on every exit path, including the
            ' nothing-ticked case.
            LoadingHelper.LoadingClose()


        End Try

    End Sub

    ''' <summary>
    ''' The first call clears the grid and the second appends, so only this run's rows are shown,
    ''' numbered from 1.
    ''' </summary>
    Public Sub updateAllErrorList()

        addErrorList(errorList_abbrWords, True)
        addErrorList(errorList_titleOrder, False)
    End Sub

    ''' <summary>
    ''' Reads the main form and the checkboxes directly, on whichever thread btn_check_Click chose.
    ''' When every ticked check completes, progress adds up to 100: 5 at the start, 5 after parsing,
    ''' 80 split among the checks and 10 at the end.
    ''' </summary>
    Private Sub checkMaking()
        '--------- 조문점검 실행---------
        LoadingHelper.NowLoading("조문 검토", "작성된 조문을 검토하고 있습니다.", True, True)
        LoadingHelper.LoadingMessageFirst(String.Format("작성된 조문을 검토하고 있습니다."))
        LoadingHelper.ProgressBarPerformStepAddFirst(5)

        Dim bodyHwpData As String
        Dim procCurrentStep As Integer = 1

        workspaceDataList = CType(Me.ParentForm, frmMain).workspaceDataList
        ' Saves the editors' content into the workspace data first, so the body HWP text read
        ' below reflects the latest edits.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()

        ' Without law data for the selected view the run ends here. No check runs, the final
        ' progress step is skipped and the result lists stay empty.
        If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType).GetLawData() Is Nothing Then

            Exit Sub
        Else
            revCoreData.m_view_type = CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType

            ' Parses the body of the selected view with a parser taken from revCoreData. The
            ' abbreviation check later walks revCoreData.m_body_ctxt_data.ModifiedPart.
            Dim docParser As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.Body, CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType, True)
            With workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType).GetLawData().LawViewHwpData(LawWorkDetType.Body)
                docParser.toObject(.HwpData, False)
            End With
            LoadingHelper.ProgressBarPerformStepAddFirst(5)

            ' The same body text is captured once as a string and handed to each check.
            bodyHwpData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType).GetLawData().LawViewHwpData(LawWorkDetType.Body).HwpData

            revCoreData.workspaceDataList = CType(Me.ParentForm, frmMain).workspaceEditorTab.workspaceDataList

            ' In the revision view the body is also parsed with a Part parser for LawViewTypeRev.
            If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.LawViewTypeRev Then
                Dim partparser As DocumentParser = revCoreData.getDocumentParser(LawWorkDetType.Part, LawViewType.LawViewTypeRev, True)
                With workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LawViewTypeRev).GetLawData().LawViewHwpData(LawWorkDetType.Body)
                    partparser.toObject(.HwpData, False, False)
                End With
            End If

            ' Checks run in a fixed order, replacement first. procCurrentStep counts only the
            ' ticked ones, so the step shown runs from 1 up to procTotalStep.
            Try
                '1) 특수문자 교정
                If cb_replaceSpecChars.Checked Then
                    fnReplaceSpecChars(bodyHwpData, procCurrentStep)
                    procCurrentStep += 1
                End If

                If cb_checkAbbrWords.Checked Then
                    fnCheckAbbrReferWords(bodyHwpData, procCurrentStep)
                    procCurrentStep += 1
                End If

                If cb_checkTitleOrder.Checked Then
                    fnCheckTitleOrder(bodyHwpData, procCurrentStep)
                    procCurrentStep += 1
                End If

                ' Refreshes the editors after the checks; by then fnReplaceSpecChars has written
                ' its text back into the workspace data.
                CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)


                LoadingHelper.ProgressBarPerformStepAddFirst(10)

            Catch ex As Threading.ThreadAbortException
            Catch ex1 As Threading.ThreadInterruptedException
            Catch ex2 As Exception
                Throw ex2
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Forwards one finding to the error list kept in workspaceDataList, not to this control's
    ''' grid. workspaceDataList is assigned only in checkMaking.
    ''' </summary>
    Public Sub addErrorList(ByVal ErrorType As ErrorType, ByVal rowNumber As Integer, ByVal errorTypeDesc As String, ByVal indexDesc As String, ByVal Contents As String, ByVal location As Integer, ByVal LawWorkDetType As LawWorkDetType, Optional ByVal hyperLink As Boolean = False, Optional ByVal revJo As String = "")
        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemInErrorList(ErrorType, rowNumber, errorTypeDesc, indexDesc, Contents, location, LawWorkDetType, hyperLink, revJo)
    End Sub

    ''' <summary>
    ''' Walks the parsed parts in document order and records three kinds of finding: a definition
    ''' under a "(목적)" heading, a definition repeated or misplaced, and a bracketed pair written a
    ''' second time.
    ''' </summary>
    Public Sub fnCheckAbbrReferWords(ByVal bodyHwpData As String, ByVal procCurrentStep As Integer)
        'etc 3-1. 단축용어의 내용이 사용되기 전에 정의된 경우(사용위치, 정의위치)
        'etc 3-2. 단축용어의 정의형태가 잘못된 경우(첫글자 영문자, 내용은 한글 한자만, 목적조에서는 정의가 나오지 않는다.)
        'etc 3-3. 단축용어의 중복내용(다른 명칭 사용, 동일명칭 재정의)

        Try

            ' Only the LawViewTypeJo view is checked. In other views nothing is added and no
            ' progress step is taken.
            If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType <> LawViewType.LawViewTypeJo Then
                Exit Sub
            End If

            LoadingHelper.LoadingMessageFirst(String.Format("[{0}/{1} 단계] 단축용어 검사를 진행하고 있습니다.", procCurrentStep, procTotalStep))

            If revCoreData.m_body_ctxt_data.ModifiedPart IsNot Nothing _
                AndAlso revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList IsNot Nothing Then
                ' defList and defLocationList are parallel lists: index i of each holds one
                ' definition and where it was found. The two used lists pair up the same way for
                ' bracketed pairs. A definition's index in defList decides below whether it came
                ' from an earlier clause.
                Dim defList As New List(Of String)
                Dim defLocationList As New List(Of String)
                Dim usedAbbressiveList As New List(Of String)
                Dim usedLocationList As New List(Of String)

                For Each itemLaw As LawPart In revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
                    If itemLaw.m_ctxt_cont IsNot Nothing Then
                        ' Only parts containing both an opening and a closing parenthesis can
                        ' define a term or hold a bracketed pair; all others are skipped.
                        If (itemLaw.m_ctxt_cont.Contains("(") AndAlso itemLaw.m_ctxt_cont.Contains(")")) Then

                            Dim tmpAbbressive_removeNoneKeyWord As New List(Of String)
                            ' Returns the term dictionary for the clause text and also fills the
                            ' second list; both are used below.
                            Dim tmpAbbressiveDic As Dictionary(Of String, String) = ReferenceContentsChecker.makesAbbressiveDictionaries(itemLaw.m_ctxt_cont, tmpAbbressive_removeNoneKeyWord)

                            If tmpAbbressiveDic.Count > 0 Then

                                Dim rootLaw As LawPart = itemLaw.getRootLaw
                                ' Entries at indexes below this count came from earlier clauses.
                                ' Anything added while handling this clause lands at or above it.
                                Dim defCountBefore As Integer = defList.Count

                                ' Blanks are removed before comparing, so "( 목 적 )" matches too.
                                ' Such a clause gets one error instead of the first recording
                                ' pass, but the pass after this If block still runs.
                                If rootLaw IsNot Nothing AndAlso rootLaw.m_indx_type = LawPartType.MokTitle AndAlso rootLaw.m_indx_else IsNot Nothing AndAlso FrameWork.Com.UtilString.removeBlank(rootLaw.m_indx_else).Equals("(목적)") Then
                                    Dim errorData As ErrorCollectData = New ErrorCollectData
                                    errorData.LawData = itemLaw
                                    errorData.errorTypedesc = "단축용어 정의 오류"
                                    errorData.errorDesc = """(목적)"" 조문내에서는 용어를 정의할 수 없습니다."
                                    errorList_abbrWords.Add(errorData)
                                Else
                                    ' Keys not yet in defList are recorded with this part's
                                    ' location. Then each entry of the side list found anywhere in
                                    ' defList, including keys just recorded, is reported as a
                                    ' duplicate.
                                    If tmpAbbressive_removeNoneKeyWord.Count > 0 Then
                                        '정의된 단축용어 목록과 위치 추가
                                        For Each itemKeyValue As KeyValuePair(Of String, String) In tmpAbbressiveDic
                                            If itemKeyValue.Key.Length > 0 AndAlso Not defList.Contains(itemKeyValue.Key) Then
                                                Dim locationStr As String = IndexParser.getIndexSymbolDesc(itemLaw)
                                                defList.Add(itemKeyValue.Key)
                                                defLocationList.Add(locationStr)
                                            End If
                                        Next

                                        '1.1) 조문내 단축용어 중복정의
                                        For Each itemabbressive As String In tmpAbbressive_removeNoneKeyWord
                                            Dim indexOfDef As Integer = defList.IndexOf(itemabbressive)
                                            If indexOfDef >= 0 AndAlso defLocationList.Count > indexOfDef Then
                                                Dim errorData As ErrorCollectData = New ErrorCollectData
                                                errorData.LawData = itemLaw
                                                errorData.errorTypedesc = "단축용어 정의 오류"
                                                errorData.errorDesc = String.Concat("본문내에서 ""(", itemabbressive, ")""의 내용이 중복 되었습니다.")
                                                errorList_abbrWords.Add(errorData)
                                            End If
                                        Next
                                    End If

                                End If

                                ' A key defined by an earlier clause is reported as a duplicate. Otherwise,
                                ' a key found in a part from HangTitle up to but not including
                                ' MokTitle is reported as malformed, and any other key is recorded
                                ' as a new definition.
                                For Each itemKeyValue As KeyValuePair(Of String, String) In tmpAbbressiveDic
                                    If itemKeyValue.Key.Length > 0 Then
                                        Dim locationStr As String = IndexParser.getIndexSymbolDesc(itemLaw)
                                        ' For example, with two definitions from earlier clauses,
                                        ' defCountBefore is 2. A key at index 1 is a duplicate,
                                        ' while a key at index 2 or later was recorded in this
                                        ' clause's first pass and is not.
                                        If defList.IndexOf(itemKeyValue.Key) >= 0 AndAlso defList.IndexOf(itemKeyValue.Key) < defCountBefore Then
                                            Dim indexOfDef As Integer = defList.IndexOf(itemKeyValue.Key)
                                            If indexOfDef >= 0 AndAlso defLocationList.Count > indexOfDef Then
                                                Dim errorData As ErrorCollectData = New ErrorCollectData
                                                errorData.LawData = itemLaw
                                                errorData.errorTypedesc = "단축용어 정의 오류"
                                                errorData.errorDesc = String.Concat("본문내에서 ""(", itemKeyValue.Key, ")""의 내용이 중복 되었습니다.")
                                                errorList_abbrWords.Add(errorData)
                                            End If
                                        ElseIf itemLaw.m_indx_type >= LawPartType.HangTitle AndAlso itemLaw.m_indx_type < LawPartType.MokTitle Then
                                            Dim errorData As ErrorCollectData = New ErrorCollectData
                                            errorData.LawData = itemLaw
                                            errorData.errorTypedesc = "단축용어 정의 오류"
                                            errorData.errorDesc = String.Concat("본문내에서 ""(", itemKeyValue.Key, ")""의 내용이 잘못 되었습니다.")
                                            errorList_abbrWords.Add(errorData)
                                        Else
                                            defList.Add(itemKeyValue.Key)
                                            defLocationList.Add(locationStr)
                                        End If
                                    End If
                                Next


                            End If

                            '한글/한자 병기 기술 에러 처리
                            If itemLaw.m_indx_type < LawPartType.HangTitle OrElse itemLaw.m_indx_type > LawPartType.MokTitle Then
                                ' Tokens are split on single spaces only, so a pair is recognised
                                ' only when the word before the parenthesis is in the same token.
                                Dim arrBuf As String() = itemLaw.m_ctxt_cont.Split(" "c)
                                For Each item As String In arrBuf
                                    ' The first "(" must come before the first ")". For the token
                                    ' "법률(法律)의", prevStr is "법률" and aftStr is "法律"; text after
                                    ' ")" is ignored.
                                    If item.Contains("(") AndAlso item.Contains(")") AndAlso (item.IndexOf("(") < item.IndexOf(")")) Then
                                        Dim prevStr = item.Substring(0, item.IndexOf("("))
                                        Dim aftStr = item.Substring(item.IndexOf("(") + 1, item.IndexOf(")") - (item.IndexOf("(") + 1))

                                        ' One-character pairs such as "A(B)" are skipped.
                                        If prevStr.Length = 1 And aftStr.Length = 1 Then Continue For

                                        ' A pair needs equal, non-zero lengths on both sides, for
                                        ' example 2 and 2 for "법률(法律)". The first and last
                                        ' characters inside the brackets must also classify as
                                        ' CHAR_TYPE.Char.
                                        If prevStr.Length > 0 AndAlso prevStr.Length = aftStr.Length AndAlso UtilString.checkCharType(aftStr.Substring(0, 1)) = CHAR_TYPE.Char AndAlso _
                                            UtilString.checkCharType(aftStr.Substring(aftStr.Length - 1, 1)) = CHAR_TYPE.Char Then
                                            Dim locationStr As String = IndexParser.getIndexSymbolDesc(itemLaw)

                                            ' Matching uses the bracketed text alone, so a
                                            ' different word before it still counts. The first
                                            ' occurrence is recorded with its location; any later
                                            ' one is reported with that first location.
                                            If usedAbbressiveList.Contains(aftStr) Then
                                                Dim errData As ErrorCollectData = New ErrorCollectData
                                                errData.LawData = itemLaw
                                                Dim indexOfDef As Integer = usedAbbressiveList.IndexOf(aftStr)
                                                If indexOfDef >= 0 AndAlso usedLocationList.Count > indexOfDef Then
                                                    errData.errorTypedesc = "한글/한자 병기 기술"
                                                    ' getPostPosition chooses the particle that follows
                                                    ' prevStr in the message.
                                                    errData.errorDesc = String.Concat("한글/한자 """, prevStr, "(", aftStr, ")""",
                                                        UtilString.getPostPosition(prevStr, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR),
                                                        " 이미 ", usedLocationList(indexOfDef), "에서 기술되었습니다.")

                                                    errorList_abbrWords.Add(errData)
                                                End If
                                            Else
                                                usedAbbressiveList.Add(aftStr)
                                                usedLocationList.Add(locationStr)
                                            End If

                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next

            End If

            ' Advances progress by this check's share of 80, for example 80 / 3 when three checks
            ' are ticked.
            LoadingHelper.ProgressBarPerformStepAddFirst((80 / procTotalStep))

        Catch ex As Threading.ThreadAbortException
        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Exception
            Throw ex2
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to a CheckTitleUtil chosen by CheckTitleFactory for the selected view. Its result
    ''' becomes the whole title-order list.
    ''' </summary>
    Public Sub fnCheckTitleOrder(ByVal bodyHwpData As String, ByVal procCurrentStep As Integer)
        '조문제목 순서검사

        Try

            LoadingHelper.LoadingMessageFirst(String.Format("[{0}/{1} 단계] 조문제목 순서검사를 진행하고 있습니다.", procCurrentStep, procTotalStep))

            Dim checkTitleUtil As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(revCoreData, CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType)

            errorList_titleOrder = checkTitleUtil.Check(bodyHwpData)

            LoadingHelper.ProgressBarPerformStepAddFirst((80 / procTotalStep), "")
        Catch ex As Threading.ThreadAbortException
        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Exception
            Throw ex2
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites quotation marks first, then other special characters, and stores the result as the
    ''' Body HWP data of the selected view. This step adds nothing to the result lists.
    ''' </summary>
    Public Sub fnReplaceSpecChars(ByVal bodyHwpData As String, ByVal procCurrentStep As Integer)
        'etc 1. 특수문자로 변환(’ ☜ ※ ★ -- ━━ ●→▶, ？→? 등)
        Try
            LoadingHelper.LoadingMessageFirst(String.Format("[{0}/{1} 단계] 특수문자를 교정하고 있습니다.", procCurrentStep, procTotalStep))

            Dim quotCheck As New CheckQMark()
            bodyHwpData = quotCheck.CheckReplace(bodyHwpData, True)
            bodyHwpData = Me.textCorrUtil.updateSpecCharsHwp(bodyHwpData)
            ' The result is assigned to the law data, not to the caller's string, because
            ' bodyHwpData is passed by value.
            CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType).GetLawData().LawViewHwpData(LawWorkDetType.Body).HwpData = bodyHwpData

            LoadingHelper.ProgressBarPerformStepAddFirst((80 / procTotalStep))

        Catch ex As Threading.ThreadAbortException
        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Exception
            Throw ex2
        End Try
    End Sub

    ''' <summary>
    ''' Appends findings to the grid's bound table, clearing it first unless isClearAll is False.
    ''' col_order continues from the table's current row count, so after 3 abbreviation rows the
    ''' first title-order row is numbered 4.
    ''' </summary>
    Public Sub addErrorList(ByVal errorList As List(Of ErrorCollectData), Optional ByVal isClearAll As Boolean = True)
        ' This is the table created in SetGridColumn at Load; the assignment assumes the grid is
        ' still bound to it.
        Dim dt_ErrorList As DataTable = grd_checkErrorList.DataSource
        If isClearAll Then
            dt_ErrorList.Clear()
        End If
        For i As Integer = 0 To errorList.Count - 1
            Dim item As ErrorCollectData = errorList(i)
            Dim row As DataRow = dt_ErrorList.NewRow()
            Dim ptxt, tmpTXT As String
            ptxt = ""
            tmpTXT = ""

            row.Item(0) = dt_ErrorList.Rows.Count + 1 ' col_order
            row.Item(1) = item.errorTypedesc ' col_errorType
            row.Item(3) = item.errorDesc ' col_errorDesc
            ' col_index is always left empty.
            row.Item(4) = ""

            ' Rows for findings without LawData keep col_indexDesc, col_list, col_para and col_pos
            ' as DBNull. The double-click handler tests col_para for exactly that.
            If item.LawData IsNot Nothing Then
                ' Falls back to the part's own m_indx_symb when getIndexSymbolDesc returns an
                ' empty string.
                Dim idxSymbolStr As String = IndexParser.getIndexSymbolDesc(item.LawData, -1, -1)
                If idxSymbolStr.Length = 0 Then idxSymbolStr = item.LawData.m_indx_symb


                row.Item(2) = idxSymbolStr ' col_indexDesc

                ' The stored positions let a double-click move the editor caret to this part.
                row.Item(5) = item.LawData.m_pos_list
                row.Item(6) = item.LawData.m_pos_para
                row.Item(7) = item.LawData.m_pos_posi
            End If
            dt_ErrorList.Rows.Add(row)
        Next
        grd_checkErrorList.DataSource = dt_ErrorList
    End Sub


    ''' <summary>
    ''' Moves the body editor's caret to the paragraph and position stored in the focused row, then
    ''' gives that editor focus.
    ''' </summary>
    Private Sub grd_checkErrorList_doubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_detectErrorList.DoubleClick

        Dim nParaIndex As Integer
        Dim nPosIndex As Integer

        ' Rows without LawData carry no position and are ignored.
        If IsDBNull(gv_detectErrorList.GetFocusedRowCellValue("col_para")) Then Exit Sub
        nParaIndex = gv_detectErrorList.GetFocusedRowCellValue("col_para")
        nPosIndex = gv_detectErrorList.GetFocusedRowCellValue("col_pos")

        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Body).UtilHwp.MovePos(0, nParaIndex, nPosIndex)

        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Body).UtilHwp.MoveCurrentCaret()

        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Body).Focus()

    End Sub

    ''' <summary>
    ''' Exports the type, location and description of each grid row to Excel in grid order, one
    ''' sheet row per finding.
    ''' </summary>
    Private Sub btn_saveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click

        If Not gv_detectErrorList.RowCount > 0 Then
            MessageHelper.openMessageBox("저장할 목록이 없습니다.")
            Exit Sub
        End If

        LoadingHelper.NowLoading("조문검토 결과목록 저장", "선택된 검색결과를 엑셀파일로 저장합니다.", False, False)
        ' The progress range is the row count plus 5. One step is taken per row, and the Finally
        ' block adds 100 before closing.
        LoadingHelper.ProgressBarInitSecond(0, gv_detectErrorList.RowCount + 5, 1)

        Try
            Dim readExcelData As List(Of List(Of ExcelCellData))

            Dim colHead1 As New List(Of ExcelCellData)
            colHead1.Add(New ExcelCellData(150, "유형"))
            colHead1.Add(New ExcelCellData(150, "조문"))
            colHead1.Add(New ExcelCellData(600, "내용"))
            readExcelData = New List(Of List(Of ExcelCellData))


            For i As Integer = 0 To gv_detectErrorList.RowCount - 1
                Dim matchType, matchIdx, matchSource As String
                matchType = gv_detectErrorList.GetRowCellValue(i, "col_errorType").trim
                ' col_indexDesc is read through Convert.ToString because rows without LawData hold
                ' DBNull there. addErrorList assigns the other two columns for every row.
                matchIdx = Convert.ToString(gv_detectErrorList.GetRowCellValue(i, "col_indexDesc")).Trim
                matchSource = gv_detectErrorList.GetRowCellValue(i, "col_errorDesc").trim

                Dim colCont1 As New List(Of ExcelCellData)
                LoadingHelper.ProgressBarPerformStep("")

                ' All three cells share the same colours and type; only the alignment differs,
                ' centred for the type and left-aligned for the location and text.
                colCont1.Add(New ExcelCellData(matchType, ExcelCellData.ExcelCellColor.White, ExcelCellData.ExcelCellColor.LightGray, ExcelCellData.ExcelCellAlign.MiddleCenter, ExcelCellData.ExcelCellType.Normal, "", True))
                colCont1.Add(New ExcelCellData(matchIdx, ExcelCellData.ExcelCellColor.White, ExcelCellData.ExcelCellColor.LightGray, ExcelCellData.ExcelCellAlign.MiddleLeft, ExcelCellData.ExcelCellType.Normal, "", True))
                colCont1.Add(New ExcelCellData(matchSource, ExcelCellData.ExcelCellColor.White, ExcelCellData.ExcelCellColor.LightGray, ExcelCellData.ExcelCellAlign.MiddleLeft, ExcelCellData.ExcelCellType.Normal, "", True))
                readExcelData.Add(colCont1)
            Next

            ' The header widths 150, 150 and 600 line up with the three cells built per row.
            UtilExcel.saveExcel(saveFD, "조문검토 결과목록 저장", colHead1, readExcelData, True)

        Catch ex As Threading.ThreadInterruptedException
        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Exception
            Throw ex2
        Finally
            LoadingHelper.ProgressBarPerformStepAdd(100, "")
            LoadingHelper.LoadingClose()
        End Try
    End Sub
End Class
