' Drives the analysis of one law document through a fixed pipeline whose four steps (StructCreate,
' StructDataDiff, StructDataPrint, DataEtcProcess) are supplied by subclasses, and picks the
' pipeline variant from AzData.analyzerType. AnalyzerExec logs start and end, sends control to the
' batch, whole-set, document-compare or default path, and then may run a verification pass. The
' default path also rebuilds the article/paragraph navigation list through JoMunListCreate, and
' DataEtc and initAttachList are helpers that write results back into the shared workspace and law
' data objects. All state is shared through the AnalyzerData held in AzData, plus AzDataBatch,
' which is set per law during batch work.
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' 전체 프로세스를 관리하는 클래스의 추상 클래스
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ProcessManager
    Implements ProcessBase

    ''' <summary>
    ''' 개정분석 데이터를 관리하는 클래스
    ''' </summary>
    ''' <remarks></remarks>
    Private _AzData As AnalyzerData


    ''' <summary>
    ''' 워크스페이스 데이타 목록
    ''' </summary>
    ''' <remarks></remarks>
    Private _AzWSDL As LawViewMainList

    ''' <summary>
    ''' 법령의 모든 데이타를 관리하는 클래스
    ''' </summary>
    ''' <remarks></remarks>
    Private _AzLVML As LawViewMainLawData

    ''' <summary>
    ''' 일괄작성 데이타 처리용 개정분석 데이터
    ''' </summary>
    ''' <remarks></remarks>
    Friend AzDataBatch As AnalyzerData

    ''' <summary>
    ''' The four abstract steps run in the order Create, Diff, Print, Etc in AnalyzerExecWork.
    ''' ExecCompDocWork runs only the first three. AnalyzerExecWorkBatch runs Create, Diff and Etc
    ''' once per law and Print once after the loop.
    ''' </summary>
    Friend MustOverride Sub StructCreate()

    Friend MustOverride Sub StructDataPrint()

    Friend MustOverride Sub StructDataDiff()

    Friend MustOverride Sub DataEtcProcess()

    ''' <summary>
    ''' 개정분석 데이터 관리 클래스
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AzData() As AnalyzerData Implements ProcessBase.AzData
        Get
            ' Returns the AnalyzerData passed to the constructor, unless it was replaced later
            ' through this setter.
            Return Me._AzData
        End Get
        Set(ByVal value As AnalyzerData)
            ' Only this field changes here; AzWSDL and AzLVML keep the workspaceDataList and
            ' ViewMainLawData copied by the constructor, so replacing AzData does not re-sync
            ' them.
            Me._AzData = value
        End Set
    End Property

    ''' <summary>
    ''' 워크스페이스 데이타 목록
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AzWSDL() As LawViewMainList Implements ProcessBase.AzWSDL
        Get
            Return Me._AzWSDL
        End Get
        Set(ByVal value As LawViewMainList)
            Me._AzWSDL = value
        End Set
    End Property


    ''' <summary>
    ''' 법령의 모든 데이타를 관리하는 클래스
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AzLVML() As LawViewMainLawData Implements ProcessBase.AzLVML
        Get
            Return Me._AzLVML
        End Get
        Set(ByVal value As LawViewMainLawData)
            Me._AzLVML = value
        End Set
    End Property

    ''' <summary>
    ''' 생성자
    ''' </summary>
    ''' <param name="AzData">개정분석 데이터를 관리하는 클래스</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal AzData As AnalyzerData)
        ' 개정분석 데이터 관리 클래스
        Me.AzData = AzData
        ' 워크스페이스 
        Me.AzWSDL = AzData.workspaceDataList
        ' 법령의 모든 데이타를 관리하는 클래스
        Me.AzLVML = AzData.ViewMainLawData
    End Sub

    ''' <summary>
    ''' 분석, 데이타 처리 실행 함수
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AnalyzerExec() Implements ProcessBase.AnalyzerExec

        ' 데이타 분석 타입에 따라서 메세지 출력
        If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Or Me.AzData.analyzerType = LawAnalyzerType.일시만들기 Then
            ' 신규 법령 오픈일 경우
            UtilLog.DateLog("<신규 법령 오픈 START>")
        Else
            ' 데이타 분석 타입이 신규법령오픈 아닐 경우 
            UtilLog.DateLog("<개정분석 START>")
        End If

        ' 데이타 분석 타입에 따라서 데이타 분석 및 처리 방식 달리함
        Select Case Me.AzData.analyzerType

            ' Batch collection runs its own per-law loop instead of the single-document pipeline.
            Case LawAnalyzerType.일괄데이타기본정보취득
                ' 일괄작성된 데이타 구조 분석
                Me.AnalyzerExecWorkBatch()

            ' Builds every document view by starting four child processes, then falls through to
            ' the verification block below, because this type is listed there.
            Case LawAnalyzerType.전체신구조문대비표생성
                ' 공포문서작성 완료 후 신구조문대비표 작성용 데이타
                Me.AnalyzerExecWorkAll()

            ' Both document compare and its cancel share the shortened pipeline that has no Etc
            ' step and no list rebuild.
            Case LawAnalyzerType.문서비교생성, LawAnalyzerType.문서비교취소
                '문서비교 및 문서비교 취소에서 구조 분석
                Me.ExecCompDocWork()

            ' Every other type, including 신규법령오픈, 일시만들기 and 구조분석, takes the full default pipeline.
            Case Else
                ' 그 이외의 작업은 기본 구조 분석 수행
                Me.AnalyzerExecWork()

        End Select

        ' 데이타 분석 타입에 따라서 검증작업 수행
        Select Case Me.AzData.analyzerType

            ' Verification runs only for these two types, only for test data or test mode, and
            ' never for the 전부개정안 view. Or is not short-circuiting, so both flags are always read.
            Case LawAnalyzerType.문서작성, LawAnalyzerType.전체신구조문대비표생성
                ' 테스트 데이타이거나 테스트 모드일 경우 검증 수행
                If (Me.AzData.workspaceDataList.IsTestData Or LawEditor.FrameWork.Com.LawComGlobal.LawTestModeExec _
                    ) And Me.AzData.viewType <> LawViewType.전부개정안 Then
                    ' 절차번호 및 데이타의 오류를 검증함
                    LoadingHelper.LoadingMessageFirst("작성된 문서에대한 검증작업을 진행중입니다.")
                    ' The factory can return Nothing, and in that case verification is silently
                    ' skipped while the progress bar still advances by 10.
                    Dim AzTestUtil As TestBase = TestFactory.AnalyzerTestUtilCreate(Me.AzData)
                    If Not AzTestUtil Is Nothing Then
                        AzTestUtil.AzTestExec()
                    End If
                    LoadingHelper.ProgressBarPerformStepAddFirst(10, "")
                End If

        End Select

        ' 데이타 분석 타입에 따라서 
        If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Or Me.AzData.analyzerType = LawAnalyzerType.일시만들기 Then
            ' 데이타 분석 타입이 신규법령오픈 경우 
            UtilLog.DateLog("<신규 법령 오픈 END>")
        Else
            ' The start and end log lines use the same type test, so each START entry is paired
            ' with the matching END entry.
            UtilLog.DateLog("<개정분석 END>")
        End If

    End Sub

    ''' <summary>
    ''' 문서 구조를 분석, 데이타 처리 실행 함수
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AnalyzerExecWork()
        ' dtmExecStart times the whole run and dtmWorkStart is reset after each phase, so each
        ' phase appears in the lap string with its own elapsed TimeSpan.
        Dim dtmExecStart As DateTime
        Dim dtmWorkStart As DateTime
        Dim AzLapTime As String
        Dim LawMasterName As String
        Dim PostPosNm As String

        Try
            dtmWorkStart = Now
            dtmExecStart = Now
            ' 법령 마스터 이름
            AzLapTime = AzLVML.LawName & vbTab
            LawMasterName = ""
            ' 개정 관련한 구조 분석
            LawMasterName = UtilLawTypeNameCode.GetLawTypeData(Me.AzData.viewType, LawTypeDataUtil.TypeStringType.법률안, True)
            ' 진행율을 표시함
            LoadingHelper.ProgressBarPerformStepAddFirst(3, "")

            ' 개정분석
            PostPosNm = LawMasterName & UtilString.getPostPosition(LawMasterName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False)
            ' A new-law open shows a fetching message and an extra 5-step progress bump. Other
            ' types show the structure-analysis message built with PostPosNm.
            If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Then
                ' 신규법령오픈인 경우 신규법령오픈 메세지 출력 
                LoadingHelper.LoadingMessageFirst(String.Format("법령 내용을 가져오고 있습니다."))
            Else
                LoadingHelper.LoadingMessageFirst(String.Format("현행 및 개정{0} 조항호목의 구조를 분석하고 있습니다.", PostPosNm))
            End If
            If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Then
                LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
            End If

            ' 구조분석 및 비교작업 수행
            Call Me.StructCreate()

            ' Captures the parsed part list that StructCreate left behind, before Diff and Print
            ' run, so that it can be put back for JoMunListCreate. If any link in the chain is
            ' Nothing, preBody stays Nothing and nothing is restored.
            Dim preBody As List(Of LawPart)
            preBody = Nothing
            If Not Me.AzData.revCoreData.m_body_ctxt_data Is Nothing _
                AndAlso Not Me.AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing _
                AndAlso Not Me.AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList Is Nothing Then
                preBody = Me.AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
            End If

            ' For example, a 2.5-second structure phase appends "Struct: 00:00:02.5000000"
            ' followed by a tab.
            AzLapTime &= String.Format("Struct: {0}", Now - dtmWorkStart) & vbTab
            dtmWorkStart = Now

            ' 구조비교 및 비교작업 수행
            Call Me.StructDataDiff()

            AzLapTime &= String.Format("Diff:{0}", Now - dtmWorkStart) & vbTab
            dtmWorkStart = Now

            ' Outside a new-law open, the document-writing message is skipped during a document
            ' diff (m_is_doc_diff), but Print still runs.
            If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Then
                ' 신규법령오픈인 경우 
                LoadingHelper.ProgressBarPerformStepAddFirst(7, "")
                LoadingHelper.LoadingMessageFirst(String.Format("현행 및 개정{0} 스타일링하고 있습니다.", PostPosNm))

            Else
                ' 신규법령오픈이 아닌 경우 - 문서 비교가 아닐 경우
                If Not Me.AzData.revCoreData.m_is_doc_diff Then
                    LoadingHelper.ProgressBarPerformStepAddFirst(7, "")
                    LoadingHelper.LoadingMessageFirst(String.Format("현행 및 개정{0} 비교결과를 이용해 문서를 작성하고 있습니다.", PostPosNm))
                End If

            End If

            ' 문서출력 수행
            Call Me.StructDataPrint()

            AzLapTime &= String.Format("Print:{0}", Now - dtmWorkStart) & vbTab
            dtmWorkStart = Now

            ' A new-law open takes one extra step plus 5 here, on top of the unconditional 5 that
            ' follows.
            If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Then
                ' 신규법령오픈인 경우
                LoadingHelper.ProgressBarPerformStepFirst("")
                LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
            End If

            ' 관련 데이타 분석 및 작업
            LoadingHelper.ProgressBarPerformStepAddFirst(5, "")

            ' The full-comparison-table type gets no message at this point, so the previous
            ' message stays on screen.
            If Me.AzData.analyzerType = LawAnalyzerType.신규법령오픈 Then
                ' 신규법령오픈인 경우 
                LoadingHelper.LoadingMessageFirst(String.Format("조항호목의 구조를 분석하고 있습니다..", PostPosNm))
            ElseIf Me.AzData.analyzerType <> LawAnalyzerType.전체신구조문대비표생성 Then
                ' 신규법령오픈, 전체신구조문대비표생성이 아닌 경우 
                LoadingHelper.LoadingMessageFirst(String.Format("법령구조를 분석하고 있습니다.", PostPosNm))
            End If

            ' 기타처리
            If Me.AzData.analyzerType <> LawAnalyzerType.구조분석 Then
                ' Restores the list captured before Diff, so that JoMunListCreate builds the
                ' navigation list from the structure as StructCreate produced it. This runs only
                ' when both the context data and ModifiedPart still exist and a list was captured.
                If Not Me.AzData.revCoreData.m_body_ctxt_data Is Nothing AndAlso Not Me.AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing AndAlso Not preBody Is Nothing Then
                    Me.AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = preBody
                End If
                ' 리스트 작업 수행
                Call Me.JoMunListCreate()

                ' The JoList lap covers the list rebuild. The Etc lap that follows covers
                ' DataEtcProcess, or it is near zero when the 구조분석 type skips this whole block.
                AzLapTime &= String.Format("JoList:{0}", Now - dtmWorkStart) & vbTab
                dtmWorkStart = Now

                ' 공포문서 workspaces show a verification message. Others advance the bar one step,
                ' and they show a wrap-up message unless the type is 전체신구조문대비표생성.
                If Me.AzData.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.공포문서 Then
                    ' 공포문서 검증 작업 수행
                    LoadingHelper.LoadingMessageFirst(String.Format("작성된 공포문서를 검증하고 있습니다.", PostPosNm))
                Else
                    ' 공포문서가 아닐 경우
                    LoadingHelper.ProgressBarPerformStepFirst("")
                    If Me.AzData.analyzerType <> LawAnalyzerType.전체신구조문대비표생성 Then
                        ' 전체신구조문대비표생성이 아닐 경우
                        LoadingHelper.LoadingMessageFirst(String.Format("요청작업을 마무리하고 있습니다.", PostPosNm))
                    End If
                End If
                ' 데이타 분석 및 주요 작업 수행 
                Call Me.DataEtcProcess()

            End If


            AzLapTime &= String.Format("Etc:{0}", Now - dtmWorkStart) & vbTab
            ' Writes one log line with every lap and the total elapsed time since dtmExecStart.
            UtilLog.DateLog(" ##### Lap time [전체]" & AzLapTime & vbTab & "," & String.Format("{0}", Now - dtmExecStart))

        Catch ex As ThreadInterruptedException
            ' - 스레드 종료시
        Catch ex As ThreadAbortException
            ' - 스레드 종료시
        Catch ex As ExceptionLaw
            ' Interrupt and abort are swallowed without logging so that a cancelled worker thread
            ' ends quietly. ThreadAbortException is still re-raised by the runtime at the end of
            ' its catch block. All other errors are logged and passed to the caller.
            UtilLog.DateLog(ex)
            Throw ex
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 여러 법령을 통합한 법령 오픈일 경우 구조분석 실행 함수
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AnalyzerExecWorkAll()
        ' Each call creates a fresh process of type 문서작성 over the same workspace and law data, one
        ' per view, in the fixed order 현행, 전부개정안, 법조문_별표, 부칙_공포안. Because 문서작성 is a verification
        ' type, each child may also verify, except the 전부개정안 child, which the view check excludes.
        Dim AzWorkProc As ProcessBase

        ' 법령의 조항호목 리스트를 구성함
        AzWorkProc = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.문서작성, AzData.workspaceDataList, AzData.ViewMainLawData, LawViewType.현행, LawWorkDetType.현행)
        ' The 현행 view is processed first, so the later views run after its results have been
        ' written into the shared law data.
        AzWorkProc.AnalyzerExec()
        ' 전부개정안 
        AzWorkProc = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.문서작성, AzData.workspaceDataList, AzData.ViewMainLawData, LawViewType.전부개정안, LawWorkDetType.현행)
        AzWorkProc.AnalyzerExec()
        ' 법조문 별표
        AzWorkProc = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.문서작성, AzData.workspaceDataList, AzData.ViewMainLawData, LawViewType.법조문_별표, LawWorkDetType.현행)
        AzWorkProc.AnalyzerExec()
        ' 부칙 공포안
        AzWorkProc = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.문서작성, AzData.workspaceDataList, AzData.ViewMainLawData, LawViewType.부칙_공포안, LawWorkDetType.현행)
        AzWorkProc.AnalyzerExec()
    End Sub


    ''' <summary>
    ''' 일괄작성 데이타 기본정보 취득을 실행할 경우 구조분석 실행 함수
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AnalyzerExecWorkBatch()
        ' The law list comes from the workspace, not from AzData.ViewMainLawData, so each tab's
        ' law is processed in turn.
        Dim lstLawViewMainLawData As List(Of LawViewMainLawData) = AzData.workspaceDataList.LawViewMainDataListTabeob
        ' An empty list returns before StructDataPrint, so nothing is printed.
        If lstLawViewMainLawData.Count <= 0 Then Exit Sub

        ' The remaining progress range is split evenly over the laws. For example, Maximum 100,
        ' EditValue 40 and 7 laws give 60/7 = 8.57, which CInt rounds to 9.
        Dim perAdd As Integer = CInt(((LoadingHelper.Maximum - LoadingHelper.EditValue) / lstLawViewMainLawData.Count))
        Dim total As Integer = lstLawViewMainLawData.Count
        Dim cnt As Integer = 1
        ' cnt counts only the laws actually processed, while total counts all of them. With 5 laws
        ' and 1 skipped, the messages therefore go up to 4/5.
        For Each lawViewMainLawDataItem As LawViewMainLawData In lstLawViewMainLawData

            ' 일단 현행본이 없으면 수행 하지 않고 넘어감
            If lawViewMainLawDataItem.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("") Is Nothing Then
                ' A law without 현행 data gets no AzDataBatch and no processing. It still takes part
                ' in the perAdd split, but no progress step is taken for it.
                Continue For
            End If

            ' 법령 관리 데이타 생성하여 할당
            AzDataBatch = New AnalyzerData(LawAnalyzerType.일괄데이타기본정보취득, AzData.workspaceDataList, lawViewMainLawDataItem, AzData.viewType, AzData.m_subw_type)
            Dim cntMsg As String = String.Format("{0}/{1}번째 법령", cnt, total)

            ' 구조 분석 및 작업 수행
            Dim msg As String = String.Format("{0} : 법령안 기본정보를 수집하여 분석하고 있습니다." & vbCrLf & "「{1}」", cntMsg, lawViewMainLawDataItem.LawName)
            LoadingHelper.ProgressBarPerformStepAdd(perAdd, msg)
            ' Create, Diff and Etc run per law here. Print is deferred until after the loop so
            ' that the comparison tables are produced once for all laws.
            Call Me.StructCreate()
            msg = String.Format("{0} : 개정지시문을 분석하고 있습니다." & vbCrLf & "「{1}」", cntMsg, lawViewMainLawDataItem.LawName)
            LoadingHelper.LoadingMessage("", msg)
            Call Me.StructDataDiff()
            msg = String.Format("{0} : 개정지시문 작성 및 작업을 완료중입니다." & vbCrLf & "「{1}」", cntMsg, lawViewMainLawDataItem.LawName)
            LoadingHelper.LoadingMessage("", msg)
            Call Me.DataEtcProcess()
            cnt += 1
        Next

        ' 각각의 파일 출력 수행
        LoadingHelper.ProgressBarPerformStepFirst("법령의 신구조문대비표를 생성하고 있습니다.")
        ' This runs once, after the last law, with AzDataBatch still holding the last law
        ' processed.
        Call Me.StructDataPrint()
    End Sub


    ''' <summary>
    ''' 기타 데이타 작업 수행 함수
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub DataEtc()

        ' These receive the caret position from GetPos after the title search. Only nList is
        ' examined.
        Dim nPara As Integer
        Dim nList As Integer
        Dim nPos As Integer

        ' The editor wraps a copy of the revision-text HWP data. The edited result is read back at
        ' the end, and the editor is always disposed in Finally.
        Dim HwpCtrlEvt As New LEHwpEdit()

        Try

            HwpCtrlEvt.SetData(AzData.HwpRevContHwpData, False)

            ' Bundle coloring is applied only when the 개정문 table exists and has at least one row.
            Dim LawViewTable As DataTable = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.개정문)
            If LawViewTable IsNot Nothing AndAlso LawViewTable.Rows.Count > 0 Then
                Dim objLawBundle As New LawEditor.Util.Com.LawBundleRevisionUtil(AzData.workspaceDataList)
                objLawBundle.BundleRevisionColor(Me.AzData.viewType, LawViewTable)
            End If

            ' Moves to a fixed position, searches down from the top for the command title marker,
            ' and if the found position reports a list index of 1 or more, deletes one line break
            ' before that paragraph.
            HwpCtrlEvt.UtilHwp.MovePos(2)
            HwpCtrlEvt.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            HwpCtrlEvt.UtilHwp.GetPos(nPara, nList, nPos)
            If nList >= 1 Then
                HwpCtrlEvt.UtilHwp.MovePrevPara()
                HwpCtrlEvt.UtilHwp.DeleteCrLf(1, True)
            End If

            ' Only the 현행 view rewrites the command title from the revision core's document name,
            ' group, type, sub number, revision type and extra fields.
            If AzData.viewType = LawViewType.현행 Then
                Dim ObjCommand As New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)
                ObjCommand.updateCommandTitle(HwpCtrlEvt)
            End If

            ' Writes the edited HWP back, so that the steps after the Try work on the edited text.
            AzData.HwpRevContHwpData = HwpCtrlEvt.UtilHwp.GetData(False)

        Catch ex As ThreadInterruptedException
            ' - 스레드 종료시
        Catch ex As ThreadAbortException
            ' - 스레드 종료시
        Catch ex As Exception
            ' After an interrupt or abort is swallowed, execution continues below with whatever
            ' HwpRevContHwpData holds at that point.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            HwpCtrlEvt.Dispose()
        End Try


        ' 현행문서게체에서 삭제
        If Not AzData.viewType = LawViewType.현행 Then
            ' 현행 및 그 외의 즉 문서에서 제목 삭제
            Dim utilCmdRev As New RevisionCommandUtil(AzData.workspaceDataList, AzData.ViewMainLawData)
            ' Every view except 현행 has its title removed from the revision text before it is
            ' stored.
            AzData.HwpRevContHwpData = utilCmdRev.DeleteTitleHwp(AzData.HwpRevContHwpData)

        End If


        ' The 별표 and 부칙 views store their revision text in the 현행 entry's revision-command slot.
        ' Every other view stores it in its own 개정문 slot. In both cases the stored original list,
        ' paragraph and position are reset to 0.
        If AzData.viewType = LawViewType.법조문_별표 Or AzData.viewType = LawViewType.부칙_공포안 Then
            ' 부가문서의 개정문은 현행본 게체에 할당함.
            AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpData = AzData.HwpRevContHwpData
            AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpOriginalList = 0
            AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpOriginalPara = 0
            AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpOriginalPos = 0
        Else
            ' 개정문은 해당 문서 게체에 할당함.
            AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData = AzData.HwpRevContHwpData
            AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpOriginalList = 0
            AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpOriginalPara = 0
            AzData.ViewMainLawData.LawViewLawSubUtil(AzData.viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpOriginalPos = 0

        End If

        ' 신구조문대비표 부가문서는 현행본 게체에 할당함.
        AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.신구조문대비표).HwpData = AzData.HwpNewOrgHwpData

        ' 별표
        For Each BylTblItem As AttachedTable In AzData.revCoreData.m_byla_tbl_list
            ' Copies each attached table's LawRevPartType onto the 별표 sub-entry with the same
            ' m_law_key. Tables with no matching entry are skipped.
            Dim LawViewMainLawDataSubTbl As LawViewMainLawDataSub = _
                AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.법조문_별표, Nothing).GetLawData(BylTblItem.m_law_key)
            If (LawViewMainLawDataSubTbl Is Nothing) Then
                Continue For
            End If
            LawViewMainLawDataSubTbl.LawRevPartType = BylTblItem.LawRevPartType
        Next

        ' 부칙
        For Each BylTblItem As AttachedTable In AzData.revCoreData.m_bylf_doc_list
            ' This loop does the same for 부칙 documents, matching them by m_law_key within the
            ' 부칙_공포안 view.
            Dim LawViewMainLawDataSubTbl As LawViewMainLawDataSub = _
                AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.부칙_공포안, Nothing).GetLawData(BylTblItem.m_law_key)
            If (LawViewMainLawDataSubTbl Is Nothing) Then
                Continue For
            End If
            LawViewMainLawDataSubTbl.LawRevPartType = BylTblItem.LawRevPartType
        Next
    End Sub

    ''' <summary>
    ''' 문서 비교를 실행할 경우 구조 분석 코드 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExecCompDocWork()
        ' Lap times are collected as in AnalyzerExecWork, but this path never logs them.
        Dim strWork As String
        Dim dtmExecStart As DateTime
        Dim AzLapTime As String
        Dim dtmWorkStart As DateTime
        Dim LawMasterName As String
        Dim PostPosNm As String

        Try
            dtmExecStart = Now
            dtmWorkStart = Now

            AzLapTime = Nothing
            LawMasterName = Nothing
            strWork = Nothing

            ' 법령 마스터 이름
            AzLapTime = AzLVML.LawName & vbTab

            ' The fixed label 문서비교 takes the place of the law-type name, and its particle comes
            ' from getPostPosition, as in the default path.
            LawMasterName = "문서비교"

            ' 진행율을 표시함
            LoadingHelper.ProgressBarPerformStepAddFirst(3, "")

            PostPosNm = LawMasterName & UtilString.getPostPosition(LawMasterName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False)

            ' Runs Create, Diff and Print in that order. There is no DataEtcProcess and no
            ' navigation list rebuild.
            strWork = String.Format("공포안 및 법률안{0} 문서 내용을 분석하고 있습니다.", PostPosNm)
            LoadingHelper.LoadingMessageFirst(strWork)

            ' 구조 분석 및 작업 수행 
            Call Me.StructCreate()

            ' 구조분석 및 비교작업 수행
            Call Me.StructDataDiff()

            ' 각각의 파일 출력 수행
            Call Me.StructDataPrint()

        Catch ex As ThreadInterruptedException
            ' - 스레드 종료시
        Catch ex As ThreadAbortException
            ' - 스레드 종료시
        Catch ex As ExceptionLaw
            ' Uses the same exception policy as AnalyzerExecWork: thread interruption or abort is
            ' swallowed, and anything else is logged and rethrown.
            UtilLog.DateLog(ex)
            Throw ex
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ' 조문리스트 구성
    Public Sub JoMunListCreate(Optional inAzData As AnalyzerData = Nothing)
        ' A caller may build the list for a different AnalyzerData, but when none is passed this
        ' instance's AzData is used.
        If inAzData Is Nothing Then
            inAzData = Me.AzData
        End If

        Dim LawViewDataLawJoMunList As List(Of LawViewDataLawListItem)
        Dim drJoMunList As Stack(Of LawViewDataLawListItem)
        Const Indent As String = "  "

        ' The stack starts with one empty sentinel item, so a depth of 1 means "no parent yet".
        ' The pop logic below runs only when the stack holds more than the sentinel.
        drJoMunList = New Stack(Of LawViewDataLawListItem)
        drJoMunList.Push(New LawViewDataLawListItem)

        LawViewDataLawJoMunList = New List(Of LawViewDataLawListItem)
        Dim bodyPart As List(Of LawPart) = New List(Of LawPart)


        'UI에서 현행본의 부분을 바로가기 할때는 구조파싱을 다시하여야 한다.
        If inAzData.revCoreData.m_view_type = LawViewType.현행 Then
            ' These three values identify the law version on the file server and are used both for
            ' the download and for the upload below.
            Dim lsid As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSID
            Dim lsiSeq As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSISeq
            Dim fromDate As String = AzData.workspaceDataList.LawViewMainLawDataList.LawEFDate_ori
            Dim bDownloaded As Boolean = False

            '신규 법령을 오픈할 때 구조파싱 정보를 1회에 한해서 서버로부터 다운로드 한다.
            If AzData.analyzerType = LawAnalyzerType.신규법령오픈 AndAlso
                    (inAzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing OrElse
                    inAzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList Is Nothing) AndAlso
                    AzData.workspaceDataList IsNot Nothing AndAlso AzData.workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso
                    AzData.workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved Then

                ' A download counts only if it returns a non-empty part list. Otherwise
                ' ModifiedPart is left as it was and local parsing takes over.
                Dim errMsg As String = ""
                Dim tmp_body_struct_obj As bodyPartContexts = LawEditor.Util.Com.FileServerLoadUtil.downloadBodyStructObject(AzData.ViewMainLawData.LawTopType, lsid, lsiSeq, fromDate, errMsg)
                If tmp_body_struct_obj IsNot Nothing AndAlso _
                    tmp_body_struct_obj.PartLawList IsNot Nothing AndAlso _
                    tmp_body_struct_obj.PartLawList.Count > 0 Then
                    bDownloaded = True
                    ' 다운로드한 구조파싱 정보를 할당한다.
                    inAzData.revCoreData.m_body_ctxt_data.ModifiedPart = tmp_body_struct_obj
                End If
            End If


            '메모리에 파싱된 정보가 없거나 다운로드에서도 실패 하였을 경우 파싱
            If inAzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing OrElse inAzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList Is Nothing Then
                ' Text that starts with an XML declaration goes to the XML parser. Anything else
                ' is parsed as HWP body text. An empty ModifiedPart is created first so that the
                ' parsed list has a container.
                Dim importer As LawEditor.Biz.Structure.KlawDocParser
                If inAzData.HwpRevHwpData.StartsWith("<?xml") Then
                    importer = New LawEditor.Biz.Structure.XMLDocParser(AzData.revCoreData, AzData.m_subw_type, AzData.viewType, OutDocumentType.Hwp)
                Else
                    importer = New LawEditor.Biz.Structure.HWPBodyDocParser(AzData.revCoreData, AzData.m_subw_type, AzData.viewType, OutDocumentType.Hwp)
                End If
                If (inAzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing) Then
                    inAzData.revCoreData.m_body_ctxt_data.ModifiedPart = New LawEditor.Biz.Structure.bodyPartContexts()
                End If
                inAzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = importer.parseContents(inAzData.HwpRevHwpData, False)
            End If

            'UI에서 현행본의 바로가기 할때는 구조파싱 정보를 서버에 업로드(바로가기를 위해서 하루 한번만 실행된다)
            If AzData.analyzerType = LawAnalyzerType.신규법령오픈 AndAlso Not bDownloaded _
                AndAlso AzData.workspaceDataList IsNot Nothing AndAlso AzData.workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
                ' Uploads the freshly parsed structure only for a new-law open that did not
                ' download it, so a successful download is never sent back.
                LawEditor.Util.Com.FileServerLoadUtil.updateBodyStructObject(inAzData.revCoreData.m_body_ctxt_data.ModifiedPart, AzData.ViewMainLawData.LawTopType, lsid, lsiSeq, fromDate)
            End If

            ' For views other than 현행, bodyPart stays the empty list created above. The loop below
            ' then clears the stored list and adds nothing.
            If Not inAzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                bodyPart = inAzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList
            End If
        End If


        Try
            ' For non-현행 views, the 현행 entries are copied into the new list before the Clear below
            ' empties the stored list. Reversing that order would lose them.
            If Not inAzData.viewType = LawViewType.현행 Then
                ' 부가문서에서 추가여로까지 가져옴.
                LawViewDataLawJoMunList.AddRange(inAzData.ViewMainLawData.LawViewLawJoMunList.FindAll(Function(x) x.lawViewType = LawViewType.현행))
            End If


            Try
                ' If PartLawList was Nothing, bodyPart is Nothing, and the stored list is neither
                ' cleared nor rebuilt.
                Dim ModifiedPart As List(Of LawPart) = bodyPart
                If Not ModifiedPart Is Nothing Then
                    Dim SubItem As LawViewDataLawListItem
                    Dim preJo As Integer
                    Dim preHo As Integer
                    Dim prePostFix As String
                    ' The stored list is emptied here, and the whole list is replaced again at the
                    ' end of the method.
                    inAzData.ViewMainLawData.LawViewLawJoMunList.Clear()
                    Dim lawPartIndxTypes As New List(Of LawPartType)
                    '가변 들여쓰기를 지원하기 위한 처리
                    For Each lawPartItem As LawPart In ModifiedPart
                        ' Records each distinct index type in the range 7 to 9. The count of these
                        ' sets the indent of 부칙 items, so two distinct types give a 4-space
                        ' indent.
                        If lawPartItem.m_indx_type >= 7 AndAlso lawPartItem.m_indx_type < 10 AndAlso
                            Not lawPartIndxTypes.Contains(lawPartItem.m_indx_type) Then
                            lawPartIndxTypes.Add(lawPartItem.m_indx_type)
                        End If
                    Next


                    For Each lawPartItem As LawPart In ModifiedPart
                        preJo = 0
                        preHo = 0
                        prePostFix = ""
                        SubItem = New LawViewDataLawListItem

                        If lawPartItem Is Nothing Then
                            Continue For
                        End If

                        ' Only these five index types produce navigation entries. All other parts
                        ' are ignored.
                        If lawPartItem.m_indx_type = LawPartType.JO_LINE Or
                            lawPartItem.m_indx_type = LawPartType.HANG_LINE Or
                            lawPartItem.m_indx_type = LawPartType.HO_LINE Or
                            lawPartItem.m_indx_type = LawPartType.MOK_LINE Or
                            lawPartItem.m_indx_type = LawPartType.BUCHICK_MOK Then

                            ' Parentheses become a space and nothing, so "제1조(목적)" becomes "제1조
                            ' 목적".
                            prePostFix = Trim(lawPartItem.m_ctxt_cont.Replace("(", " ").Replace(")", ""))
                            ' 추가여부 뒤에 [조 추가] [항 추가] 등 문자열 제거
                            If prePostFix.Trim.EndsWith("]") AndAlso prePostFix.IndexOf("[") > 0 Then
                                If Not lawPartItem.m_indx_else Is Nothing AndAlso lawPartItem.m_indx_else.Trim.Length > 0 _
                                    AndAlso lawPartItem.m_indx_else.IndexOf("[") < 0 Then
                                    prePostFix = prePostFix.Substring(0, prePostFix.IndexOf("["))
                                Else
                                    prePostFix = prePostFix.Substring(0, prePostFix.LastIndexOf("["))
                                End If
                            End If

                            preJo = lawPartItem.m_item_mno
                            preHo = lawPartItem.m_item_sno
                            ' The key joins the main and sub numbers, so article 3, sub 2 becomes
                            ' "3-2".
                            SubItem.m_law_key = preJo & "-" & preHo

                            SubItem.HwpIdxType = lawPartItem.m_indx_type
                            SubItem.lawViewType = LawViewType.현행

                            ' The stack walk finds the parent. A deeper type pushes the previous
                            ' item back. A shallower type pops until it reaches an item that is
                            ' not deeper, and pushes that back only if it is shallower. An equal
                            ' type replaces the sibling.
                            Dim prevSubItem As New LawViewDataLawListItem
                            If drJoMunList.Count > 1 Then
                                prevSubItem = drJoMunList.Pop
                                If SubItem.HwpIdxType > prevSubItem.HwpIdxType Then
                                    drJoMunList.Push(prevSubItem)
                                ElseIf SubItem.HwpIdxType < prevSubItem.HwpIdxType Then
                                    While SubItem.HwpIdxType < prevSubItem.HwpIdxType
                                        prevSubItem = drJoMunList.Pop
                                    End While
                                    If SubItem.HwpIdxType > prevSubItem.HwpIdxType Then
                                        drJoMunList.Push(prevSubItem)
                                    End If
                                End If

                            End If
                            ' The depth counts the sentinel. A top-level article gets 1 and a
                            ' paragraph under it gets 2.
                            SubItem.HwpIdxDepts = drJoMunList.Count
                            ' CopyIdx receives the item the stack walk ended on, which is a fresh
                            ' empty item when the stack held only the sentinel.
                            SubItem.CopyIdx(prevSubItem)

                            drJoMunList.Push(SubItem)

                            If lawPartItem.m_indx_type = LawPartType.BUCHICK_MOK Then
                                Dim indentText As String = ""
                                For i As Integer = 0 To lawPartIndxTypes.Count - 1
                                    indentText = indentText & Indent
                                Next
                                prePostFix = indentText & prePostFix
                            Else
                                ' After the push, one 2-space indent is added per level beyond the
                                ' first real one. An article with count 2 gets none, and a
                                ' paragraph under it with count 3 gets one.
                                For i As Integer = 2 To drJoMunList.Count - 1
                                    prePostFix = Indent & prePostFix
                                Next
                            End If

                            SubItem.Text = prePostFix

                            LawViewDataLawJoMunList.Add(SubItem)
                        End If
                    Next

                End If
            Catch ex As ThreadAbortException
                ' - 스레드 종료시
            Catch ex As ThreadInterruptedException
                ' - 스레드 종료시
            Catch ex As Exception
                ' Errors from list building are logged and rethrown to the outer handler, which
                ' logs them again before rethrowing.
                UtilLog.DateLog(ex)
                Throw ex
            End Try


            ' Error detection runs only outside 공포문서 work and only for the 현행 view, on the current
            ' HWP as it is stored (a new-law open too: the structure built above counts its paragraphs in
            ' the text as loaded, which has paragraphs that its stored form leaves out).
            If Not inAzData.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.공포문서 Then
                ' 공포단계나 공포안, 법률단계나 법률안을 작성하는 단계가 아닐 경우 
                If inAzData.revCoreData.m_view_type = LawViewType.현행 Then
                    ' The 현행 view is parsed with toObject and then checked by ErrorDetector, only
                    ' outside 공포문서 work.
                    inAzData.revCoreData.getDocumentParser(LawWorkDetType.현행, LawViewType.현행, True).toObject(
                        inAzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.현행, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.현행).HwpData, False, True)
                    Dim objChk As New ErrorDetector
                    objChk.detect(inAzData.revCoreData, inAzData.ViewMainLawData, False, LawWorkDetType.현행, True)
                End If
            End If

            ' 별표 and then 부칙 sub-documents are appended after the article entries. Each shows
            ' "ItemName : Title" and is keyed by m_law_key.
            For Each LawData As LawViewMainLawDataSub In inAzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.법조문_별표, Nothing).GetLawDataList()
                LawViewDataLawJoMunList.Add(New LawViewDataLawListItem(String.Format("{0} : {1}", LawData.LawItemName, LawData.LawTitle), LawViewType.법조문_별표, LawData.m_law_key))
            Next
            For Each LawData As LawViewMainLawDataSub In inAzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.부칙_공포안, Nothing).GetLawDataList()
                LawViewDataLawJoMunList.Add(New LawViewDataLawListItem(String.Format("{0} : {1}", LawData.LawItemName, LawData.LawTitle), LawViewType.부칙_공포안, LawData.m_law_key))
            Next

            ' The list stored on the law data is replaced as a whole, so earlier references to the
            ' old list are not updated.
            inAzData.ViewMainLawData.LawViewLawJoMunList = LawViewDataLawJoMunList

        Catch ex As ThreadInterruptedException
            ' - 스레드 종료시
        Catch ex As ThreadAbortException
            ' - 스레드 종료시
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the sub-documents of one attachment view for revision: it sets each entry's file
    ''' state, copies 원문 into 현행, and normalizes the title fields.
    ''' </summary>
    Protected Sub initAttachList(ByVal LawViewTypeWork As LawViewType, ByVal RevAllGroupList As List(Of LawEditor.Biz.Structure.RevCommandGroup))

        For Each drList As DataRow In AzData.revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewTypeWork, Nothing).GetLawDataTable().Rows

            ' Each table row is matched to its sub-entry through the key in column Val8. Rows
            ' without an entry are skipped.
            Dim objLawMainLawDataSub As LawViewMainLawDataSub = AzData.revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewTypeWork, Nothing).GetLawData(CStr(drList.Item("Val8")))

            If objLawMainLawDataSub Is Nothing Then Continue For

            ' An entry with no 원문 web URL is treated as new input.
            If objLawMainLawDataSub.LawViewHwpData(LawWorkDetType.원문).LawViewHwpDataWebUrl Is Nothing OrElse objLawMainLawDataSub.LawViewHwpData(LawWorkDetType.원문).LawViewHwpDataWebUrl = "" Then
                '원문은 신규
                objLawMainLawDataSub.LawViewDataFileStateType = LawViewDataFileStateType.입력
            Else

                ' A 변경 entry keeps its state only if some revision group's m_rev_indi_sbr text
                ' begins with the entry's Current text followed by a space. "별표 1" therefore
                ' matches "별표 1 중 …" but not "별표 10 …". Every other existing entry becomes 수정.
                If objLawMainLawDataSub.LawViewDataFileStateType = LawViewDataFileStateType.변경 Then
                    Dim bFound As Boolean = False
                    '간접개정이 있는 경우 

                    ' 변경 항목이면 
                    For Each groupItem As RevCommandGroup In RevAllGroupList
                        If groupItem Is Nothing Then
                            Continue For
                        End If
                        If groupItem.m_rev_indi_sbr IsNot Nothing AndAlso _
                            groupItem.m_rev_indi_sbr.ToString.Trim.IndexOf(objLawMainLawDataSub.Current.Trim & " ") = 0 Then
                            bFound = True

                            Exit For
                        End If
                    Next
                    If Not bFound Then
                        '개정 지시 변경 취소
                        objLawMainLawDataSub.LawViewDataFileStateType = LawViewDataFileStateType.수정

                    End If
                Else
                    objLawMainLawDataSub.LawViewDataFileStateType = LawViewDataFileStateType.수정
                End If

            End If

            ' The current name is saved in LawItemEtc before the name may be replaced by Current
            ' below.
            objLawMainLawDataSub.LawItemEtc = objLawMainLawDataSub.LawItemName '현행제목
            objLawMainLawDataSub.chk = False

            '일단 복사 
            objLawMainLawDataSub.LawViewHwpData(LawWorkDetType.현행).HwpData = objLawMainLawDataSub.LawViewHwpData(LawWorkDetType.원문).HwpData

            '개정문의 기타를 설정
            If objLawMainLawDataSub.LawItemEtc = String.Format("[{0}]", objLawMainLawDataSub.LawItemName) Then
            ElseIf objLawMainLawDataSub.LawItemEtc = "<삭 제>" Then
                objLawMainLawDataSub.LawItemName = objLawMainLawDataSub.Current
                objLawMainLawDataSub.LawRevPartType = LawRevPartType.타이틀삭제
                objLawMainLawDataSub.LawItemEtc = ""
            Else
                objLawMainLawDataSub.LawItemName = objLawMainLawDataSub.Current
                objLawMainLawDataSub.LawRevPartType = LawRevPartType.타이틀삭제
                objLawMainLawDataSub.LawItemEtc = ""

            End If

            ' "<전문개정>" is six characters long, so Substring(6) removes exactly that prefix. The
            ' title part is then marked as deleted.
            If objLawMainLawDataSub.LawTitle.StartsWith("<전문개정>") Then
                objLawMainLawDataSub.LawTitle = objLawMainLawDataSub.LawTitle.Substring(6)
                objLawMainLawDataSub.LawRevPartType = LawRevPartType.타이틀삭제
                objLawMainLawDataSub.LawItemEtc = ""
            End If


        Next

    End Sub

    ''' <summary>
    ''' 묶음 개정 작업 수행
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BundleRevision()
        ' Runs bundle revision over the 개정문 table of the current law data, passing False to the
        ' utility.
        Dim objLawBundle As New LawEditor.Util.Com.LawBundleRevisionUtil(AzData.workspaceDataList)
        Dim LawViewTable As DataTable = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.개정문)
        objLawBundle.BundleRevision(LawViewTable, False)
    End Sub
End Class
