' Applies law-document styling to HWP content held in a shared workspace, with the actual styling
' rules left to subclasses. Public entry points load a stored HWP string into a temporary
' LEHwpEdit, call the abstract StyleProcess, hasStyled or updateNumberOrder on it, and write the
' result back into the same workspace slot. F_lawViewType chooses which part is worked on (body,
' AD, AT, attached list). F_lawWorkDetType chooses which stored version is worked on. splitBody
' moves 부칙 and 별지 sections out of the body into their own work areas after the user agrees.
' Progress is reported through LoadingHelper only while showLoading is set.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Base for document stylers. It implements StyleController by forwarding to five abstract members
''' and managing the load, process and save cycle around them.
''' </summary>
Public MustInherit Class IDocumentStyle
    Implements StyleController

    ''' <summary>
    ''' Shared data store that every method reads from and writes to. It is also the source passed
    ''' to RevCoreData in the constructor.
    ''' </summary>
    Friend workspaceDataList As LawViewMainList
    ''' <summary>
    ''' 조문, 전문, 명령문종류
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property F_lawViewType() As LawViewType

    ''' <summary>
    ''' 작업종류
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property F_lawWorkDetType() As LawWorkDetType

    ''' <summary>
    ''' Built in the constructor. onStyle builds it again if it has become Nothing before the error
    ''' detector needs it.
    ''' </summary>
    Friend revCoreData As RevCoreData
    ''' <summary>
    ''' Gates all LoadingHelper calls, except the ProgressBarPerformStepAddFirst calls in onStyle
    ''' and updateNumberOrder that have no guard.
    ''' </summary>
    Friend showLoading As Boolean = True
    ''' <summary>
    ''' Created once per instance in the constructor.
    ''' </summary>
    Friend quoteMaker As CheckQMark
    ''' <summary>
    ''' Compiled once in the constructor from PatternDefined.REVISION_HISTORY_FULL_PATTERN, so it
    ''' can be reused without building the pattern again.
    ''' </summary>
    Friend RE_revHistory As Regex

    ''' <summary>
    ''' 오류검출
    ''' </summary>
    ''' <remarks></remarks>
    Public errorDetector As ErrorDetector

    ''' <summary>
    ''' The constructor overwrites this default. simpleStyle reads it to choose the font size for
    ''' number tokens.
    ''' </summary>
    Friend OutDocumentType As OutDocumentType = OutDocumentType.신구법

    ''' <summary>
    ''' Subclass styling pass on a loaded document. A False result makes both onStyleExec overloads
    ''' close the loading window and drop the edit: one exits without saving and the other returns
    ''' the input unchanged.
    ''' </summary>
    Public MustOverride Function StyleProcess(ByRef HwpCtl As LEHwpEdit, WorkDetType As LawWorkDetType, Optional showLoading As Boolean = True) As Boolean

    ''' <summary>
    ''' Called by the public hasStyled after the stored HWP has been loaded and its control objects
    ''' set to behave as characters.
    ''' </summary>
    Friend MustOverride Function hasStyled(ByRef HwpCtl As LEHwpEdit) As Boolean
    ''' <summary>
    ''' Reached through setStyle, which passes its arguments on unchanged.
    ''' </summary>
    Friend MustOverride Function updateStyle(ByRef HwpCtl As LEHwpEdit, Optional indexType As LawPartType = Nothing, Optional styleType As ContextStyleType = Nothing) As Boolean
    ''' <summary>
    ''' Reached through addContents, which passes its arguments on unchanged.
    ''' </summary>
    Friend MustOverride Function insertText(ByRef HwpCtl As LEHwpEdit, inText As String, Optional styleType As ContextStyleType = Nothing) As Boolean
    ''' <summary>
    ''' Called twice by the public updateNumberOrder, once for the original version and once for the
    ''' modified version. The edited document is saved back only when this returns True.
    ''' </summary>
    Friend MustOverride Function updateNumberOrder(ByRef bodyHwpCtrl As LEHwpEdit) As Boolean

    ''' <summary>
    ''' Stores the view and work selectors and the output type. It then builds the revision data,
    ''' the quote checker and the revision-history regex, so every later call finds them ready.
    ''' </summary>
    Public Sub New(workspaceDataList As LawViewMainList, lawViewType As LawViewType, lawWorkDetType As LawWorkDetType, OutDocumentType As OutDocumentType, Optional showLoading As Boolean = True)
        Me.workspaceDataList = workspaceDataList
        Me.F_lawViewType = lawViewType
        Me.F_lawWorkDetType = lawWorkDetType
        Me.showLoading = showLoading
        Me.revCoreData = New RevCoreData(workspaceDataList)
        Me.OutDocumentType = OutDocumentType
        Me.quoteMaker = New CheckQMark
        Me.RE_revHistory = New Regex(PatternDefined.REVISION_HISTORY_FULL_PATTERN)

    End Sub

    ''' <summary>
    ''' With doSimple set, the paragraph-based simpleStyle is used and StyleProcess is skipped.
    ''' Otherwise the full subclass pass runs on sData and its result is returned as a string.
    ''' Nothing is stored in the workspace on either path.
    ''' </summary>
    Public Function onStyleHwp(sData As String, LawWorkDetType As LawWorkDetType, Optional doSimple As Boolean = False) As String Implements StyleController.onStyleHwp
        If doSimple Then
            Return simpleStyle(sData)
        Else
            Return onStyleExec(sData, LawWorkDetType)
        End If
    End Function

    ''' <summary>
    ''' Runs only when the workspace has no AT and no AttachedList entries yet, so a body that has
    ''' already been split is not split again. It finds 부칙 and 별지 positions in the current body text
    ''' and asks the user whether to move them. On Yes it copies those sections into their own work
    ''' areas and cuts the body back to the part before them.
    ''' </summary>
    Public Sub splitBody() Implements StyleController.splitBody
        Dim etcTabeobList As List(Of LawViewMainLawDataSub) = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT, Nothing).GetLawDataList()
        Dim etcAttachedList As List(Of LawViewMainLawDataSub) = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AttachedList, Nothing).GetLawDataList()
        ' Uses And rather than AndAlso, so both list checks are evaluated before the two results
        ' are combined.
        If (etcTabeobList Is Nothing OrElse etcTabeobList.Count = 0) And (etcAttachedList Is Nothing OrElse etcAttachedList.Count = 0) Then
            Dim contantsHwp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData
            Dim contantsHwp_rev As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CompareTable).HwpData

            Dim hwpUtil As New HwpRevisedCommand
            Dim _posBuchik As Integer
            Dim _posBylge As Integer
            Dim _posEndCurrent As Integer
            Dim _posEndRev As Integer
            Dim attachedMsg As String = ""

            If showLoading Then LoadingHelper.NowLoading("본문내용 분리", "본문내용에 다른 작업문서가 포함되어있는지 분석합니다.", False, False)
            If showLoading Then LoadingHelper.ProgressBarPerformStep(8, "")

            ' Fills _posBuchik and _posEndCurrent with the start and end of the AD_REV (부칙)
            ' section in the body's OriginalJoMun data. A position of 0 is treated below as "not
            ' found".
            hwpUtil.getContentsLocation(contantsHwp, RevionCommandContextType.AD_REV, _posBuchik, _posEndCurrent, Nothing, Nothing)
            If showLoading Then LoadingHelper.ProgressBarPerformStep(10, "")
            ' Same search for the 별지 section. The end position found here goes into _posEndRev.
            hwpUtil.getContentsLocation(contantsHwp, RevionCommandContextType.별지, _posBylge, _posEndRev, Nothing, Nothing)

            If showLoading Then LoadingHelper.ProgressBarPerformStep(12, "")
            attachedMsg = ""
            ' Holds the earliest positive start of the two sections. The body is cut at this point
            ' later. Example: 부칙 at 500 and 별지 at 300 gives 300, and the body keeps the range 0 to
            ' 299.
            If _posBuchik > 0 Or _posBylge > 0 Then
                Dim M_result As DialogResult
                Dim _buchikPos_None As Integer = 0
                If _posBuchik > 0 Then
                    _buchikPos_None = _posBuchik
                    ' attachedMsg ends up as "부칙", "별지첨부" or "부칙 및 별지첨부", depending on which
                    ' sections were found. It is placed into both the question and the progress
                    ' text.
                    attachedMsg = "부칙"
                End If
                If _posBylge > 0 Then
                    If _buchikPos_None = 0 OrElse _posBylge < _buchikPos_None Then
                        _buchikPos_None = _posBylge
                    End If
                    If _posBuchik > 0 Then
                        attachedMsg &= " 및 "
                    End If
                    attachedMsg &= "별지첨부"
                End If
                ' The loading window is closed before the modal Yes/No question and opened again
                ' afterwards, so the question is not hidden behind it.
                If showLoading Then LoadingHelper.LoadingClose()
                Dim msg As String = "문서에 {0}{1} 포함되어 있습니다. {2}각 작업창에 {3}{4} 등록하시겠습니까?"
                ' The template's {1} and {4} take the particle chosen by getPostPosition for
                ' attachedMsg, using index 1 and index 0 of APPEND_JOSA_TRANS_PAIR. {2} puts a
                ' line break inside the question.
                M_result = MessageHelper.openMessageYesNo(
                    String.Format(msg, attachedMsg, UtilString.getPostPosition(attachedMsg, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1), vbCrLf, attachedMsg,
                                  UtilString.getPostPosition(attachedMsg, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0)), MessageHelper.DialogType.Question)
                If showLoading Then
                    LoadingHelper.NowLoading("본문내용 분리", "본문내용에 다른 작업문서가 포함되어있는지 분석합니다.", False, False)
                    LoadingHelper.ProgressBarPerformStep(15, "")
                End If
                If M_result = DialogResult.Yes Then
                    ' The selected 부칙 block is copied from a scratch copy of the body and inserted
                    ' at the top of the existing AD OriginalJoMun data. Any existing 부칙 content
                    ' therefore follows the moved block.
                    If _posBuchik < _posEndCurrent Then
                        If showLoading Then LoadingHelper.LoadingMessage("본문내용 분리", String.Format("본문에서 {0}{1} 분리하여 각 작업창에서 저장합니다.",
                                                                                                   attachedMsg, UtilString.getPostPosition(attachedMsg, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0)))
                        If showLoading Then LoadingHelper.ProgressBarPerformStep(15, "")
                        Using bodyHwp As New LEHwpEdit, buchikHwp As New LEHwpEdit
                            Try
                                bodyHwp.UtilHwp.SetData(contantsHwp, False)
                                bodyHwp.UtilHwp.SelectBlock(_posBuchik, _posEndCurrent)
                                buchikHwp.UtilHwp.SetData(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData, False)
                                buchikHwp.UtilHwp.MoveFileTop()
                                buchikHwp.UtilHwp.InsertData(bodyHwp.UtilHwp.GetSelectedData())
                                If showLoading Then LoadingHelper.ProgressBarPerformStep(18, "")
                                ' Only the AD slot is written here. The body still contains the
                                ' block until it is cut in the step guarded by _buchikPos_None.
                                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = buchikHwp.UtilHwp.GetData(False)
                            Catch ex As Exception
                                Throw ex
                            End Try
                        End Using
                    End If
                    If _posBylge > 0 Then
                        If showLoading Then LoadingHelper.ProgressBarPerformStep(20, "")

                        Dim _posArrTile As List(Of String) = New List(Of String)
                        Dim _posArrHwp As List(Of String) = New List(Of String)
                        Dim _posArrRevHwp As List(Of String) = New List(Of String)
                        hwpUtil.devidedAttachedText(contantsHwp, _posArrTile, _posArrHwp, _posArrRevHwp, New List(Of Integer), 22, 68)
                        If showLoading Then LoadingHelper.ProgressBarPerformStep(68, "")
                        If _posArrTile IsNot Nothing AndAlso _posArrTile.Count <> 0 AndAlso _posArrHwp IsNot Nothing Then
                            Dim _posBylgeAttach As Integer = 0
                            Dim _posBylgeAttachOld As Integer = 0
                            For idx As Integer = 0 To _posArrTile.Count - 1
                                ' The lists are matched by index. Titles with no matching HWP
                                ' fragment are skipped.
                                If _posArrHwp.Count > idx Then
                                    Dim title As String = _posArrTile(idx)
                                    Dim reptitle As String = title
                                    ' A revised title is used as the display title only when it
                                    ' exists and is not blank after trimming. Otherwise the plain
                                    ' title is used.
                                    If _posArrRevHwp.Count > idx And _posArrRevHwp(idx).Trim.Length > 0 Then
                                        reptitle = _posArrRevHwp(idx)
                                    End If
                                    ' Spreads progress over 70 to 94 across the entries. Example
                                    ' with 4 titles: 70, 76, 82 (12.5 rounds to even 12), 89. The
                                    ' step is sent only when the value changes, which avoids
                                    ' repeated identical updates for long lists.
                                    _posBylgeAttach = 70 + CInt(idx * 25 / _posArrTile.Count)
                                    If showLoading And _posBylgeAttachOld <> _posBylgeAttach Then LoadingHelper.ProgressBarPerformStep(_posBylgeAttach, "")
                                    _posBylgeAttachOld = _posBylgeAttach

                                    Using _byfleHwp As New LEHwpEdit
                                        Try
                                            Dim _tabeobInsPos As Integer = -1
                                            Dim _tabeobHwpText As String = _posArrHwp(idx)
                                            _byfleHwp.UtilHwp.SetData(_tabeobHwpText, False)
                                            ' The plain text of the fragment is computed here, but
                                            ' it is not passed to LawDataAdd.
                                            Dim _tabeobPureText As String = _byfleHwp.UtilHwp.GetText(False)
                                            Dim _tabeobMainSubType As LawViewType
                                            ' A title starting with "별표" is filed under AT. Every
                                            ' other title goes to AttachedList. The entry is
                                            ' tagged ATTACHED_LIST and given the workspace's
                                            ' selected effective date.
                                            If title.Trim.StartsWith("별표") Then
                                                _tabeobMainSubType = LawViewType.AT
                                            Else
                                                _tabeobMainSubType = LawViewType.AttachedList
                                            End If
                                            ' The fragment's HWP text is stored as the content of
                                            ' the new entry. The returned key is kept in a local
                                            ' variable only.
                                            Dim newKeyString As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(_tabeobMainSubType, Nothing).LawDataAdd(reptitle, title, True, _tabeobHwpText, "", "", LawViewDataFileStateType.Hwp, LawViewDataFileType.None, LawRevPartType.ATTACHED_LIST, workspaceDataList.LawViewMainLawDataList.LawSelectEFDate)
                                        Catch ex1 As System.Threading.ThreadAbortException
                                        Catch ex2 As System.Threading.ThreadInterruptedException
                                        Catch ex As Exception
                                            Throw ex
                                        End Try
                                    End Using
                                End If
                            Next
                        End If
                    End If
                    ' This runs after the moves, so the body is cut only once both sections have
                    ' been saved elsewhere. A failure in an earlier step throws before the body is
                    ' changed.
                    If _buchikPos_None > 0 Then
                        Using bodyHwp As New LEHwpEdit
                            Try
                                ' The body is read again from the workspace. Earlier steps only
                                ' read it, so the positions found at the start still match this
                                ' text.
                                bodyHwp.UtilHwp.SetData(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData, False)
                                ' Keeps everything before the earliest section start. The end
                                ' index is one less than that start so the section heading is
                                ' excluded.
                                bodyHwp.UtilHwp.SelectBlock(0, _buchikPos_None - 1)
                                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = bodyHwp.UtilHwp.GetData(True)
                            Catch ex1 As System.Threading.ThreadAbortException
                            Catch ex2 As System.Threading.ThreadInterruptedException
                            Catch ex As Exception
                                Throw ex
                            End Try
                        End Using
                    End If
                End If


            End If
        End If

    End Sub


    ''' <summary>
    ''' Works out which stored HWP to check from the work type and view type, then asks the subclass
    ''' whether that document is already styled. AT and AttachedList always report True without a
    ''' check. The same happens for any load or check error, which is caught and answered with True.
    ''' </summary>
    Public Function hasStyled() As Boolean Implements StyleController.hasStyled
        Dim targetHwp As String = ""
        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
            Select Case F_lawWorkDetType
                Case LawWorkDetType.OriginalJoMun, LawWorkDetType.ModifiedJoMun
                    Select Case F_lawViewType
                        Case LawViewType.BODY, LawViewType.AD
                            ' For the JoMun work types, the OriginalJoMun version is checked even
                            ' when the current work type is ModifiedJoMun.
                            targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData
                        Case LawViewType.AT, LawViewType.AttachedList
                            Return True
                    End Select
                Case LawWorkDetType.CompareTable
                    Select Case F_lawViewType
                        Case LawViewType.BODY
                            targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CompareTable).HwpData
                        Case LawViewType.AD
                            targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CompareTable).HwpData
                        Case LawViewType.AT, LawViewType.AttachedList
                            ' For CompareTable on AT or AttachedList, the AT data is read when it
                            ' exists, but the method then returns True whatever it contains.
                            If Not workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT, Nothing).GetLawData("") Is Nothing Then
                                targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CompareTable).HwpData
                            End If
                            Return True
                    End Select
                ' LawOriginal reads its own version for the current view type. Other work types
                ' leave targetHwp as an empty string, which is then loaded and checked.
                Case LawWorkDetType.LawOriginal
                    targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LawOriginal).HwpData
            End Select
        End If

        Using helper As New LEHwpEdit
            Try
                helper.UtilHwp.SetData(targetHwp, False)
                ' Control objects are set to behave as characters before the check. The two
                ' onStyleExec overloads prepare documents the same way before StyleProcess.
                helper.UtilHwp.SetCtrlObjectTreatAsCharAll(True, True, False)
                If showLoading Then LoadingHelper.ProgressBarPerformStep(20, "")
                Return hasStyled(helper)
            Catch ex As Exception
                Return True
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Runs the styling passes the current work type needs and writes each result back into the
    ''' workspace. Errors are logged, not thrown, and LawFileModify is set to True afterwards in
    ''' every case, including after a failure.
    ''' </summary>
    Public Sub onStyle() Implements StyleController.onStyle
        UtilLog.DateLog("<법령 스타일링 START>")
        Try
            LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
            Select Case F_lawWorkDetType
                Case LawWorkDetType.OriginalJoMun, LawWorkDetType.ModifiedJoMun
                    If showLoading Then LoadingHelper.LoadingMessageFirst("현행본문 스타일링 중 입니다.")
                    If showLoading Then LoadingHelper.LoadingMessage("", "현행본문 스타일링 중 입니다.")
                    ' For the JoMun work types, both versions are styled in order: OriginalJoMun
                    ' first, then ModifiedJoMun.
                    onStyleExec(LawWorkDetType.OriginalJoMun)
                    If showLoading Then LoadingHelper.ProgressBarPerformStepAddFirst(20, "")
                    If showLoading Then LoadingHelper.LoadingMessageFirst("개정본문 스타일링 중 입니다.")
                    If revCoreData Is Nothing Then revCoreData = New RevCoreData(workspaceDataList)
                    onStyleExec(LawWorkDetType.ModifiedJoMun)
                    If showLoading Then LoadingHelper.ProgressBarPerformStepAddFirst(20, "")

                    If showLoading Then LoadingHelper.LoadingMessageFirst("개정본문 스타일링 중 입니다.")

                    ' After both versions are styled, the instance's work type moves from
                    ' OriginalJoMun to ModifiedJoMun. Later calls and the error detector then see
                    ' ModifiedJoMun.
                    If F_lawWorkDetType = LawWorkDetType.OriginalJoMun Then
                        F_lawWorkDetType = LawWorkDetType.ModifiedJoMun
                    End If

                    ' A new detector replaces any earlier one on each run. getErrorDetector
                    ' returns the results of the latest run.
                    errorDetector = New ErrorDetector
                    errorDetector.detect(revCoreData, workspaceDataList.LawViewMainLawDataList, True, F_lawWorkDetType, True)
                Case LawWorkDetType.CompareTable
                    If showLoading Then LoadingHelper.LoadingMessageFirst("개정문 스타일링 중 입니다.")

                    onStyleExec(LawWorkDetType.CompareTable)
                    If showLoading Then LoadingHelper.ProgressBarPerformStepAddFirst(40, "")
                Case LawWorkDetType.LawOriginal
                    If showLoading Then LoadingHelper.LoadingMessageFirst("법령안 스타일링 중 입니다.")
                    onStyleExec(LawWorkDetType.LawOriginal)
                    If showLoading Then LoadingHelper.ProgressBarPerformStepAddFirst(40, "")
                ' RevHistory does no styling here. Only LawFileModify is set.
                Case LawWorkDetType.RevHistory
            End Select
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        Me.workspaceDataList.LawViewMainLawDataList.LawFileModify = True
    End Sub

    ''' <summary>
    ''' Loads one stored version, runs StyleProcess on it and saves the result back. AT and
    ''' AttachedList use the body's revision-command data instead of their own entries. BODY and AD
    ''' use the last tabeob item when the workspace is marked isTabeob. Any other view type leaves
    ''' targetSub as Nothing.
    ''' </summary>
    Private Sub onStyleExec(lawWorkDetType As LawWorkDetType)
        Dim targetSub As LawViewMainLawDataSub = Nothing
        Dim targetHwp As String = ""
        Select Case Me.F_lawViewType
            Case LawViewType.BODY, LawViewType.AD
                If workspaceDataList.LawViewMainLawDataList.isTabeob Then
                    targetSub = workspaceDataList.GetLawViewMainDataTabeobItem(workspaceDataList.LawTabeobLastKey).LawViewLawSubUtil(Me.F_lawViewType, Nothing).GetLawData("")
                Else
                    targetSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Me.F_lawViewType, Nothing).GetLawData("")
                End If
                ' BODY and AD take the version that matches the work type requested by the caller.
                ' This is not always F_lawWorkDetType, because onStyle asks for both JoMun
                ' versions.
                targetHwp = targetSub.LawViewHwpData(lawWorkDetType).HwpData
            Case LawViewType.AT, LawViewType.AttachedList
                targetSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("")
                targetHwp = targetSub.LawViewHwpDataRevisionCommand.HwpData
        End Select

        Dim helper As New LEHwpEdit
        Try
            helper.UtilHwp.SetData(targetHwp, False)
            helper.UtilHwp.SetCtrlObjectTreatAsCharAll(True, True, False)
            If showLoading Then LoadingHelper.ProgressBarPerformStep(5, "")
            Dim resultOK As Boolean = Me.StyleProcess(helper, lawWorkDetType, showLoading)
            ' On False nothing is written back, so the workspace keeps the unstyled data.
            If resultOK = False Then
                If showLoading Then LoadingHelper.LoadingClose()
                Exit Sub
            End If
            If showLoading Then LoadingHelper.ProgressBarPerformStep(70, "")
            ' ShowPaperLayout(25) is applied before the data is read back, so the stored result
            ' includes that layout setting.
            helper.UtilHwp.ShowPaperLayout(25)
            If showLoading Then LoadingHelper.ProgressBarPerformStep(80, "")
            Dim resultString As String = helper.UtilHwp.GetData(False)
            Select Case F_lawViewType
                Case LawViewType.BODY, LawViewType.AD
                    targetSub.LawViewHwpData(lawWorkDetType).HwpData = resultString
                    ' The three saved position fields are reset to 0 along with the new data,
                    ' because positions recorded for the old text may not match the restyled text.
                    targetSub.LawViewHwpData(lawWorkDetType).HwpOriginalList = 0
                    targetSub.LawViewHwpData(lawWorkDetType).HwpOriginalPara = 0
                    targetSub.LawViewHwpData(lawWorkDetType).HwpOriginalPos = 0
                Case LawViewType.AT, LawViewType.AttachedList
                    targetSub.LawViewHwpDataRevisionCommand.HwpData = resultString
                    targetSub.LawViewHwpDataRevisionCommand.HwpOriginalList = 0
                    targetSub.LawViewHwpDataRevisionCommand.HwpOriginalPara = 0
                    targetSub.LawViewHwpDataRevisionCommand.HwpOriginalPos = 0

            End Select
            If showLoading Then LoadingHelper.ProgressBarPerformStep(85, "")
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            helper.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A light styling pass that goes through the document one paragraph at a time without calling
    ''' StyleProcess. Paragraphs that contain an object are centered. Numbered items get their
    ''' indent prefix, index style and a font on the number token. Other non-empty text is indented
    ''' under the last numbered item. On any error the exception is logged and the input is returned
    ''' unchanged.
    ''' </summary>
    Private Function simpleStyle(reqHwpData As String) As String
        Dim resultHwp As String = reqHwpData
        Using helper As New LEHwpEdit
            Try
                helper.UtilHwp.SetData(reqHwpData, False)
                Dim para As Integer
                ' para2 is the last paragraph index. It ends the loop, and with an extra 100 it
                ' also caps the number of passes if MoveNextPara stops advancing.
                Dim para2 As Integer = helper.UtilHwp.getLastPara()
                helper.UtilHwp.MoveFileTop()
                Dim cnt As Integer = 0
                ' Carries over from one paragraph to the next. A plain paragraph takes the indent
                ' of the closest numbered item above it, or none if no numbered item has appeared
                ' yet.
                Dim _baseTextIndent As String = ""
                Do
                    para = helper.UtilHwp.GetPara()
                    Dim paratext As String = helper.UtilHwp.GetParaText(-1).Trim
                    If helper.UtilHwp.hasObjectInLine(-1) Then
                        helper.UtilHwp.SelectPara()
                        helper.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                    Else
                        If paratext.Length > 0 Then
                            Dim indexType As LawPartType = IndexParser.ITEM_LIST_TYPE(paratext)
                            ' This relies on the declared order of LawPartType. Types from HA (항)
                            ' through SSMO (세세목) are treated as numbered items.
                            If indexType >= LawPartType.HA And indexType <= LawPartType.SSMO Then
                                _baseTextIndent = IndexParser.ITEM_TYPE_INDT_TEXT(indexType, 0)
                                helper.UtilHwp.MoveParaBegin()
                                helper.UtilHwp.SelectPara()
                                ' The paragraph is cleared and written again as indent plus
                                ' trimmed text, so any old leading spaces are replaced by the
                                ' indent for its level.
                                helper.UtilHwp.Delete()
                                helper.UtilHwp.InsertText(_baseTextIndent & paratext)
                                helper.UtilHwp.ApplyIndexStyle(_baseTextIndent & paratext, indexType)

                                ' Only types from HA through SMO get the number-token font. SSMO
                                ' items receive the indent and index style, but no font.
                                If indexType >= LawPartType.HA And indexType <= LawPartType.SMO Then
                                    Dim nText As String = paratext
                                    ' The number token for SMO ("가)") ends at the first ")". Others
                                    ' end before the first space, e.g. "1. 내용" gives "1.".
                                    ' Without a space the whole text is used.
                                    If indexType = LawPartType.SMO And paratext.IndexOf(")") > 0 Then
                                        nText = paratext.Substring(0, paratext.IndexOf(")") + 1)
                                    ElseIf paratext.IndexOf(" ") > 0 Then
                                        nText = paratext.Substring(0, paratext.IndexOf(" "))
                                    End If
                                    If nText.Length > 0 Then
                                        helper.UtilHwp.MoveParaBegin()
                                        ' 조문국민보고용 output uses size 10 for the number token and
                                        ' every other output type uses size 14. Both use the HY
                                        ' font constant.
                                        If OutDocumentType = OutDocumentType.조문국민보고용 Then
                                            helper.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, nText)
                                        Else
                                            helper.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, nText)
                                        End If
                                        helper.UtilHwp.MoveParaEnd()
                                    End If
                                End If
                            Else
                                helper.UtilHwp.MoveParaBegin()
                                helper.UtilHwp.SelectPara()
                                helper.UtilHwp.Delete()
                                ' Two extra spaces push plain text past the indent of its numbered
                                ' item. Example: under an item with indent "  ", the text "내용"
                                ' becomes "    내용".
                                helper.UtilHwp.InsertText(_baseTextIndent & "  " & paratext)
                            End If
                        End If
                    End If

                    cnt = cnt + 1
                    ' The check runs after the current paragraph has been handled, so the last
                    ' paragraph is also processed before the loop exits.
                    If cnt > (para2 + 100) Or para >= para2 Then
                        Exit Do
                    End If
                    helper.UtilHwp.MoveNextPara()
                Loop
                resultHwp = helper.UtilHwp.GetData(False)
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
        End Using
        Return resultHwp
    End Function

    ''' <summary>
    ''' Same load, style and layout steps as the other overload, but the result is returned instead
    ''' of stored. When StyleProcess returns False the input sData is returned. When a thread abort
    ''' or interrupt is caught, the initial empty string is returned.
    ''' </summary>
    Private Function onStyleExec(sData As String, lawWorkDetType As LawWorkDetType) As String
        Dim helper As New LEHwpEdit
        Dim resultString As String = ""
        Try
            helper.UtilHwp.SetData(sData, False)
            helper.UtilHwp.SetCtrlObjectTreatAsCharAll(True, True, False)
            If showLoading Then LoadingHelper.ProgressBarPerformStep(20, "")
            Dim resultOK As Boolean = Me.StyleProcess(helper, lawWorkDetType, showLoading)
            If resultOK = False Then
                If showLoading Then LoadingHelper.LoadingClose()
                Return sData
            End If
            If showLoading Then LoadingHelper.ProgressBarPerformStep(70, "")
            helper.UtilHwp.ShowPaperLayout(25)
            resultString = helper.UtilHwp.GetData(False)
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            helper.Dispose()
        End Try
        Return resultString
    End Function

    ''' <summary>
    ''' Renumbers the OriginalJoMun and ModifiedJoMun versions of the current view type, in that
    ''' order. One editor is reused, and SetData replaces its contents before the second pass.
    ''' Afterwards the workspace's LawRevType is copied into revCoreData.
    ''' </summary>
    Public Sub updateNumberOrder() Implements StyleController.updateNumberOrder
        UtilLog.DateLog("<법령 조문번호 재정렬 START>")
        Dim helper As New LEHwpEdit
        Try
            LoadingHelper.ProgressBarPerformStepAddFirst(20, "")
            Dim targetHwp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData
            helper.UtilHwp.SetData(targetHwp, False)
            ' Each version is written back only when the subclass reports a change, so an
            ' unchanged version keeps its stored data as it was.
            If updateNumberOrder(helper) Then
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = helper.UtilHwp.GetData(False)
            End If
            LoadingHelper.ProgressBarPerformStepAddFirst(40, "")
            targetHwp = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData
            helper.UtilHwp.SetData(targetHwp, False)
            If updateNumberOrder(helper) Then
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(F_lawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = helper.UtilHwp.GetData(False)
            End If
            LoadingHelper.ProgressBarPerformStepAddFirst(60, "")

            ' This runs only if both passes finished without an exception, since any exception
            ' jumps past it.
            revCoreData.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            helper.Dispose()
        End Try
        UtilLog.DateLog("<법령 조문번호 재정렬 END>")
    End Sub

    ''' <summary>
    ''' Forwards its arguments to the subclass updateStyle unchanged.
    ''' </summary>
    Public Function setStyle(ByRef HwpCtl As LEHwpEdit, Optional indexType As LawPartType = Nothing, Optional styleType As ContextStyleType = Nothing) As Boolean Implements StyleController.setStyle
        Return updateStyle(HwpCtl, indexType, styleType)
    End Function

    ''' <summary>
    ''' Forwards its arguments to the subclass insertText unchanged.
    ''' </summary>
    Public Function addContents(ByRef HwpCtl As LEHwpEdit, inText As String, Optional styleType As ContextStyleType = Nothing) As Boolean Implements StyleController.addContents
        Return insertText(HwpCtl, inText, styleType)
    End Function

    ''' <summary>
    ''' Returns Nothing until onStyle has run one of the JoMun work types.
    ''' </summary>
    Public Function getErrorDetector() As ErrorDetector Implements StyleController.getErrorDetector
        Return Me.errorDetector
    End Function

End Class
