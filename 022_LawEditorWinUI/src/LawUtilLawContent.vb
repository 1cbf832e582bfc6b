' Moves the cursor of the revised-law HWP document held in MainLawData to the section or item
' picked from the navigation buttons, and builds the item lists those buttons show. Each method
' reads the document's HWP data under LawWorkDetType.NewLawContent and loads it into a temporary
' LEHwpEdit. It finds paragraphs by mapping button captions to RevionPlanContextType values and
' asking HwpRevisedLawPlan.moveContents for their position. selectIndex and selectDtlIndex write
' the data back to that same entry, along with the paragraph to show in HwpOriginalList,
' HwpOriginalPara and HwpOriginalPos. selectIndexDtl fills four parallel lists of item captions
' and paragraph numbers, and selectDtlIndex later resolves one of those captions back to a
' paragraph. resetLawContent_tmp rebuilds the document body from the AdminLaw and HwpFile data.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl

Imports System.Text
Imports System


''' <summary>
''' MainLawData is the only shared state, and the methods keep no document between calls. Each call
''' reloads the HWP data from MainLawData, so a change saved by one call is what the next call
''' starts from.
''' </summary>
Public Class LawUtilLawContent
    Implements IDisposable


    ''' <summary>
    ''' Supplied by the constructor and never replaced. Every method reads and writes the
    ''' NewLawContent HWP entry through it.
    ''' </summary>
    Dim MainLawData As LawViewMainLawData

    Public Sub New(ByVal MainLawData As LawViewMainLawData)
        Me.MainLawData = MainLawData
    End Sub

    ''' <summary>
    ''' 버튼을 클릭할 때 이동 함수입니다.
    ''' </summary>
    ''' <param name="frmMain"></param>
    ''' <param name="btn"></param>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public Sub selectIndex(ByVal frmMain As WinUI.frmMain, ByVal btn As DevExpress.XtraEditors.SimpleButton, ByVal index As Integer)
        
        ' Snapshot of the document before any navigation. Everything below works on a private copy
        ' loaded from this string.
        Dim curHwpData As String = Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData

        ' Built from the law's metadata. moveContents uses it to locate a section of the given
        ' content type inside the loaded document.
        Dim planContent As HwpRevisedLawPlan = New HwpRevisedLawPlan(Me.MainLawData.LawContentPlanType, Me.MainLawData.LawName, Me.MainLawData.LawTopType, Me.MainLawData.LawType, Me.MainLawData.LawCPTOFINM, Me.MainLawData.LawRevType, Me.MainLawData.LawLawTypeEtcName)

        Dim curContentType As RevionPlanContextType
        ' Spaces are removed first, so a caption with spaces between its characters still matches
        ' the keywords below. The first keyword found decides the type. If no keyword matches,
        ' curContentType keeps its default value and is still passed to moveContents at the last
        ' branch.
        Dim curBtnText As String = btn.Text.Trim().Replace(" ", "")
        If curBtnText.Contains("표지") Then
            curContentType = RevionPlanContextType.RC_COVER
        ElseIf curBtnText.Contains("제ㆍ개정이유") Then
            curContentType = RevionPlanContextType.RC_JE_EI_REASON
        ElseIf curBtnText.Contains("제ㆍ개정문") Then
            curContentType = RevionPlanContextType.RC_JE_EI_MU
        ElseIf curBtnText.Contains("부칙") Or curBtnText.Contains("附則") Then
            ' Or evaluates both Contains calls. The result is the same as OrElse, because both
            ' calls only read the string.
            curContentType = RevionPlanContextType.RC_151
        ElseIf curBtnText.Contains("별표") Then
            curContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
        ElseIf curBtnText.Contains("별지") Then
            curContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
        ElseIf curBtnText.Contains("신구조문대비표") Then
            curContentType = RevionPlanContextType.RC_101
        ElseIf curBtnText.Contains("정원대비표") Then
            curContentType = RevionPlanContextType.RC_102
        ElseIf curBtnText.Contains("소관부서") Then
            curContentType = RevionPlanContextType.RC_103
        ElseIf curBtnText.Contains("서식") OrElse curBtnText.Contains("별도") OrElse curBtnText.Contains("부록") OrElse curBtnText.Contains("별첨") OrElse curBtnText.Contains("붙임") OrElse curBtnText.Contains("양식") OrElse curBtnText.Contains("부속서") Then
            curContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
        End If

        ' A temporary editor used only inside this call. The Finally block disposes of it even
        ' when an exception leaves the Try.
        Dim curHwp As LEHwpEdit = New LEHwpEdit
        Try

            curHwp.SetData(curHwpData)

            Dim v_Line As Integer
            Dim v_Col As Integer
            Dim v_Para As Integer

            ' The end-of-document position fills v_Line and v_Col. v_Line is then passed into
            ' moveContents as the starting list value for the section search.
            curHwp.UtilHwp.MoveToEnd()
            curHwp.UtilHwp.GetPos(v_Line, v_Col)

            ' Review-state buttons do not move the cursor. They rewrite whichever review field has
            ' text, checking the first field before the second. If both fields are empty, nothing
            ' changes, and v_Para stays 0.
            If curBtnText.Contains("심사전") Then
                ' Not Length <= 0 means the field currently holds at least one character.
                If Not curHwp.UtilHwp.GetFieldText("F_법제처 심사").Length <= 0 Then
                    curHwp.UtilHwp.ModifyFieldData("F_법제처 심사", "법제처 심사 전", False)
                ElseIf Not curHwp.UtilHwp.GetFieldText("F_법무담당관 심사").Length <= 0 Then
                    curHwp.UtilHwp.ModifyFieldData("F_법무담당관 심사", "법무담당관 심사 전", False)
                End If
            ElseIf curBtnText.Contains("심사후") Then
                If Not curHwp.UtilHwp.GetFieldText("F_법제처 심사").Length <= 0 Then
                    curHwp.UtilHwp.ModifyFieldData("F_법제처 심사", "법제처 심사를 마침", False)
                ElseIf Not curHwp.UtilHwp.GetFieldText("F_법무담당관 심사").Length <= 0 Then
                    curHwp.UtilHwp.ModifyFieldData("F_법무담당관 심사", "법무담당관 심사를 마침", False)
                End If
            ElseIf Not btn.AccessibleDescription Is Nothing AndAlso btn.AccessibleDescription.Length > 0 Then

                ' A button that already knows its paragraph keeps that number in
                ' AccessibleDescription. The string is converted implicitly, so text that is not a
                ' number throws, and the handler below rethrows it.
                v_Para = btn.AccessibleDescription

            Else
                ' Only buttons without a stored paragraph reach this branch. Here the section is
                ' looked up by content type, and v_Para is passed so the search can report the
                ' paragraph it finds.
                planContent.moveContents(curHwp, curContentType, v_Line, v_Para)

            End If
            '''''''''''''''''''''''''''''''
            '마우스 클릭 시 데이터를 저장한다.
            '''''''''''''''''''''''''''''''
            Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData = curHwp.UtilHwp.GetData()
            ' The edited document has been stored back just above. The display position is reset
            ' to list 0 and offset 0, with the paragraph taken from v_Para. v_Para is 0 on the
            ' review-field branches.
            Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalList = 0
            Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalPara = v_Para
            Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalPos = 0

        Catch ex1 As Threading.ThreadInterruptedException
        Catch ex2 As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' Disposal happens on every exit path, including the silent and rethrowing catches.
            If Not curHwp Is Nothing Then
                curHwp.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    '''  개정문 의안등을 저장후 문서에서 간혹 목차 위치를 찾지못할때가 있다.
    '''  이때 doStepCRConvertByColumnType 함수를 실행한후
    '''  LawDataBinder.LD_KEY_61 를 HWP_DATA 로 이동시킨후 doslCorrection 함수가 실행후 LawDataBinder.LD_KEY_61 을
    '''  NEW_CONTENT(개정문) 으로 이동시키면 문제를 해결할수 있을것으로 예상한다.
    '''   - 이 함수는 임시테스트용이다( HWP_DATA 에서 NEW_CONTENT(개정문) 로 이동하지 않는다. )
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub resetLawContent_tmp()

        ' Same load-edit-store cycle as the navigation methods, but this one rewrites the
        ' NewLawContent body instead of only moving within it.
        Dim oHwp As LEHwpEdit = New LEHwpEdit
        Try
            ' The plain text is taken before any edit, so the marker check further down sees the
            ' document as it was loaded.
            Dim orgCtx As String

            Dim curContent As String = ""

            'HWP_DATA
            'LD_KEY_061
            curContent = MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData

            ' Loads through UtilHwp.SetData, while the other methods call SetData on the LEHwpEdit
            ' itself.
            oHwp.UtilHwp.SetData(curContent)
            orgCtx = oHwp.UtilHwp.GetText

            'New_Law_Content에 HWP_FILE 정보를 배치하기 위해 아직까지 내용이 없는
            'KEY_61번에 첨부문서에서 파싱되어 설정했던 내용을 이곳에서 제거한다.
            oHwp.UtilHwp.MovePos(2)
            oHwp.UtilHwp.HwpRun("Cancel")
            ' The search text is the heading line, built from LawCPTOFINM, the law-type
            ' abbreviation and a fixed suffix containing two spaces and a blank number field. The
            ' text must match the document exactly, spacing included, for the cursor to land after
            ' it.
            oHwp.UtilHwp.findText(Me.MainLawData.LawCPTOFINM & UtilContents.getLawTypeAbbrDesc(Me.MainLawData.LawTopType, Me.MainLawData.LawType, Me.MainLawData.LawLawTypeEtcName) & "  제        호", HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.FORWARD_SEARCH, HwpControl.UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT_SCOPE, "") ''202 0928 수정 공백 추가
            ' A line break is inserted after the found heading, so the heading itself stays
            ' outside the block that is about to be deleted.
            oHwp.UtilHwp.InsertCrLf()
            ' The selection starts at the cursor and extends to the position reached by
            ' MovePos(3).
            oHwp.UtilHwp.HwpRun("Select")
            oHwp.UtilHwp.MovePos(3)

            '개정문일경우. 의안소관부서명 은 제거되여야 한다.
            If orgCtx.Contains("〈 의안 소관 부서명 〉") Then
                ' If the loaded text contains the department-name marker, the selection's end is
                ' pulled back a page before the delete. This step depends on orgCtx having been
                ' read before the edits above.
                oHwp.UtilHwp.MovePageUp()
            End If

            ' Deletes the selected block. The AdminLaw data and then the HwpFile data are inserted
            ' at the cursor the deletion leaves.
            oHwp.UtilHwp.HwpRun("Delete")
            oHwp.UtilHwp.InsertData(MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.AdminLaw).HwpData)
            oHwp.UtilHwp.InsertHWPFileData(MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpFile).HwpData)

            ' The rebuilt document replaces the NewLawContent data. The saved display position is
            ' not touched here.
            Me.MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData = oHwp.UtilHwp.GetData
        Catch ex As Exception
            ' Any failure in the block is only traced, not rethrown. The NewLawContent data then
            ' stays as it was, because the store above runs last.
            Trace.WriteLine("HwpCtrl dispose error : {0}", ex.ToString)
        Finally
            If Not oHwp Is Nothing Then
                oHwp.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 선택후 클릭 함수입니다.
    ''' </summary>
    ''' <param name="curBtn"></param>
    ''' <param name="index"></param>
    ''' <param name="btnList"></param>
    ''' <param name="listList"></param>
    ''' <param name="paraList"></param>
    ''' <param name="posList"></param>
    ''' <remarks></remarks>
    Public Sub selectIndexDtl(ByVal curBtn As DevExpress.XtraEditors.SimpleButton, ByVal index As Integer, ByRef btnList As List(Of String), ByRef listList As List(Of Integer), ByRef paraList As List(Of Integer), ByRef posList As List(Of Integer))


        ' The document snapshot that the selected section is cut from. The four ByRef lists
        ' receive parallel entries, one index per item: caption, list value 0, paragraph number
        ' and position 0.
        Dim curHwpData As String = MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData

        Dim planContent As HwpRevisedLawPlan = New HwpRevisedLawPlan(Me.MainLawData.LawContentPlanType, Me.MainLawData.LawName, Me.MainLawData.LawTopType, Me.MainLawData.LawType, Me.MainLawData.LawCPTOFINM, Me.MainLawData.LawRevType, Me.MainLawData.LawLawTypeEtcName)

        Dim startList As Integer
        Dim startPara As Integer
        Dim endList As Integer
        Dim endPara As Integer

        Dim curContentType As RevionPlanContextType = RevionPlanContextType.RC_ALL
        Dim endContentType As RevionPlanContextType = RevionPlanContextType.RC_ALL

        ' The clicked button's parent panel holds the section's header button at index 0, so the
        ' section type comes from the header, not from the clicked button. These casts throw
        ' outside the Try if the controls are of other types.
        Dim curBtnWrapPanel As FlowLayoutPanel = curBtn.Parent
        Dim firstBtn As DevExpress.XtraEditors.SimpleButton = curBtnWrapPanel.Controls.Item(0)
        Dim secondBtn As DevExpress.XtraEditors.SimpleButton = Nothing

        ' Only these six header kinds get a type. Any other header keeps RC_ALL, and the whole
        ' method then returns without touching the lists.
        Dim curBtnText As String = firstBtn.Text.Trim().Replace(" ", "")
        If curBtnText.Contains("제ㆍ개정이유") Then
            curContentType = RevionPlanContextType.RC_JE_EI_REASON
        ElseIf curBtnText.Contains("제ㆍ개정문") Then
            curContentType = RevionPlanContextType.RC_JE_EI_MU
        ElseIf curBtnText.Contains("부칙") Or curBtnText.Contains("附則") Then
            curContentType = RevionPlanContextType.RC_151
        ElseIf curBtnText.Contains("신구조문대비표") Then
            curContentType = RevionPlanContextType.RC_101
        ElseIf curBtnText.Contains("별표") Then
            curContentType = RevionPlanContextType.RC_ITEM_END  '별표 범위처리
        ElseIf curBtnText.Contains("별지서식") Then
            curContentType = RevionPlanContextType.RC_BYULJI_SIKIK  '별지서식 범위처리
        End If

        ' From here on the code works on a valid section type; the RC_ALL case skips everything
        ' below.
        If Not curContentType = RevionPlanContextType.RC_ALL Then
            Dim btnPanel As FlowLayoutPanel = curBtnWrapPanel.Parent

            Dim ctr As Windows.Forms.Control
            ' The next section is the sibling panel whose Name contains "fl" and whose Tag equals
            ' this panel's Tag plus 1. Its header marks where the current section ends.
            For Each ctr In btnPanel.Controls
                If ctr.Name.Contains("fl") And ctr.Tag = curBtnWrapPanel.Tag + 1 Then
                    secondBtn = ctr.Controls.Item(0)
                    Exit For
                End If
            Next

            ' The end type uses a wider keyword set than the start type. It needs only to find
            ' where the next section begins.
            If Not secondBtn Is Nothing Then
                Dim curBtnText2 As String = secondBtn.Text.Trim().Replace(" ", "")
                If curBtnText2.Contains("제ㆍ개정이유") Then
                    endContentType = RevionPlanContextType.RC_JE_EI_REASON
                ElseIf curBtnText2.Contains("제ㆍ개정문") Then
                    endContentType = RevionPlanContextType.RC_JE_EI_MU
                ElseIf curBtnText2.Contains("부칙") Or curBtnText2.Contains("附則") Then
                    endContentType = RevionPlanContextType.RC_151
                ElseIf curBtnText2.Contains("별표") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
                ElseIf curBtnText2.Contains("별지") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN
                ElseIf curBtnText2.Contains("신구조문대비표") Then
                    endContentType = RevionPlanContextType.RC_101
                ElseIf curBtnText2.Contains("정원대비표") Then
                    endContentType = RevionPlanContextType.RC_102
                ElseIf curBtnText2.Contains("소관부서") Then
                    endContentType = RevionPlanContextType.RC_103
                ElseIf curBtnText2.Contains("서식") OrElse curBtnText2.Contains("별도") OrElse curBtnText2.Contains("부록") OrElse curBtnText2.Contains("별첨") OrElse curBtnText2.Contains("붙임") OrElse curBtnText2.Contains("양식") OrElse curBtnText2.Contains("부속서") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
                End If
            End If

            Dim curHwp As LEHwpEdit = New LEHwpEdit
            Dim curBtnParaStr As String = Nothing
            Dim curBtnDesc As String = Nothing

            Try
                curHwp.SetData(curHwpData)

                Dim tooltip As String
                Dim btnPara As Integer
                Dim doAction As Boolean = False

                ' A paragraph number stored in AccessibleDescription is trusted only if it is
                ' above 0 and the paragraph's text, trimmed, equals the button's tooltip. If the
                ' button has no tooltip, the stored number is accepted without a check. A
                ' non-numeric value throws, which the handler below logs.
                If Not curBtn Is Nothing AndAlso Not curBtn.AccessibleDescription Is Nothing AndAlso CInt(curBtn.AccessibleDescription) > 0 Then
                    startPara = CInt(curBtn.AccessibleDescription)
                    doAction = True

                    tooltip = curHwp.UtilHwp.GetParaText(startPara)
                    If Not curBtn.ToolTip Is Nothing AndAlso Not curBtn.ToolTip.Trim.Equals(tooltip.Trim) Then
                        doAction = False
                    End If
                End If

                ' If the stored number could not be used, moveContents locates the section and
                ' supplies startPara.
                If Not doAction Then
                    planContent.moveContents(curHwp, curContentType, startList, startPara)
                End If

                If Not secondBtn Is Nothing Then

                    ' The stored-number check is repeated for the next section's header to obtain
                    ' endPara.
                    doAction = False
                    If Not secondBtn.AccessibleDescription Is Nothing AndAlso CInt(secondBtn.AccessibleDescription) > 0 Then
                        endPara = CInt(secondBtn.AccessibleDescription)
                        doAction = True

                        tooltip = curHwp.UtilHwp.GetParaText(endPara)
                        If Not secondBtn.ToolTip Is Nothing AndAlso Not secondBtn.ToolTip.Trim.Equals(tooltip.Trim) Then
                            doAction = False
                        End If
                    End If

                    If Not doAction Then
                        planContent.moveContents(curHwp, endContentType, endList, endPara)
                    End If
                Else
                    ' With no following section, the range ends at the position MovePos(3)
                    ' reports.
                    curHwp.UtilHwp.MovePos(3)
                    curHwp.UtilHwp.GetPos(endList, endPara)
                End If

                ' The range ends one paragraph before the next section's heading, so that heading
                ' is left out. Example: startPara 10 and endPara 25 select paragraphs 10 to 24. If
                ' endPara is not after startPara, only paragraph startPara is selected.
                If startPara < endPara Then
                    curHwp.UtilHwp.SelectBlock(startPara, endPara - 1)
                Else
                    curHwp.UtilHwp.SelectBlock(startPara, startPara)
                End If

                Dim curSelectContent As String
                ' The selected text is split on CrLf, and the code treats row n as paragraph
                ' startPara + n when it records paragraph numbers.
                curSelectContent = curHwp.UtilHwp.GetText(True)

                Dim rowDataArray() As String = curSelectContent.Split(New String() {vbCrLf}, StringSplitOptions.None)

                Select Case curContentType
                    Case RevionPlanContextType.RC_JE_EI_REASON

                        For n As Integer = 0 To rowDataArray.Length - 1
                            Dim tarow As String = rowDataArray(n)

                            ' A row counts as a numbered heading when it has at least two
                            ' characters, does not start with a space, and Val of its first two
                            ' characters is positive. Example: "1. 목적" gives Val("1.") = 1 and is
                            ' added, while "가. …" gives 0 and is not.
                            If tarow.Length >= 2 AndAlso Not tarow.Substring(0, 1) = " " AndAlso Val(tarow.Substring(0, 2)) > 0 Then
                                btnList.Add(tarow)
                                listList.Add(0)
                                paraList.Add(startPara + n)
                                posList.Add(0)
                            Else
                                ' For a row holding a table, the cursor steps twice to the right
                                ' into the table, and the text of the first paragraph there is
                                ' read into tarow. The row is added only if that text matches one
                                ' of the plan title styles.
                                If curHwp.UtilHwp.hasTableObjectInLine(startPara + n) Then
                                    curHwp.UtilHwp.SetPos(0, startPara + n, 0)
                                    curHwp.UtilHwp.MoveRight()
                                    curHwp.UtilHwp.MoveRight()
                                    curHwp.UtilHwp.MoveParaBegin()
                                    curHwp.UtilHwp.GetTextPara(tarow)
                                    tarow = tarow.Trim
                                    If Not tarow = "" Then
                                        curHwp.UtilHwp.MoveParaBegin()
                                        curHwp.UtilHwp.MoveLeft()
                                        If UtilString.isMatches(tarow, ContentsDefined.DOCUMENT_PLAN_TITLE_STYLE_LIST) Then
                                            btnList.Add(tarow)
                                            listList.Add(0)
                                            paraList.Add(startPara + n)
                                            posList.Add(0)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    ' Comparison tables produce no items here, so the self-entry fallback below
                    ' applies.
                    Case RevionPlanContextType.RC_101

                    Case RevionPlanContextType.RC_ITEM_END, RevionPlanContextType.RC_BYULJI_SIKIK
                        Dim tmpAttachedNameList As List(Of String) = New List(Of String)
                        Dim tmpAttachedDataList As List(Of String) = New List(Of String)
                        Dim tmpAttachedEtcDataList As List(Of String) = New List(Of String)

                        Dim tmpParaList As List(Of Integer) = New List(Of Integer)

                        Dim worker As HwpRevisedCommand = New HwpRevisedCommand

                        ' The selected data is split into attachment names and their paragraph
                        ' offsets, which are relative to the selection start.
                        worker.devidedAttachedContents(curHwp.UtilHwp.GetData(True), tmpAttachedNameList, tmpAttachedDataList, tmpAttachedEtcDataList, tmpParaList)

                        If tmpAttachedNameList.Count > 0 Then
                            Dim byuljiStr As String = ""
                            ' The header type decides which name prefix is kept: the "별표" prefix
                            ' for RC_ITEM_END and the "별지" prefix for RC_BYULJI_SIKIK. Names
                            ' without that prefix are skipped.
                            If curContentType = RevionPlanContextType.RC_ITEM_END Then
                                byuljiStr = "별표"
                            Else
                                byuljiStr = "별지"
                            End If

                            Dim tmpPlanName As String
                            Dim tmpPlanPara As Integer
                            For n As Integer = 0 To tmpAttachedNameList.Count - 1
                                tmpPlanName = ""
                                If tmpAttachedNameList.Count > n Then
                                    tmpPlanName = tmpAttachedNameList.Item(n)
                                End If

                                If Not tmpPlanName.Trim.StartsWith(byuljiStr) Then
                                    Continue For
                                End If

                                tmpPlanPara = 0
                                ' If there is no offset for this name, the entry falls back to the
                                ' section's first paragraph.
                                If tmpParaList.Count > n Then
                                    tmpPlanPara = tmpParaList.Item(n)
                                End If

                                btnList.Add(tmpPlanName)
                                listList.Add(0)
                                paraList.Add(startPara + tmpPlanPara)
                                posList.Add(0)

                            Next
                        End If

                    Case RevionPlanContextType.RC_JE_EI_MU, RevionPlanContextType.RC_JE_EI_MU_1, RevionPlanContextType.RC_JE_EI_MU_2
                        Dim builder As StringBuilder = New StringBuilder

                        builder.Append(curSelectContent)

                        ' The revision index descriptions are taken from the selected text and
                        ' passed to getRevicedIndexDescList together with frmMain's workspace
                        ' data.
                        Dim rtnList As List(Of String) = RevisionContentsUtil.getRevicedIndexDescList(frmMain.workspaceDataList, builder, False, , True)
                        If Not rtnList Is Nothing AndAlso rtnList.Count > 0 Then
                            Dim startListPara As Integer = 0
                            Dim tmpListPlanName As String

                            For Each tmpListPlanName In rtnList
                                ' Each description is looked up from the row where the previous
                                ' one was found, moving forward only. If no row starts with the
                                ' description, it reuses the last found row. Example: if the first
                                ' description is missing, it gets row 0, which is paragraph
                                ' startPara.
                                For z As Integer = startListPara To rowDataArray.Length - 1
                                    If rowDataArray(z).Trim.StartsWith(tmpListPlanName) Then
                                        startListPara = z
                                        Exit For
                                    End If
                                Next

                                btnList.Add(tmpListPlanName)
                                listList.Add(0)
                                paraList.Add(startPara + startListPara)
                                posList.Add(0)
                            Next
                        End If

                    Case RevionPlanContextType.RC_151, RevionPlanContextType.RC_152
                        Dim currentListPart As LawPartType = LawPartType.NONE
                        Dim parseAvaliable As Boolean = False

                        Dim curIdx As LawPartType
                        Dim curSubIdx1 As Integer
                        Dim curSubIdx2 As Integer

                        For ii As Integer = 0 To rowDataArray.Length - 1
                            Dim tmpRowStr As String = rowDataArray(ii)

                            ' After a row containing "개정)" after its first character, the
                            ' following rows are skipped. Skipping stops at a row containing "폐지)"
                            ' or "관계)", and that row is parsed normally.
                            If parseAvaliable Then
                                If tmpRowStr.IndexOf("폐지)") > 0 OrElse tmpRowStr.IndexOf("관계)") > 0 Then
                                    parseAvaliable = False
                                Else
                                    Continue For
                                End If
                            End If
                            curIdx = LawPartType.NONE
                            IndexParser.getIndexInfo(tmpRowStr, curIdx, curSubIdx1, curSubIdx2)

                            ' The first part type recognised in the section fixes the level that
                            ' is listed. Later rows of any other part type produce no entry.
                            If Not curIdx = LawPartType.NONE And currentListPart = LawPartType.NONE Then
                                currentListPart = curIdx
                            End If

                            If Not curIdx = LawPartType.NONE And currentListPart = curIdx Then
                                btnList.Add(IndexParser.getIndexDesc(curIdx, curSubIdx1, curSubIdx2))
                                listList.Add(0)
                                paraList.Add(startPara + ii)
                                posList.Add(0)
                            End If

                            If tmpRowStr.IndexOf("개정)") > 0 Then
                                parseAvaliable = True
                            End If
                        Next
                    Case Else
                        Dim tmpDataStr As String
                        Dim tmpDataStrType As LawPartType
                        Dim tmpDataStrArtNo As Integer
                        Dim tmpDataStrClauseNo As Integer
                        Dim oldPlanName As String = Nothing

                        For Each tmpDataStr In rowDataArray
                            IndexParser.PARSE_ITEM_FROM_ROW(tmpDataStr, curBtnParaStr, tmpDataStrType, tmpDataStrArtNo, tmpDataStrClauseNo)

                            ' The pattern is a character class, so a match needs only one of those
                            ' characters somewhere in the parsed label. Consecutive equal labels
                            ' are added once. Every entry here uses startPara, not the row's own
                            ' paragraph.
                            If tmpDataStr.Length > 0 AndAlso Not tmpDataStr.Substring(0, 1) = " " AndAlso Text.RegularExpressions.Regex.IsMatch(curBtnParaStr, "[편|장|절|관|조|별표|별지]") AndAlso Not oldPlanName = curBtnParaStr Then
                                btnList.Add(curBtnParaStr)
                                listList.Add(0)
                                paraList.Add(startPara)
                                posList.Add(0)

                                oldPlanName = curBtnParaStr
                            End If
                        Next
                End Select

                '리스트 목록이 없으면  자기자신을 추가한다.
                If btnList.Count = 0 Then
                    ' When nothing was listed, the header caption (with its spaces removed)
                    ' becomes the only item and points to the section start. The test uses the
                    ' total count, so entries already in a list passed in by the caller also
                    ' prevent this fallback.
                    btnList.Add(curBtnText)
                    listList.Add(0)
                    paraList.Add(startPara)
                    posList.Add(0)
                End If

            Catch ex As Exception
                ' Errors are logged and not rethrown. The lists may then hold only the entries
                ' added before the failure.
                UtilLog.DateLog(ex)
            Finally
                If Not curHwp Is Nothing Then
                    curHwp.Dispose()
                End If
            End Try
        End If

    End Sub

    Public Sub selectDtlIndex(ByVal btn As DevExpress.XtraEditors.SimpleButton, ByVal index As Integer)

        ' Reverses selectIndexDtl. It takes a caption from the detail list, finds its paragraph
        ' inside the same section range and saves that paragraph as the display position.
        Dim curHwpData As String = MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData

        Dim planContent As HwpRevisedLawPlan = New HwpRevisedLawPlan(Me.MainLawData.LawContentPlanType, Me.MainLawData.LawName, Me.MainLawData.LawTopType, Me.MainLawData.LawType, Me.MainLawData.LawCPTOFINM, Me.MainLawData.LawRevType, Me.MainLawData.LawLawTypeEtcName)
        Dim startList As Integer
        Dim startPara As Integer
        Dim endList As Integer
        Dim endPara As Integer

        Dim curContentType As RevionPlanContextType = RevionPlanContextType.RC_ALL
        Dim endContentType As RevionPlanContextType = RevionPlanContextType.RC_ALL
        Dim curBtnWrapPanel As FlowLayoutPanel = btn.Parent
        Dim curBtn1 As DevExpress.XtraEditors.SimpleButton = curBtnWrapPanel.Controls.Item(0)
        Dim curBtn2 As DevExpress.XtraEditors.SimpleButton = Nothing
        ' The start type mapping covers only four header kinds. For any other header,
        ' curContentType stays RC_ALL and the method does nothing.
        Dim curBtnText1 As String = curBtn1.Text.Trim().Replace(" ", "")

        If curBtnText1.Contains("제ㆍ개정이유") Then
            curContentType = RevionPlanContextType.RC_JE_EI_REASON
        ElseIf curBtnText1.Contains("제ㆍ개정문") Then
            curContentType = RevionPlanContextType.RC_JE_EI_MU
        ElseIf curBtnText1.Contains("부칙") Or curBtnText1.Contains("附則") Then
            curContentType = RevionPlanContextType.RC_151
        ElseIf curBtnText1.Contains("신구조문대비표") Then
            curContentType = RevionPlanContextType.RC_101
        End If

        If Not curContentType = RevionPlanContextType.RC_ALL Then
            Dim btnPanel As FlowLayoutPanel = curBtnWrapPanel.Parent

            Dim ctr As Windows.Forms.Control
            For Each ctr In btnPanel.Controls
                If ctr.Name.Contains("fl") And ctr.Tag = curBtnWrapPanel.Tag + 1 Then
                    curBtn2 = ctr.Controls.Item(0)
                    Exit For
                End If
            Next

            If Not curBtn2 Is Nothing Then
                Dim curBtnText2 As String = curBtn2.Text.Trim().Replace(" ", "")
                If curBtnText2.Contains("제ㆍ개정이유") Then
                    endContentType = RevionPlanContextType.RC_JE_EI_REASON
                ElseIf curBtnText2.Contains("제ㆍ개정문") Then
                    endContentType = RevionPlanContextType.RC_JE_EI_MU
                ElseIf curBtnText2.Contains("부칙") Or curBtnText2.Contains("附則") Then
                    endContentType = RevionPlanContextType.RC_151
                ElseIf curBtnText2.Contains("별표") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
                ElseIf curBtnText2.Contains("별지") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
                ElseIf curBtnText2.Contains("신구조문대비표") Then
                    endContentType = RevionPlanContextType.RC_101
                ElseIf curBtnText2.Contains("정원대비표") Then
                    endContentType = RevionPlanContextType.RC_102
                ElseIf curBtnText2.Contains("소관부서") Then
                    endContentType = RevionPlanContextType.RC_103
                ElseIf curBtnText2.Contains("서식") OrElse curBtnText2.Contains("별도") OrElse curBtnText2.Contains("부록") OrElse curBtnText2.Contains("별첨") OrElse curBtnText2.Contains("붙임") OrElse curBtnText2.Contains("양식") OrElse curBtnText2.Contains("부속서") Then
                    endContentType = RevionPlanContextType.RC_BYULPYUN  '별표 범위처리
                End If
            End If

            Dim curHwp As LEHwpEdit = New LEHwpEdit
            Dim curBtnParaStr As String = Nothing
            Dim curBtnDesc As String = btn.Text
            Dim curBtnParaNo As String = Nothing

            Try
                curHwp.SetData(curHwpData)
                ' Unlike selectIndexDtl, the stored paragraph numbers on the buttons are not used
                ' here. Both ends of the range always come from moveContents, or from MovePos(3)
                ' when there is no next section.
                planContent.moveContents(curHwp, curContentType, startList, startPara)
                If Not curBtn2 Is Nothing Then
                    planContent.moveContents(curHwp, endContentType, endList, endPara)
                Else
                    curHwp.UtilHwp.MovePos(3)
                    curHwp.UtilHwp.GetPos(endList, endPara)
                End If

                curHwp.UtilHwp.SetPos(0, startPara, 0)
                Dim tmpStartPara As Integer = startPara
                Dim tmpStartList As Integer = startList
                ' If no paragraph matches before endPara, targetIndex keeps its default of 0, and
                ' that value is saved as the position.
                Dim targetIndex As Integer
                If curContentType = RevionPlanContextType.RC_JE_EI_REASON Then
                    While startPara < endPara
                        curHwp.UtilHwp.MoveParaBegin()
                        curHwp.UtilHwp.GetTextPara(curBtnParaStr)

                        ' This uses the same numbered-heading rule as the listing. The whole
                        ' paragraph text must equal btn.Text exactly, with no trimming or space
                        ' removal on that side.
                        If curBtnParaStr.Length >= 2 AndAlso Not curBtnParaStr.Substring(0, 1) = " " AndAlso Not Val(curBtnParaStr.Substring(0, 2)) <= 0 AndAlso curBtnParaStr.Equals(curBtnDesc) Then
                            targetIndex = startPara
                            Exit While
                        Else
                            If curHwp.UtilHwp.hasTableObjectInLine(startPara) Then
                                curHwp.UtilHwp.MoveRight()
                                curHwp.UtilHwp.MoveRight()
                                curHwp.UtilHwp.MoveParaBegin()
                                curHwp.UtilHwp.GetTextPara(curBtnParaStr)
                                curBtnParaStr = curBtnParaStr.Trim
                                If Not curBtnParaStr = "" Then
                                    curHwp.UtilHwp.MoveParaBegin()
                                    curHwp.UtilHwp.MoveLeft()
                                    If curBtnParaStr.Equals(curBtnDesc) Then
                                        targetIndex = startPara
                                        Exit While
                                    End If
                                End If
                            End If
                            curHwp.UtilHwp.MoveNextPara()
                            startPara += 1
                        End If
                    End While
                Else
                    ' Each paragraph is parsed into a label, and the label is compared with the
                    ' caption. Paragraphs that start with a space or whose label has none of the
                    ' class characters are passed over.
                    While startPara < endPara
                        curHwp.UtilHwp.MoveParaBegin()
                        curHwp.UtilHwp.GetTextPara(curBtnParaStr)

                        curBtnParaNo = ""
                        Dim tmpParaType As LawPartType = LawPartType.NONE
                        Dim artNo As Integer = 0
                        Dim clauseNo As Integer = 0
                        IndexParser.PARSE_ITEM_FROM_ROW(curBtnParaStr, curBtnParaNo, tmpParaType, artNo, clauseNo)
                        If curBtnParaStr.Length > 0 AndAlso Not curBtnParaStr.Substring(0, 1) = " " AndAlso Text.RegularExpressions.Regex.IsMatch(curBtnParaNo, "[편|장|절|관|조|별표|별지]") AndAlso curBtnParaNo.Equals(curBtnDesc) Then
                            targetIndex = startPara
                            Exit While
                        Else
                            ' A caption equal to the section header is the self entry added by the
                            ' listing fallback, so it resolves to the section's first paragraph.
                            ' This check runs only inside the loop, so an empty range leaves
                            ' targetIndex at 0.
                            If (curBtnDesc.Trim().Replace(" ", "").Equals(curBtnText1)) Then
                                targetIndex = tmpStartPara
                                Exit While
                            End If

                            curHwp.UtilHwp.MoveNextPara()
                            startPara += 1
                        End If
                    End While
                End If

                MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData = curHwp.UtilHwp.GetData

                ' For comparison-table sections the target is stored as the list value with
                ' paragraph 0. All other sections store it as the paragraph with list 0. The
                ' header text is checked here without space removal.
                If btn.Parent.Controls.Item(0).Text.Contains("신구조문대비표") Then
                    MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalList = targetIndex
                    MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalPara = 0
                Else
                    MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalList = 0
                    MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalPara = targetIndex
                End If
                MainLawData.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpOriginalPos = 0
            Catch ex1 As Threading.ThreadInterruptedException
            Catch ex2 As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
                If Not curHwp Is Nothing Then
                    curHwp.Dispose()
                End If
            End Try
        End If
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Set on the first Dispose call. The class owns no resources of its own: each method disposes
    ''' its own editor, and MainLawData is not released here.
    ''' </summary>
    Private disposedValue As Boolean ' 중복 호출을 검색하려면

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Both branches are empty, so this method only records that disposal has happened.
        ' Repeated calls are harmless.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub


    ' Visual Basic에서 삭제 가능한 패턴을 올바르게 구현하기 위해 추가한 코드입니다.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 이 코드를 변경하지 마십시오. 위의 Dispose(ByVal disposing As Boolean)에 정리 코드를 입력하십시오.
        Dispose(True)
        ' No finalizer is declared in this class, so this call has no effect on its cleanup.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
