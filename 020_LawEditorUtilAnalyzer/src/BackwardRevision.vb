' Drives the revision-text analysis stage for one law document through four overridden steps:
' build parsed structures from the HWP texts held in AzData, analyze the revision commands, render
' the revised, current and comparison HWP views, and finish with title updates and bundling. Each
' step branches on the main law's revision type. Commandinclude and Frame documents only strip,
' style and store the revision text, while every other type runs the longer Rev helpers. All state
' flows through AzData: the create step fills the parsers in revCoreData, later steps read them,
' and the print step writes the per-view LawViewHwpData slots that the final step reads back. Each
' HWP edit runs in a temporary LEHwpEdit control that the same method creates and disposes.
Imports LawEditor.Biz
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com

''' <summary>
''' 설명 : 개정문 분석 클래스
''' </summary>
''' <remarks></remarks>
Partial Public Class BackwardRevision
    Inherits ProcessManager

    ''' <summary>
    ''' Hands the analyzer data to the base class; every method below reads and writes its working
    ''' state through AzData rather than through fields of its own.
    ''' </summary>
    Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' Fills HwpRevHwpData directly for the Commandinclude and Frame types. Every other type
    ''' instead runs the parsers over the current and revision texts.
    ''' </summary>
    Friend Overrides Sub StructCreate()

        ' For Commandinclude and Frame the revision text itself becomes the revised HWP, so no
        ' current-text parse is run here.
        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.Commandinclude, LawRevType.Frame
                AzData.HwpRevHwpData = StructCreateALLRev(AzData.HwpRevContHwpData)
            Case Else
                StructCreateRev()
        End Select

        ' The progress bar only advances when LoadingHelper.bFirstShow is set. Both create paths
        ' first step to 60 inside their helpers, then to 100 here.
        If LoadingHelper.bFirstShow Then LoadingHelper.ProgressBarPerformStep(100)
    End Sub

    ''' <summary>
    ''' Runs command analysis only for non-Commandinclude types. In a second or third pass of a
    ''' RevisionCompare job it then rebuilds the user intents for the current view from the diff
    ''' results.
    ''' </summary>
    Friend Overrides Sub StructDataDiff()

        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.Commandinclude, LawRevType.Frame
                '미개정의 경우 대비표 데이터 생성작업 없음
            Case Else
                StructDataDiffRev()
        End Select

        ' This intent rebuild runs for every revision type, including Commandinclude and Frame, as
        ' long as the pass and sub work type match.
        If (AzData.analyzerType = LawAnalyzerType._2ndAnalyze Or AzData.analyzerType = LawAnalyzerType._3rdAnalyze) AndAlso AzData.m_subw_type = LawWorkDetType.RevisionCompare Then '개정 둘째의 경우

            Try
                '2011-01-07 아래 내용 이동..
                '2011-01-20 LawAnalyzerType._3rdAnalyze 추가 -로직동일함.
                Dim i As Integer = 0
                ' Walks the list backwards so RemoveAt does not shift items that are still to be
                ' visited. With intents [A, B, C] where A and B match the view, it removes B at
                ' index 1, then A at index 0, and keeps C.
                For i = AzData.ViewMainLawData.LawViewUserIntent.Count - 1 To 0 Step -1
                    Dim intent1 As FrameWork.Com.LawViewUserIntent = AzData.ViewMainLawData.LawViewUserIntent.Item(i)
                    If (AzData.viewType = intent1.workViewType) Then
                        AzData.ViewMainLawData.LawViewUserIntent.RemoveAt(i)
                    End If
                Next

                ' Only intents of the current view type were removed above; those of other views
                ' stay. New intents are appended after them, and duplicates are skipped inside
                ' mapToUserIntent.
                mapUserIntentFromBody(AzData.revCoreData, AzData.ViewMainLawData.LawViewUserIntent)
            Catch ex As Exception
                ' Any failure in the rebuild is only logged, so the diff step still completes with
                ' whatever intents were already added.
                UtilLog.DateLog("[ERROR] " & ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Publishes the rendered HWP data into the view slots. Commandinclude and Frame only fill the
    ''' Revision slot; the other types go through StructDataPrintRev.
    ''' </summary>
    Friend Overrides Sub StructDataPrint()

        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.Commandinclude, LawRevType.Frame
                ' GetLawData("") looks up the sub data for the current view type; when it returns
                ' Nothing, the revised text is silently not stored.
                Dim lawDataSub As [Structure].View.LawViewMainLawDataSub = _
                    AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("")

                If lawDataSub IsNot Nothing Then
                    lawDataSub.LawViewHwpData(LawWorkDetType.Revision).HwpData = AzData.HwpRevHwpData
                End If

            Case Else
                StructDataPrintRev()
        End Select

    End Sub

    ''' <summary>
    ''' The closing step runs DataEtcProcessRev for the full revision types; Commandinclude and
    ''' Frame have no closing work.
    ''' </summary>
    Friend Overrides Sub DataEtcProcess()

        Select Case AzData.ViewMainLawData.LawRevType
            Case LawRevType.Commandinclude, LawRevType.Frame
                '미개정은 별도의 나머지공정 없음
            Case Else
                DataEtcProcessRev()
        End Select

    End Sub


#Region "개정문 PART"

    ''' <summary>
    ''' Turns the raw revision text into the stored revised text for Commandinclude and Frame
    ''' documents. It also feeds that text to the Revision parser, so revCoreData holds its
    ''' structure for the later steps.
    ''' </summary>
    Private Function StructCreateALLRev(ByVal HwpRevContHwpData As String) As String

        Dim RevCont As String = ""

        Dim revisionClass As New RevisionCommandUtil(AzData.workspaceDataList, AzData.ViewMainLawData)
        ' The title is removed before styling, so LawBonSimpleStyle and the parser only see the
        ' body text.
        RevCont = revisionClass.DeleteTitleHwp(HwpRevContHwpData)
        ' Styling uses the current user intent list, so intents present at this point shape the
        ' returned text.
        RevCont = [Structure].StyleLawBodyImpl.LawBonSimpleStyle(RevCont, AzData.ViewMainLawData.LawViewUserIntent, LawWorkDetType.Revision)

        If LoadingHelper.bFirstShow Then LoadingHelper.ProgressBarPerformStep(60)
        ' Parsing is a side effect on revCoreData; the caller only receives the styled string and
        ' assigns it to HwpRevHwpData.
        AzData.revCoreData.getDocumentParser(LawWorkDetType.Revision, AzData.viewType).toObject(RevCont)

        Return RevCont

    End Function

    ''' <summary>
    ''' Prepares the current and revision-content texts and loads three parsers: Original and
    ''' Revision, both from the current text, and RevisionCompare from the revision content. It then
    ''' checks that revision commands were found.
    ''' </summary>
    Private Sub StructCreateRev()
        ''★특수문자 처리 ★--------------------------------------------------------------------------
        Dim textCorrector As New [Structure].TextCorrectUtil
        ' Special characters are normalised in both texts before any parsing, so the parsers and
        ' later text searches see the same character forms.
        AzData.HwpCurHwpData = textCorrector.updateSpecCharsHwp(AzData.HwpCurHwpData)
        AzData.HwpRevContHwpData = textCorrector.updateSpecCharsHwp(AzData.HwpRevContHwpData)
        ''★-------------------------------------------------------------------------------------------

        ''현행조문의 경우 전부 주석 제거
        AzData.HwpCurHwpData = [Structure].UtilLawStyle.StyleRemoveWork(AzData.HwpCurHwpData)

        ''파서생성----------------------------------------------------------------------------------
        '현행조문 파서
        AzData.revCoreData.getDocumentParser(LawWorkDetType.Original, AzData.viewType).toObject(AzData.HwpCurHwpData)
        '개정조문 파서
        AzData.revCoreData.getDocumentParser(LawWorkDetType.Revision, AzData.viewType).toObject(AzData.HwpCurHwpData)

        '개정문 파서 
        AzData.HwpRevContHwpData = [Structure].HwpRevisedCommand.StyleRevCont(AzData.HwpRevContHwpData)
        ' The whole intent list is emptied here, across all view types, before the RevisionCompare
        ' parser runs. This differs from the per-view removal in StructDataDiff.
        AzData.ViewMainLawData.LawViewUserIntent.Clear()
        ' The Revision parser was loaded with the current text above, not with the revision
        ' content. The revision content only reaches the RevisionCompare parser here, after
        ' StyleRevCont has been applied to it.
        AzData.revCoreData.getDocumentParser(LawWorkDetType.RevisionCompare, AzData.viewType, True).toObject(AzData.HwpRevContHwpData, False, True)
        ''---------------------------------------------------------------------------------------------


        ''개정문이 없을 경우에 대한 메세지----------------------------------------------------------------
        If AzData.revCoreData.m_view_type = LawViewType.Main AndAlso AzData.revCoreData.m_revl_grp_list.FindAll(Function(x As RevCommandGroup) (x.m_revl_indi_type = RevCommandDescType.CommandDesc)).Count = 0 Then

            ' Only in the main view, and only when no command group has the CommandDesc type, the
            ' user is asked whether to stop. Yes aborts the whole analysis through an ExceptionLaw
            ' carrying "ExecCancel"; No continues with an empty command set.
            Dim resultMsg As Windows.Forms.DialogResult = messageHelper.openMessageYesNo("개정지시문이 없습니다. 실행을 중단하시겠습니까?", "개정본문 작성")
            If resultMsg = Windows.Forms.DialogResult.Yes Then
                Throw New FrameWork.Com.ExceptionLaw("ExecCancel")
            End If
        ElseIf (AzData.revCoreData.m_view_type = LawViewType.Sihang Or AzData.revCoreData.m_view_type = LawViewType.Tabel) Then
            ' For Sihang or Tabel views, initAttachList is called for both attachment types on the
            ' same group list, whichever of the two views is active.
            initAttachList(LawViewType.Sihang, AzData.revCoreData.m_revl_grp_list)
            initAttachList(LawViewType.Tabel, AzData.revCoreData.m_revl_grp_list)
        End If
        ''---------------------------------------------------------------------------------------------

        ''개정문 대비표일 경우 원문 테이블 데이터 매핑
        If AzData.m_subw_type = LawWorkDetType.CompareTable Then
            ' Only a CompareTable sub work maps the original table data from HwpNewOrgHwpData into
            ' revCoreData, ahead of the diff and print steps that use it.
            [Structure].HwpRevisedCompareTable.setOrgTable(AzData.revCoreData, AzData.HwpNewOrgHwpData)
        End If

        If LoadingHelper.bFirstShow Then LoadingHelper.ProgressBarPerformStep(60)

    End Sub

    ''' <summary>
    ''' Renders the revised text through the inverse transformation, then either splices the addenda
    ''' into it for the Jo view, or builds the coloured current text, the redrawn intents and the
    ''' comparison data for the main view. Other view types only set HwpRevHwpData.
    ''' </summary>
    Private Sub StructDataPrintRev()
        '미개정일 경우에 대한 것이 아니므로..
        Try
            '역변환모듈CLASS에 HWP데이터를 넘겨주고, 역변환모듈CLASS에서는 HWP데이터를 생성해주고, StringForm에서 해당 HWP데이터를 갖고 온다.
            Dim inTrans As [Structure].ITransUtil = Nothing

            ' The factory receives the current text and the parsed core data; the empty third
            ' argument is passed as is.
            inTrans = [Structure].ITransFactory.ITransUtilCreate(AzData.HwpCurHwpData, AzData.revCoreData, "")

            ' HwpRevHwpData is replaced by the result for every view type before the per-view
            ' branches below use it.
            AzData.HwpRevHwpData = inTrans.InverseTransformation(AzData.viewType)


            '항/호/목 개정인 경우 별도처리
            If AzData.viewType = LawViewType.Jo Then
                ' Jo view path: the Revision slot is set first, so it keeps the plain transformed
                ' text if anything in the addenda splice fails.
                Dim lawDataSub As [Structure].View.LawViewMainLawDataSub = _
                    AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("")

                lawDataSub.LawViewHwpData(LawWorkDetType.Revision).HwpData = AzData.HwpRevHwpData

                ' Two scratch controls are needed: HwpCtrlTmp builds the output on top of the
                ' template, and HwpCtrlRevCont is only read to find and copy the addenda block.
                Dim HwpCtrlTmp As New FrameWork.HwpControl.LEHwpEdit
                Dim HwpCtrlRevCont As New FrameWork.HwpControl.LEHwpEdit
                Try
                    ' The template document is opened read-only from the document folder. The
                    ' transformed revision text is appended to it, so the output carries the
                    ' template's setup.
                    HwpCtrlTmp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.modeReadOnly)

                    HwpCtrlTmp.UtilHwp.appendHwpData(AzData.HwpRevHwpData)

                    HwpCtrlRevCont.UtilHwp.SetData(AzData.HwpRevContHwpData)
                    ' The last paragraph index bounds both the paragraph walk below and the block
                    ' copied when an addenda heading is found.
                    Dim nLastRevContPara As Integer = HwpCtrlRevCont.UtilHwp.getLastPara()

                    Dim nRevContStartPos As Integer
                    Dim nRevContEndPos As Integer

                    ' The walk starts at the top of the revision content and visits one paragraph
                    ' per iteration.
                    HwpCtrlRevCont.UtilHwp.MoveFileTop()

                    Dim loopCnt As Integer = 0

                    Do While True
                        ' After UtilString.removeBlank, a paragraph counts as an addenda heading
                        ' only if "부칙" sits at index 0. Text that merely contains the word further
                        ' in does not match.
                        Dim nCurrPara As Integer = HwpCtrlRevCont.UtilHwp.GetPara()
                        Dim sCurrText As String = HwpCtrlRevCont.UtilHwp.GetParaText()

                        If UtilString.removeBlank(sCurrText).IndexOf("부칙") = 0 Then
                            '부칙 시작 파라
                            Dim revisedCommand As New [Structure].HwpRevisedCommand
                            ' Looks in the output document for an addenda block that is already
                            ' there. Start and end come back through the two ByRef positions.
                            revisedCommand.getContPosHwp(HwpCtrlTmp, RevionCommandContextType.BuChik, nRevContStartPos, nRevContEndPos)

                            '기존에 부칙이 있을경우.. 지우고 다시 넣어준다.
                            If nRevContStartPos > 0 And nRevContEndPos > nRevContStartPos Then
                                '선택 및 삭제
                                HwpCtrlTmp.UtilHwp.SelectBlock(nRevContStartPos, nRevContEndPos)
                                ' An existing addenda block is deleted only when the start is
                                ' positive and the end lies after it. Otherwise nothing is
                                ' removed, and the new block is simply appended.
                                HwpCtrlTmp.UtilHwp.Delete()
                            End If

                            ' The new block always goes at the end of the document.
                            HwpCtrlTmp.UtilHwp.MoveFileBottom()
                            ' A non-empty final paragraph gets two line breaks after its end, so
                            ' the appended addenda start on a paragraph of their own after a blank
                            ' line.
                            If HwpCtrlTmp.UtilHwp.GetParaText.Length > 0 Then
                                HwpCtrlTmp.UtilHwp.MoveParaEnd()
                                HwpCtrlTmp.UtilHwp.InsertText(vbNewLine & vbNewLine)
                            End If

                            ' Everything from the heading paragraph to the last paragraph of the
                            ' revision content is selected, and the data GetData(True) returns for
                            ' it is appended to the output.
                            HwpCtrlRevCont.UtilHwp.SelectBlock(nCurrPara, nLastRevContPara)
                            HwpCtrlTmp.UtilHwp.appendHwpData(HwpCtrlRevCont.UtilHwp.GetData(True))

                            ' The Revision slot is overwritten with the whole output document. A
                            ' later matching heading would repeat the delete-and-append and
                            ' overwrite it again.
                            lawDataSub.LawViewHwpData(LawWorkDetType.Revision).HwpData = HwpCtrlTmp.UtilHwp.GetData
                        End If

                        ' The walk stops at the last paragraph, or once loopCnt passes 10000. The
                        ' count keeps the loop finite if MoveNextPara ever stops advancing.
                        If nCurrPara >= nLastRevContPara Or loopCnt > 10000 Then
                            Exit Do
                        End If

                        loopCnt = loopCnt + 1

                        HwpCtrlRevCont.UtilHwp.MoveNextPara()
                    Loop

                Catch ex As Exception
                    ' Errors in the splice are logged and the method returns without rethrowing,
                    ' so the caller continues with the Revision slot as it stood.
                    UtilLog.DateLog(ex)
                    Exit Sub
                Finally
                    ' Both scratch controls are disposed on every exit path, including the early
                    ' return from the Catch.
                    HwpCtrlRevCont.Dispose()
                    HwpCtrlTmp.Dispose()
                End Try

                ' The Jo view ends here and never reaches the main-view comparison code below.
                Exit Sub
            End If


            '★개정대비표 생성★--------------------------------------------------------------------------
            If AzData.viewType = LawViewType.Main Then
                ' Main view: the current text is replaced by its coloured copy, with deleted and
                ' changed parts in red and moved articles shaded. This must happen before it is
                ' stored in the Original slot.
                AzData.HwpCurHwpData = CreRevContCurJo(AzData.HwpCurHwpData, AzData.revCoreData)

                Dim HwpCtrlRev As FrameWork.HwpControl.LEHwpEdit = Nothing
                Dim rangeChange As [Structure].LawViewMainUtilRangeChange = Nothing
                Try
                    Dim lawDataSub As [Structure].View.LawViewMainLawDataSub = Nothing
                    HwpCtrlRev = New FrameWork.HwpControl.LEHwpEdit()
                    rangeChange = New [Structure].LawViewMainUtilRangeChange(AzData.ViewMainLawData)

                    '개정조문에 사용자 의도 표시를 다시 그린다.
                    HwpCtrlRev.UtilHwp.SetData(AzData.HwpRevHwpData)
                    ' Intent marks are redrawn on the revised text inside a scratch control. The
                    ' editor's Cancel action is run before the data is read back into
                    ' HwpRevHwpData.
                    rangeChange.redrawAllIntent(HwpCtrlRev)
                    HwpCtrlRev.UtilHwp.HwpRun("Cancel")
                    AzData.HwpRevHwpData = HwpCtrlRev.UtilHwp.GetData()

                    ' Original, Revision and RevisionCompare slots are all written from AzData, so
                    ' the three views stay in step after this call.
                    lawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("")
                    lawDataSub.LawViewHwpData(LawWorkDetType.Original).HwpData = AzData.HwpCurHwpData
                    lawDataSub.LawViewHwpData(LawWorkDetType.Revision).HwpData = AzData.HwpRevHwpData
                    lawDataSub.LawViewHwpData(LawWorkDetType.RevisionCompare).HwpData = AzData.HwpRevContHwpData


                    ' A RevisionCompare job fills the CompareTable slot from the first page of the
                    ' compare-table helper. Any other job rebuilds the detailed revision content
                    ' and overwrites the RevisionCompare slot that was just set.
                    If AzData.m_subw_type = LawWorkDetType.RevisionCompare Then
                        lawDataSub.LawViewHwpData(LawWorkDetType.CompareTable).HwpData = AzData.revCoreData.m_revc_help.getHwp(LawWorkDetType.CompareTable, 0)
                    Else
                        Dim revisedCommand As New [Structure].HwpRevisedCommand
                        AzData.HwpRevContHwpData = CStr(revisedCommand.getRevContDetailHwp(AzData.revCoreData, AzData.HwpRevContHwpData, AzData.viewType))
                        lawDataSub.LawViewHwpData(LawWorkDetType.RevisionCompare).HwpData = AzData.HwpRevContHwpData
                    End If

                Catch ex As Exception
                    UtilLog.DateLog(ex)
                    ' Unlike the Jo branch, a failure here is rethrown after logging. The Finally
                    ' block still disposes whichever helper objects were created.
                    Throw ex
                Finally
                    If Not HwpCtrlRev Is Nothing Then
                        HwpCtrlRev.Dispose()
                    End If
                    If Not rangeChange Is Nothing Then
                        rangeChange.Dispose()
                    End If
                End Try
            End If

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            '상위로 다시 넘겨줌.
            UtilLog.DateLog(ex)

            ' Thread abort and interrupt exceptions are caught without logging or rethrowing.
            ' Every other error is logged and passed up to the caller.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs the revision analyzer over the parsed commands. For a CompareTable job it then deletes
    ''' the command paragraphs from the revision content. In Sihang and Tabel views it also splits
    ''' multi-target attachment commands and attaches their header text.
    ''' </summary>
    Private Sub StructDataDiffRev()
        '미개정일 경우에 대한 것이 아니므로..
        Dim compareStruct As New Diff.RevisionAnalyzer

        ' The third argument to analyzeCommand is True only in the main view; both branches pass
        ' the same core data and sub work type.
        If AzData.viewType = LawViewType.Main Then
            ''★대비표 제거-------------------------------------------------------------------------------
            compareStruct.analyzeCommand(AzData.revCoreData,
                                         AzData.m_subw_type,
                                         True)

        Else
            ''★대비표 제거-------------------------------------------------------------------------------
            compareStruct.analyzeCommand(AzData.revCoreData, AzData.m_subw_type, False)
        End If

        ' Only a CompareTable job strips the command paragraphs from the revision content.
        If AzData.m_subw_type = LawWorkDetType.CompareTable Then

            ' The sub-type description is passed to findCommandPara. For a Decree with a non-empty
            ' m_docm_subn, it is replaced by that value with "령" appended.
            Dim strLawSubTypeFullDesc As String = UtilContents.getLawSubTypeFullDesc(AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_docm_etcn)
            If AzData.revCoreData.m_docm_type = LawType.Decree Then
                If AzData.revCoreData.m_docm_subn IsNot Nothing AndAlso AzData.revCoreData.m_docm_subn.Length > 0 Then
                    strLawSubTypeFullDesc = AzData.revCoreData.m_docm_subn & "령"
                End If
            End If

            ' The command helper is built from the document's name, group, type, sub name,
            ' revision type and etc field, and gets its title set from revCoreData before
            ' searching.
            Dim revisedCommand As New [Structure].HwpRevisedCommand(AzData.revCoreData.m_doc_name, _
                                                                    AzData.revCoreData.m_docm_grp, _
                                                                    AzData.revCoreData.m_docm_type, _
                                                                    AzData.revCoreData.m_docm_subn, _
                                                                    AzData.revCoreData.m_rev_type, _
                                                                    AzData.revCoreData.m_docm_etcn)
            '개정문 파서에 법령서브타입서식 설정..
            revisedCommand.setRevisionTitle(AzData.revCoreData)

            '★ 개정문 대비표 DATA에서 개정지시문 제거★------------------------------------------------
            Dim HwpCtrlRevCont As New FrameWork.HwpControl.LEHwpEdit
            Try
                ' The revision content is loaded into a scratch control so the command paragraphs
                ' can be located and removed by position.
                HwpCtrlRevCont.SetData(AzData.HwpRevContHwpData)

                Dim nStartPara As Integer
                Dim nCommandStartPara As Integer
                Dim nCommandEndPara As Integer
                Dim nStartPos As Integer

                Dim allPartTermList As List(Of String) = [Structure].LawUtil.getAllPartTermList(AzData.revCoreData)
                ' findCommandPara returns the paragraph range of the command through ByRef
                ' arguments. The part-term list from the core data is passed along for the search.
                Dim bFoundCommand As Boolean = revisedCommand.findCommandPara(HwpCtrlRevCont, AzData.viewType, strLawSubTypeFullDesc, nStartPara, nCommandStartPara, nStartPos, nCommandEndPara, allPartTermList)
                If bFoundCommand Then
                    '지시문 삭제
                    HwpCtrlRevCont.UtilHwp.SelectBlock(nCommandStartPara, 0, nCommandEndPara, 0)
                    ' The block from the command's first paragraph at offset 0 to its end
                    ' paragraph at offset 0 is deleted.
                    HwpCtrlRevCont.UtilHwp.Delete()

                    ' HwpRevContHwpData changes only when a command was found; otherwise it is
                    ' left exactly as loaded.
                    AzData.HwpRevContHwpData = HwpCtrlRevCont.UtilHwp.GetData
                End If
            Catch ex As Threading.ThreadAbortException
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Exception
                ' Thread abort and interrupt are swallowed; every other error is rethrown after
                ' the control is disposed in Finally.
                Throw ex
            Finally
                HwpCtrlRevCont.Dispose()
            End Try
        End If

        '가비지 DATA 제거 : V모드 별표, 별지
        If AzData.revCoreData.m_revl_grp_list IsNot Nothing AndAlso AzData.revCoreData.m_revl_grp_list.Count > 0 AndAlso _
            (AzData.viewType = LawViewType.Sihang Or AzData.viewType = LawViewType.Tabel) Then
            ' The splitting below runs only in Sihang or Tabel views, and only when the core data
            ' holds at least one command group.
            Dim revisedCommand As New [Structure].HwpRevisedCommand

            ' Split-off groups are collected here and added only after the backward walk, so they
            ' are never revisited and never shift the indices being removed.
            Dim moveCommandPartList As New List(Of RevCommandGroup)
            ' Groups are walked from the end because an emptied group is removed with RemoveAt(i)
            ' during the walk.
            For i As Integer = AzData.revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim cmmd_grup As [Structure].RevCommandGroup = AzData.revCoreData.m_revl_grp_list(i)
                ' Only Sihang and Tabel groups are processed. A group whose part list is Nothing
                ' or empty is left in place, since the removal check sits inside that test.
                If cmmd_grup.DocumentType = CommandDocumentType.Sihang Or _
                    cmmd_grup.DocumentType = CommandDocumentType.Tabel Then
                    If cmmd_grup.m_revl_indi_list IsNot Nothing AndAlso cmmd_grup.m_revl_indi_list.Count > 0 Then
                        Dim cmmd_part As [Structure].RevCommandPart
                        Dim bHasHang As Boolean
                        For k As Integer = cmmd_grup.m_revl_indi_list.Count - 1 To 0 Step -1
                            cmmd_part = cmmd_grup.m_revl_indi_list(k)
                            cmmd_part.m_doc_type = cmmd_grup.DocumentType

                            ' A part qualifies for splitting only when its command text contains
                            ' the AsBelowAttached preserved text. It must also be Moum or Amdt,
                            ' have NoArea, and name at least one target.
                            bHasHang = False
                            '['별표 제1호의3'의 다음에 ... ]
                            If cmmd_part.m_rev_indi.ToString().Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
                                bHasHang = True
                            End If


                            If (cmmd_part.m_rev_type = LawRevPartType.Moum Or cmmd_part.m_rev_type = LawRevPartType.Amdt) Then
                                If cmmd_part.m_rev_area = LawRevPartArea.NoArea AndAlso cmmd_part.m_indx_desc_list IsNot Nothing AndAlso cmmd_part.m_indx_desc_list.Count >= 1 Then
                                    ' Each named target becomes its own group holding one part.
                                    ' The group and part fields are copied from the originals, the
                                    ' part keeps only that one target and is flagged with
                                    ' m_has_root_rev.
                                    If bHasHang Then
                                        For Each strHangNo As String In cmmd_part.m_indx_desc_list

                                            Dim cmmd_grup_new As New RevCommandGroup
                                            Dim cmmd_part_new As New RevCommandPart

                                            cmmd_grup_new.DocumentType = cmmd_grup.DocumentType
                                            cmmd_grup_new.m_grp_indx = cmmd_grup.m_grp_indx
                                            cmmd_grup_new.m_rev_indi_sbr = cmmd_grup.m_rev_indi_sbr
                                            cmmd_grup_new.m_revl_hwp_data = cmmd_grup.m_revl_hwp_data
                                            cmmd_grup_new.m_revl_indi_type = cmmd_grup.m_revl_indi_type
                                            cmmd_grup_new.RevProcessType = cmmd_grup.RevProcessType

                                            cmmd_part_new.m_rev_indi = cmmd_part.m_rev_indi
                                            cmmd_part_new.m_doc_type = cmmd_part.m_doc_type
                                            cmmd_part_new.m_rev_type = cmmd_part.m_rev_type
                                            cmmd_part_new.m_rev_area = cmmd_part.m_rev_area
                                            cmmd_part_new.m_map_key = cmmd_part.m_map_key

                                            cmmd_part_new.m_indx_desc_list = New List(Of String)
                                            cmmd_part_new.m_indx_desc_list.Add(strHangNo)
                                            cmmd_part_new.m_has_root_rev = True

                                            ' The target's prefix sets the new part's document
                                            ' type: "별표" gives Sihang, "별지" gives Tabel and "제"
                                            ' gives Jo. Any other prefix keeps the type copied
                                            ' from the original part. Targets ["별표 1", "별지 2"]
                                            ' thus yield one Sihang group and one Tabel group.
                                            If strHangNo.StartsWith("별표") Then
                                                cmmd_part_new.m_doc_type = CommandDocumentType.Sihang
                                            ElseIf strHangNo.StartsWith("별지") Then
                                                cmmd_part_new.m_doc_type = CommandDocumentType.Tabel
                                            ElseIf strHangNo.StartsWith("제") Then
                                                cmmd_part_new.m_doc_type = CommandDocumentType.Jo
                                            End If

                                            cmmd_grup_new.m_revl_indi_list = New List(Of RevCommandPart)

                                            cmmd_grup_new.m_revl_indi_list.Add(cmmd_part_new)
                                            moveCommandPartList.Add(cmmd_grup_new)
                                        Next

                                        ' The original multi-target part is removed only after all
                                        ' its targets were copied out. Walking parts backwards
                                        ' keeps RemoveAt(k) from skipping any.
                                        cmmd_grup.m_revl_indi_list.RemoveAt(k)
                                    End If
                                End If
                            End If
                        Next
                        ' A group that lost every part to splitting is dropped. Its targets now
                        ' live in the new groups appended below.
                        If cmmd_grup.m_revl_indi_list.Count = 0 Then
                            AzData.revCoreData.m_revl_grp_list.RemoveAt(i)
                        End If
                    End If
                End If
            Next

            If moveCommandPartList.Count > 0 Then
                ' The new single-target groups go to the end of the list, after all the groups
                ' that were kept.
                AzData.revCoreData.m_revl_grp_list.AddRange(moveCommandPartList)
            End If

            Dim listRevContBody As New List(Of String)
            Dim listDiffHeader As New List(Of String)
            Dim listRevContHead As New List(Of String)

            ' devidedAttachedText fills three lists from the revision content, and the loop below
            ' reads them by the same index. The empty integer list is passed as a throwaway
            ' argument.
            revisedCommand.devidedAttachedText(AzData.HwpRevContHwpData, listRevContBody, listDiffHeader, listRevContHead, New List(Of Integer))
            ' Only Sihang or Tabel groups with exactly one part are matched, which includes every
            ' group created by the split above.
            For Each cmmd_grup As [Structure].RevCommandGroup In AzData.revCoreData.m_revl_grp_list
                If (cmmd_grup.DocumentType = CommandDocumentType.Sihang Or _
                    cmmd_grup.DocumentType = CommandDocumentType.Tabel) AndAlso _
                    cmmd_grup.m_revl_indi_list IsNot Nothing AndAlso cmmd_grup.m_revl_indi_list.Count = 1 Then

                    Dim cmmd_part As [Structure].RevCommandPart
                    cmmd_part = cmmd_grup.m_revl_indi_list(0)

                    For i As Integer = 0 To listRevContBody.Count - 1
                        Dim RevContBody As String = listRevContBody.Item(i)
                        ' A group matches a body entry when its part's first target equals that
                        ' entry exactly. With several equal entries, the last one's header data
                        ' wins.
                        If cmmd_part.m_indx_desc_list(0) = RevContBody AndAlso listDiffHeader.Count > i Then
                            cmmd_grup.m_cont_hwp_data = listDiffHeader.Item(i)

                            ' The head text replaces the group's Header only when it is not blank
                            ' after trimming; otherwise any earlier Header stays.
                            If listDiffHeader.Count > i AndAlso listRevContHead.Item(i).Trim.Length > 0 Then
                                cmmd_grup.Header = New System.Text.StringBuilder(listRevContHead.Item(i))
                            End If
                        End If
                    Next

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' For a main-view CompareTable job, rewrites the command title inside the stored
    ''' RevisionCompare HWP. BundleRevision then runs for every job that takes this path.
    ''' </summary>
    Private Sub DataEtcProcessRev()
        ''대비표 타겟인경우 원문 테이블 데이터 설정해 준다.
        If AzData.revCoreData.m_view_type = LawViewType.Main And AzData.m_subw_type = LawWorkDetType.CompareTable Then
            Dim HwpCtrlRevCont As New FrameWork.HwpControl.LEHwpEdit
            Try

                ' Reads the RevisionCompare slot that StructDataPrintRev filled, so the print step
                ' must already have stored it.
                HwpCtrlRevCont.UtilHwp.SetData((AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.RevisionCompare).HwpData))
                Dim revisionCommand As [Structure].HwpRevisedCommand = Nothing
                revisionCommand = New [Structure].HwpRevisedCommand(AzData.revCoreData.m_doc_name, _
                                                                        AzData.revCoreData.m_docm_grp, _
                                                                        AzData.revCoreData.m_docm_type, _
                                                                        AzData.revCoreData.m_docm_subn, _
                                                                        AzData.revCoreData.m_rev_type, _
                                                                        AzData.revCoreData.m_docm_etcn)

                ' updateCommandTitle edits the loaded document in place, and the result is written
                ' back to the same slot.
                revisionCommand.updateCommandTitle(HwpCtrlRevCont)


                AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.RevisionCompare).HwpData = HwpCtrlRevCont.UtilHwp.GetData

            Catch ex As Threading.ThreadAbortException
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            Finally
                HwpCtrlRevCont.Dispose()
            End Try

        End If

        ''묶음 플레그
        BundleRevision()

    End Sub

    ''' <summary>
    ''' Walks every command group, part, revised law part, diff property and word change. Only
    ''' changed or inserted wording with non-blank revised text becomes user intents, through
    ''' mapToUserIntent.
    ''' </summary>
    Private Sub mapUserIntentFromBody(ByVal revCoreData As [Structure].RevCoreData, ByRef intentList As List(Of FrameWork.Com.LawViewUserIntent))

        Try
            Dim cmmd_grup As [Structure].RevCommandGroup
            Dim cmmd_part As [Structure].RevCommandPart
            Dim lawPart As [Structure].LawPart

            ' Groups or parts with a Nothing list are skipped rather than treated as errors.
            For Each cmmd_grup In revCoreData.m_revl_grp_list
                If cmmd_grup.m_revl_indi_list Is Nothing Then Continue For
                For Each cmmd_part In cmmd_grup.m_revl_indi_list
                    If cmmd_part.m_revv_law_list Is Nothing Then Continue For
                    For Each lawPart In cmmd_part.m_revv_law_list
                        ' Count is used as a condition here, so any non-zero number of diff
                        ' properties passes.
                        If lawPart.m_diff_prop_list IsNot Nothing AndAlso lawPart.m_diff_prop_list.Count Then

                            ' A law part must carry a Change diff type before its word changes are
                            ' read at all.
                            If Not [Structure].DiffUtils.hasDiffType(lawPart, LawRevPartType.Change) Then Continue For
                            For Each difProp As [Structure].DiffProps In lawPart.m_diff_prop_list
                                If difProp.wordChangeList Is Nothing Then Continue For

                                For Each wordChange As [Structure].WordChanges In difProp.wordChangeList
                                    ' Only Insert and Change word changes are mapped; deletions
                                    ' and other types produce no intent.
                                    If wordChange.m_rev_type <> LawRevPartType.Insert And wordChange.m_rev_type <> LawRevPartType.Change Then Continue For
                                    If wordChange.m_revv_data Is Nothing OrElse wordChange.m_revv_data.Trim.Length = 0 Then Continue For

                                    mapToUserIntent(revCoreData, lawPart, wordChange, intentList)
                                Next
                            Next
                        End If

                    Next
                Next
            Next


        Catch ex As Exception
            ' Errors are logged and swallowed, so intents added before a failure stay in the list.
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Marks each occurrence of the revised wording in a law part's text and records one intent per
    ''' occurrence. For a multi change, it repeats on every child part. The same wordChange object
    ''' is shared across these calls, and the adjustments below modify it.
    ''' </summary>
    Public Sub mapToUserIntent(ByVal revCoreData As [Structure].RevCoreData, ByVal requestPart As [Structure].LawPart, ByVal wordChange As [Structure].WordChanges, ByRef intentList As List(Of FrameWork.Com.LawViewUserIntent))

        Try
            Dim intentKey As String

            ' The marker string is one "♤" per character of the revised text, so "시장" becomes
            ' "♤♤". Replacing with it keeps the text length and offsets unchanged.
            Dim intentKey2 As String = ""
            For j As Integer = 1 To wordChange.m_revv_data.Length
                intentKey2 = intentKey2 & "♤"
            Next

            Dim i As Integer

            i = 0
            ' The key is the part's text. When that is blank, m_indx_else is used instead; if both
            ' are blank the key stays empty or Nothing and no intent is made.
            intentKey = DirectCast(requestPart, [Structure].LawPartDtl).m_ctxt_cont

            If intentKey Is Nothing OrElse intentKey.Trim.Length = 0 Then
                If Not DirectCast(requestPart, [Structure].LawPartDtl).m_indx_else Is Nothing AndAlso DirectCast(requestPart, [Structure].LawPartDtl).m_indx_else.Trim.Length > 0 Then
                    intentKey = DirectCast(requestPart, [Structure].LawPartDtl).m_indx_else
                End If
            End If

            '제1호가목 -> 제1호 -> 제1호나목 순서로 FIND 시 제1호를 매핑하지 않는 경우 보정.
            If DirectCast(requestPart, [Structure].LawPartDtl).m_indx_type = LawPartType.J AndAlso DirectCast(requestPart, [Structure].LawPartDtl).m_item_mno = 1 AndAlso requestPart.m_pppp_lawi IsNot Nothing AndAlso DirectCast(requestPart.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont IsNot Nothing Then
                ' For the first J item under a parent with text, m_bef_ori_cnt is reduced by the
                ' parent text length when it exceeds it. A parent of 30 characters and a count of
                ' 45 leave 15.
                If wordChange.m_bef_ori_cnt > DirectCast(requestPart.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont.Length Then
                    wordChange.m_bef_ori_cnt = wordChange.m_bef_ori_cnt - DirectCast(requestPart.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont.Length
                End If
            End If

            ' The loop runs once unless the change is multi. Each pass turns one occurrence into
            ' markers, so the next pass finds the following occurrence; the loop ends when none
            ' remain or after about 100 passes.
            Do While (intentKey IsNot Nothing AndAlso intentKey.Contains(wordChange.m_revv_data))
                ' A negative start offset is clamped to zero on the shared word-change object
                ' itself.
                If wordChange.m_bef_rev_cnt < 0 Then wordChange.m_bef_rev_cnt = 0

                Dim beforeRevCnt As Integer = 0
                ' The search starts at m_bef_rev_cnt only when that offset lies inside the key.
                ' Otherwise, or when nothing is found, the position falls back to 0.
                If intentKey.Length > wordChange.m_bef_rev_cnt Then
                    beforeRevCnt = intentKey.IndexOf(wordChange.m_revv_data, wordChange.m_bef_rev_cnt)
                End If
                If beforeRevCnt < 0 Then beforeRevCnt = 0

                ' With more than one occurrence, the first one at or after the found position is
                ' replaced. In "시장은 시장이" with offset 2, IndexOf gives 4, giving "시장은 ♤♤이". With a
                ' single occurrence the first match is replaced.
                If beforeRevCnt < intentKey.Length AndAlso UtilString.containCount(intentKey, wordChange.m_revv_data) > 1 Then
                    ' 두번 사용되었으면.. 기존 로직 적용..
                    intentKey = intentKey.Substring(0, beforeRevCnt) & UtilString.ReplaceFirst(intentKey.Substring(beforeRevCnt), wordChange.m_revv_data, intentKey2)
                Else
                    ' 변경되는 부분 ♤로 마킹
                    intentKey = UtilString.ReplaceFirst(intentKey, wordChange.m_revv_data, intentKey2)
                End If

                Dim intent1 As New FrameWork.Com.LawViewUserIntent
                ' The intent's view type defaults to the core data's view. In Sihang or Tabel
                ' views it is taken from the index type of the part's root-of-root, when that is
                ' sihang or tabel.
                Dim intentViewType As FrameWork.Com.LawViewType = revCoreData.m_view_type
                If (revCoreData.m_view_type = LawViewType.Sihang Or revCoreData.m_view_type = LawViewType.Tabel) AndAlso requestPart.getRootLaw IsNot Nothing Then
                    '별표의 지시문 제일번째 src 는 main 이다. 원인 분석 요.
                    If DirectCast(requestPart.getRootLaw.getRootLaw(), [Structure].LawPartDtl).m_indx_type = LawPartType.sihang Then
                        intentViewType = LawViewType.Sihang
                    ElseIf DirectCast(requestPart.getRootLaw.getRootLaw(), [Structure].LawPartDtl).m_indx_type = LawPartType.tabel Then
                        intentViewType = LawViewType.Tabel
                    End If
                End If

                intent1.workViewType = intentViewType
                intent1.stdList = requestPart.m_pos_list
                intent1.stdPara = requestPart.m_pos_para
                intent1.stdPos = requestPart.m_pos_posi
                intent1.lawPartType = DirectCast(requestPart, [Structure].LawPartDtl).m_indx_type
                intent1.indexNo = DirectCast(requestPart, [Structure].LawPartDtl).m_item_mno
                intent1.indexSubNo = DirectCast(requestPart, [Structure].LawPartDtl).m_item_sno
                intent1.fullContetnsText = DirectCast(requestPart, [Structure].LawPartDtl).m_ctxt_cont

                intent1.isTabeob = revCoreData.m_is_othr_tab
                intent1.indexDesc = DirectCast(requestPart, [Structure].LawPartDtl).m_indx_symb_desc

                intent1.modifiedContextPart = requestPart

                ' The parent chain is copied into four parallel lists of number, sub number, type
                ' and description, kept in the order getParentLawList(False) returns.
                Dim parents As List(Of [Structure].LawPart) = requestPart.getParentLawList(False)
                Dim p1 As [Structure].LawPart
                Dim indexDesc As String
                For idx As Integer = 0 To parents.Count - 1
                    p1 = parents(idx)
                    indexDesc = [Structure].IndexParser.getIndexDesc(DirectCast(p1, [Structure].LawPartDtl).m_indx_type, DirectCast(p1, [Structure].LawPartDtl).m_item_mno, DirectCast(p1, [Structure].LawPartDtl).m_item_sno)
                    ' In the Jo view a hang parent is described as "제N호", using its main item
                    ' number. Every other parent keeps the getIndexDesc text.
                    If revCoreData.m_view_type = LawViewType.Jo AndAlso DirectCast(p1, [Structure].LawPartDtl).m_indx_type = LawPartType.hang Then
                        indexDesc = "제" & DirectCast(p1, [Structure].LawPartDtl).m_item_mno & "호"
                    ElseIf revCoreData.m_view_type = LawViewType.Sihang AndAlso DirectCast(p1, [Structure].LawPartDtl).m_indx_type = LawPartType.sihang Then
                        indexDesc = [Structure].IndexParser.getIndexDesc(DirectCast(p1, [Structure].LawPartDtl).m_indx_type, DirectCast(p1, [Structure].LawPartDtl).m_item_mno, DirectCast(p1, [Structure].LawPartDtl).m_item_sno)
                    ElseIf revCoreData.m_view_type = LawViewType.Tabel AndAlso DirectCast(p1, [Structure].LawPartDtl).m_indx_type = LawPartType.tabel Then
                        indexDesc = [Structure].IndexParser.getIndexDesc(DirectCast(p1, [Structure].LawPartDtl).m_indx_type, DirectCast(p1, [Structure].LawPartDtl).m_item_mno, DirectCast(p1, [Structure].LawPartDtl).m_item_sno)
                    End If
                    intent1.pIndexNoList.Add(DirectCast(p1, [Structure].LawPartDtl).m_item_mno)
                    intent1.pIndexSubNoList.Add(DirectCast(p1, [Structure].LawPartDtl).m_item_sno)
                    intent1.pIndexTypeList.Add(DirectCast(p1, [Structure].LawPartDtl).m_indx_type)
                    intent1.pIndexDescList.Add(indexDesc)
                Next

                ' revBeforeCharsCount records the position found for this occurrence, or 0 when
                ' the search fell back.
                intent1.revText = wordChange.m_revv_data
                intent1.revBeforeCharsCount = beforeRevCnt
                ' An intent already held in the list, as judged by hasContainIntent, is not added
                ' again. Repeated rebuild passes therefore do not duplicate marks.
                If Not [Structure].UserIntentController.hasContainIntent(intentList, intent1) Then
                    intentList.Add(intent1)
                End If

                i = i + 1
                ' A non-multi change always stops after one pass. The 100-pass cap stops a multi
                ' change that keeps matching.
                If wordChange.m_is_multi = False Or i > 100 Then Exit Do

            Loop

            '자식노드가 더 있을 경우
            If wordChange.m_is_multi Then

                ' Multi changes recurse into every child with the same word change, so descendants
                ' get their own intents for the same wording.
                If requestPart.m_child_list IsNot Nothing AndAlso requestPart.m_child_list.Count > 0 Then
                    Dim child As [Structure].LawPart
                    For Each child In requestPart.m_child_list
                        mapToUserIntent(revCoreData, child, wordChange, intentList)
                    Next
                End If

            End If

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt are swallowed; other errors are rethrown to
            ' mapUserIntentFromBody, which logs them.
            Throw ex
        End Try
    End Sub

    ''------------------------------------------------------------------------------------------------
    '    함 수 명 : CreRevContCurJo
    '    함수기능 : 개정문 대비표 생성.
    '                - 현행조문 붉은색 표시
    '    리턴값   : 대비표 DATA
    '    파라메타 : 개정문, 개정 코어
    '    특이사항 :
    '    최종수정 : 2010-08-27
    ''------------------------------------------------------------------------------------------------
    Public Function CreRevContCurJo(ByVal innn_hwpd As String, ByVal revv_data As [Structure].RevCoreData) As String

        ' nStartList is never assigned, so every SetPos through it uses list 0.
        Dim nStartList As Integer
        Dim nStartPara As Integer
        Dim nStartPos As Integer

        Dim outt_cont As String
        outt_cont = ""

        Dim hwpCtrl As FrameWork.HwpControl.LEHwpEdit = Nothing
        Try
            hwpCtrl = New FrameWork.HwpControl.LEHwpEdit()

            ' The loop body runs at most once and serves as a block that Exit Do can leave.
            ' Nothing or empty input returns "".
            Do While (Not innn_hwpd Is Nothing AndAlso innn_hwpd.Length > 0)

                ' Without command groups in the body context, the input text is returned
                ' unchanged.
                If revv_data.m_body_ctxt_data.m_rev_grp_list Is Nothing Then
                    outt_cont = innn_hwpd
                    Exit Do
                End If
                hwpCtrl.UtilHwp.SetData(innn_hwpd)

                Dim fittedList As List(Of RevCommandGroup)
                Dim temp_rev_grp As RevCommandGroup
                Dim temp_part_rev As RevCommandPart
                Dim lawPart As [Structure].LawPart

                ''색변경 로직
                '조문 지시문별 매핑 DATA(<기존>)로 찾아 색깔을 변경
                fittedList = revv_data.m_body_ctxt_data.m_rev_grp_list.FindAll(Function(x As RevCommandGroup) x.DocumentType = CommandDocumentType.Jo)
                ' Only groups whose document type is Jo colour the current text; attachment groups
                ' are ignored here.
                For Each temp_rev_grp In fittedList
                    If temp_rev_grp.m_revl_indi_list Is Nothing Then Continue For
                    For Each temp_part_rev In temp_rev_grp.m_revl_indi_list
                        ' An Amdt part with no current law parts is skipped, since there is no
                        ' existing text to mark.
                        If temp_part_rev.m_curr_law_list.Count = 0 And temp_part_rev.m_rev_type = LawRevPartType.Amdt Then
                            '조가지번호 신설의 경우가 있음
                        Else
                            For Each lawPart In temp_part_rev.m_curr_law_list
                                If lawPart Is Nothing Then Continue For
                                '매핑되어있는 조문단위 별로 찾아서 색깔변경
                                hwpCtrl.UtilHwp.SetPos(lawPart.m_pos_list, lawPart.m_pos_para, lawPart.m_pos_posi)

                                ' Delete with NoArea reds the whole unit. Paragraph or line delete
                                ' areas red only the tail text, and paragraph change areas red the
                                ' header text.
                                If temp_part_rev.m_rev_type = LawRevPartType.Delete Then
                                    If temp_part_rev.m_rev_area = LawRevPartArea.NoArea Then   '조부분 컨트롤
                                        LawUtil.SetLawContCont(lawPart, RGB(255, 0, 0), hwpCtrl, LawViewType.Main)

                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.After_Paragraph_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.Before_Paragraph_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.After_Line_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.Before_Line_Delete Then

                                        ExeCurAftDel(hwpCtrl, lawPart, temp_part_rev.m_rev_area)
                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.Before_Paragraph_Change _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.After_Paragraph_Change Then

                                        ExeCurPreDel(hwpCtrl, lawPart)
                                    End If

                                ElseIf temp_part_rev.m_rev_type = LawRevPartType.Moum Then
                                    ' Moum with AllArea or NoArea reds the whole unit. The delete
                                    ' and change areas are handled as for Delete, and CHECK_DOC
                                    ' reds the connected part's index text.
                                    If temp_part_rev.m_rev_area = LawRevPartArea.AllArea Then
                                        LawUtil.SetLawContCont(lawPart, RGB(255, 0, 0), hwpCtrl, LawViewType.Main)

                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.NoArea Then
                                        LawUtil.SetLawContCont(lawPart, RGB(255, 0, 0), hwpCtrl, LawViewType.Main)

                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.After_Paragraph_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.Before_Paragraph_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.After_Line_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.Before_Line_Delete Then

                                        ExeCurAftDel(hwpCtrl, lawPart, temp_part_rev.m_rev_area)
                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.Before_Paragraph_Change _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.After_Paragraph_Change Then

                                        ExeCurPreDel(hwpCtrl, lawPart)

                                    ElseIf temp_part_rev.m_rev_area = LawRevPartArea.CHECK_DOC Then
                                        '[붙임] 표시 해준다.
                                        Dim revSbr As String = ""
                                        If DirectCast(lawPart, [Structure].LawPartDtl).m_indx_type = LawPartType.I Then
                                            revSbr = DirectCast(lawPart.m_conn_lawi.m_child_list(0), [Structure].LawPartDtl).m_indx_else.Trim()
                                        Else
                                            revSbr = DirectCast(lawPart.m_conn_lawi, [Structure].LawPartDtl).m_indx_else.Trim()
                                        End If

                                        hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), CStr(revSbr))
                                    End If

                                ElseIf temp_part_rev.m_rev_type = LawRevPartType.Change Then   '조문 내용이 변경되는 건
                                    ' Change colours the current wording held in m_curr_data,
                                    ' searched from the start of the unit's content.
                                    Dim strCurrText As String = ""
                                    strCurrText = temp_part_rev.m_curr_data

                                    ''조문내용 시작점에서부터 시작..
                                    If DirectCast(lawPart, [Structure].LawPartDtl).m_indx_symb IsNot Nothing Then
                                        ' A part whose index position cannot be found is skipped
                                        ' without any colouring.
                                        If Not [Structure].HwpPositionController.findIndexPosition(hwpCtrl, lawPart, 0, nStartPara, nStartPos, 0, True) Then
                                            Continue For
                                        End If
                                    End If
                                    hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                                    ' For the first J item with index-code context under a parent
                                    ' with text, the search start moves past the parent's text
                                    ' length. This keeps the search out of the parent's wording on
                                    ' the same paragraph.
                                    If Not lawPart.m_pppp_lawi Is Nothing AndAlso DirectCast(lawPart.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont IsNot Nothing _
                                        AndAlso lawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                                        AndAlso DirectCast(lawPart, [Structure].LawPartDtl).m_indx_type = LawPartType.J _
                                        AndAlso DirectCast(lawPart, [Structure].LawPartDtl).m_item_mno = 1 Then

                                        hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, DirectCast(lawPart.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont.Length)
                                    End If
                                    '전문 : "이 법은 1995년 3월 17일부터 시행한다"..라는건 없음..

                                    ' 후단단위 위치 설정
                                    If temp_part_rev.m_rev_area = LawRevPartArea.After_Paragraph_Delete _
                                        Or temp_part_rev.m_rev_area = LawRevPartArea.Before_Paragraph_Delete Then
                                        Dim strMoumLine As String = ""
                                        ' For the paragraph delete areas, the search starts after
                                        ' the leading text of the connected part. For its first J
                                        ' item, the parent text length and 2 more characters are
                                        ' subtracted.
                                        strMoumLine = UtilString.splitForeTailText(DirectCast(lawPart.m_conn_lawi, [Structure].LawPartDtl).m_ctxt_cont, True)
                                        hwpCtrl.UtilHwp.GetPos(nStartList, nStartPara, nStartPos)

                                        If DirectCast(lawPart.m_conn_lawi, [Structure].LawPartDtl).m_indx_type = LawPartType.J And DirectCast(lawPart.m_conn_lawi, [Structure].LawPartDtl).m_item_mno = 1 Then
                                            hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos + strMoumLine.Length - DirectCast(lawPart.m_conn_lawi.m_pppp_lawi, [Structure].LawPartDtl).m_ctxt_cont.Length - 2)
                                        Else
                                            hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos + strMoumLine.Length)
                                        End If

                                    End If

                                    ' Only the first match at or after the start is coloured red.
                                    ' When nothing matches, the unit stays uncoloured.
                                    If hwpCtrl.UtilHwp.findText(strCurrText, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DOWN, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.Top) Then
                                        hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                                    End If

                                    ' For a multi change, later matches are coloured too, measured
                                    ' against the position after the first match.
                                    If True = temp_part_rev.m_is_multi Then ' 변경 본문 여러개 있는 경우.. 
                                        Dim elementList As Integer
                                        Dim elementPara As Integer
                                        Dim elementPos As Integer

                                        hwpCtrl.UtilHwp.GetPos(elementList, elementPara, elementPos)

                                        Dim nEndSptList As Integer
                                        Dim nEndSptPara As Integer
                                        Dim nEndSptPos As Integer

                                        Do While (hwpCtrl.UtilHwp.findText(temp_part_rev.m_curr_data, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DOWN, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.Top))
                                            hwpCtrl.UtilHwp.GetPos(nEndSptList, nEndSptPara, nEndSptPos)

                                            ' 같은 문단에서 앞으로 나아간 경우에만 글자 색깔 변경
                                            If ((elementPara <> nEndSptPara) Or (nEndSptPos <= elementPos)) Then
                                                ' The extra colouring stops at the first match that
                                                ' lies in another paragraph or not past the first
                                                ' match. Only occurrences later in the same
                                                ' paragraph are coloured.
                                                Exit Do
                                            End If

                                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                                        Loop

                                    End If

                                ElseIf temp_part_rev.m_rev_type = LawRevPartType.Jomun Then

                                    ' Jomun parts mark each revised part's connected current part,
                                    ' not the current list used by the other types.
                                    For Each revLaw As [Structure].LawPart In temp_part_rev.m_revv_law_list

                                        Dim currLaw As [Structure].LawPart = Nothing
                                        currLaw = revLaw.m_conn_lawi

                                        '▲▤빈 행 제거인 경우는 제외---------------------------------------------------------
                                        If (DirectCast(currLaw, [Structure].LawPartDtl).m_indx_type = LawPartType.J AndAlso DirectCast(currLaw, [Structure].LawPartDtl).m_item_mno = 1) _
                                            AndAlso DirectCast(currLaw, [Structure].LawPartDtl).m_is_indx_symb_prn = False Then
                                            ' A first J item whose index symbol is not printed is
                                            ' skipped.
                                            Continue For
                                        End If

                                        ' The search for the index symbol starts from the current
                                        ' part's stored position, so the selection covers that
                                        ' unit's number.
                                        hwpCtrl.UtilHwp.SetPos(currLaw.m_pos_list, currLaw.m_pos_para, currLaw.m_pos_posi)

                                        '조문번호까지 선택.
                                        hwpCtrl.UtilHwp.findText(DirectCast(currLaw, [Structure].LawPartDtl).m_indx_symb, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DOWN, FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.Top)

                                        ' The found selection is underlined and shaded light red,
                                        ' rather than recoloured like deleted text.
                                        hwpCtrl.UtilHwp.setUnderLine(True)

                                        '배경색▩채우기 설정
                                        hwpCtrl.UtilHwp.setShadeColor(RGB(255, 204, 204))
                                        '---------------------------------------------------------------------------
                                    Next

                                End If
                            Next
                        End If
                    Next
                Next
                ''데이터 갱신
                outt_cont = hwpCtrl.UtilHwp.GetData()

                ' The loop body runs only once; GetData above has already captured the coloured
                ' document.
                Exit Do
            Loop
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            If Not hwpCtrl Is Nothing Then
                hwpCtrl.Dispose()
            End If
        End Try

        ' Returns "" when the input was empty, the input itself when there were no command groups,
        ' and otherwise the coloured copy.
        Return outt_cont
    End Function


    ''------------------------------------------------------------------------------------------------
    '    함 수 명 : ExeCurPreDel
    '    함수기능 : 전문, 전체삭제의 경우 현행조문 내용을 붉은색으로 표시한다.
    '    리턴값   : X
    '    파라메타 : 
    '    특이사항 :
    '    최종수정 : 2010-08-31
    ''------------------------------------------------------------------------------------------------
    Public Sub ExeCurPreDel(ByRef hwpCtrl As FrameWork.HwpControl.LEHwpEdit, ByVal inLawPart As [Structure].LawPart)

        ' Locates the part's position in Revision terms through FindHwpIdx and reds the trimmed
        ' header content of its connected part, starting there. It assumes the lookup and the
        ' connected part's header data are present.
        Dim pos As Integer
        Dim lawIdx As New [Structure].HwpLawIdx
        lawIdx.setLawPart(inLawPart)
        ' pos is passed by reference to FindHwpIdx and is not read afterwards.
        Dim beforeLaw As [Structure].HwpLawIdx = [Structure].LawUtil.FindHwpIdx(hwpCtrl, lawIdx, pos, LawWorkDetType.Revision, True)
        hwpCtrl.UtilHwp.SetPos(beforeLaw.nHwpList, beforeLaw.nHwpPara, beforeLaw.nHwpPos)

        ''원문 조문내용의 해당 위치를 찾아서 붉은색 표시
        hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), inLawPart.m_conn_lawi.m_frhd_data.m_cont_data.Trim())

    End Sub

    ''------------------------------------------------------------------------------------------------
    '    함 수 명 : ExeCurAftDel
    '    함수기능 : 후단삭제 내용에 대한 처리부분. ▩조문내용
    '    리턴값   : X
    '    파라메타 : 
    '    특이사항 :
    '    최종수정 : 2010-08-31
    ''------------------------------------------------------------------------------------------------
    Public Sub ExeCurAftDel(ByRef docx As FrameWork.HwpControl.LEHwpEdit, ByVal innn_lawi As [Structure].LawPart, ByVal revArea As LawRevPartArea)
        ' Colours the tail text that getTailText returns for the given area, starting from the
        ' part's stored position.
        Dim tailTxt As String = ""

        docx.UtilHwp.SetPos(innn_lawi.m_pos_list, innn_lawi.m_pos_para, innn_lawi.m_pos_posi)
        ' The tail text depends on revArea, so the paragraph and line delete areas each colour a
        ' different slice of the unit.
        tailTxt = innn_lawi.getTailText(revArea)

        If (DirectCast(innn_lawi, [Structure].LawPartDtl).m_indx_type = LawPartType.I) Then
            For Each chd As [Structure].LawPart In innn_lawi.m_child_list
                If DirectCast(chd, [Structure].LawPartDtl).m_indx_type = LawPartType.J And DirectCast(chd, [Structure].LawPartDtl).m_item_mno = 1 And DirectCast(chd, [Structure].LawPartDtl).m_item_sno = 0 Then
                    docx.UtilHwp.setFontColor(RGB(255, 0, 0), tailTxt)
                End If
            Next

        Else
            docx.UtilHwp.setFontColor(RGB(255, 0, 0), tailTxt)

        End If

    End Sub
#End Region

End Class
''==========================================================================================
