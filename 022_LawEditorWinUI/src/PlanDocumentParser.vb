' Turns an HWP law-plan (법령안) or gazette promulgation (공포문) document into a LawViewMainList
' workspace holding its 개정문, 부칙, 신구조문대비표, attachment lists and the current law body.
' openLawPlanFile and openLawPlanHwp put a file's data into the PLAN_CON slot.
' analyzePlanDocToDevide then reads that slot from the constructor's list, lets CheckDocType
' choose between analyzePlanDoc and analyzePGDoc, optionally asks the server for ids, loads the
' body through getLawData and builds the 부칙 entry. The parse* fields carry the cut sections
' between these steps, and the outcome is read through isSuccess and resultWorkspaceDataList.
' DocBtnList, DocBtnStrList and the attachment-table helpers are separate entry points that locate
' a plan's sections and count or file its 별표 and 별지.
Option Explicit On

Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com

''' <summary>
''' One instance serves one input list. The constructor fixes that list, and each analysis run
''' overwrites the shared parse buffers and endSuccess, so a second run on the same instance
''' replaces the first run's sections.
''' </summary>
Public Class PlanDocumentParser
    ''' <summary>
    ''' Shared helper, created once in the constructor. It turns date strings into Date values
    ''' (makeDateFormat), parses the 부칙 (ADParse), loads 별표/서식 lists (AtAndFmAdd), finds the 부칙 of a
    ''' gazette text and updates the 부칙 history.
    ''' </summary>
    Private Property lawPGUtilComWork As LawPGUtilComWork
    ''' <summary>
    ''' The parser only reads from this list (PLAN_CON data, work type, law metadata, ANCNO and
    ''' ANCDate). Every result is written to a newly built list instead.
    ''' </summary>
    Private Property inWorkspaceDataList As LawViewMainList        ' 법령안에서 작업할 내용 Set (입력)
    ''' <summary>
    ''' Stays Nothing until openLawPlanFile or analyzePlanDocToDevide publishes a list. A failed or
    ''' cancelled run does not clear it, so an earlier run's list can still be returned.
    ''' </summary>
    Private Property outWorkspaceDataList As LawViewMainList       ' 분석완료된 문서 Set (출력)

    ' 작업중인 Workspace List
    Public Function resultWorkspaceDataList() As LawViewMainList
        Return outWorkspaceDataList
    End Function

    ' 처리완료 상태
    Private Property endSuccess As Boolean
    ''' <summary>
    ''' Declared without a return type, so the Boolean comes back as Object. endSuccess is set True
    ''' only at the end of a completed open or analysis, and every analysis run first resets it to
    ''' False.
    ''' </summary>
    Public Function isSuccess()
        Return endSuccess
    End Function

    ''' <summary>
    ''' Only stores the input list and clears state; no document is read here. The four parse
    ''' buffers start as empty strings, so the .Length and &lt;&gt; "" tests made on them later
    ''' never meet Nothing.
    ''' </summary>
    Sub New(workspaceDataList As LawViewMainList)
        lawPGUtilComWork = New LawPGUtilComWork

        inWorkspaceDataList = workspaceDataList
        outWorkspaceDataList = Nothing
        endSuccess = False

        ' These are the same fields that analyzePlanDocToDevide clears again at the start of each
        ' run.
        parseContentPlan = ""
        parseRevision = ""
        parseAdContents = ""
        parseCompare = ""
    End Sub

    ''' <summary>
    ''' Lets the user pick an HWP file and builds a fresh single-entry workspace around it: one LAW
    ''' entry named 본문1, marked ORI and XML, whose PLAN_CON slot receives the file's exported data.
    ''' Cancelling the dialog returns before anything is created and leaves outWorkspaceDataList and
    ''' endSuccess unchanged.
    ''' </summary>
    Public Sub openLawPlanFile()
        Dim filename As String = ""
        Dim lawEdit As LEHwpEdit = Nothing
        Try
            If UtilUI.OpenFile("관보에 개제된 공포내용 가져오기", UtilUI.FilterType.HWP, filename) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            lawEdit = New LEHwpEdit
            ' The file is opened read-only and only used to export its data. The Nothing check in
            ' Finally covers the cancel path, where no editor was created.
            lawEdit.UtilHwp.Open(filename, UtilHwpCtrl.OpenModeType.READ_ONLY, False)

            Dim resultWorkspaceDataList As LawViewMainList = Nothing
            resultWorkspaceDataList = New LawViewMainList()
            resultWorkspaceDataList.LawMainDataType = 1
            resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataAdd("", "본문1", True, "", "", "", LawViewDataFileStateType.ORI, LawViewDataFileType.XML, LawRevPartType.TITLE, "")
            resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData = lawEdit.UtilHwp.GetData(False)
            ' The new list is published before endSuccess is raised, so a caller that sees
            ' isSuccess True also finds the list.
            Me.outWorkspaceDataList = resultWorkspaceDataList

            Me.endSuccess = True
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interruption and abort are swallowed and leave endSuccess False. Any other
            ' exception is rethrown after Finally has disposed the editor.
            Throw ex
        Finally
            If Not lawEdit Is Nothing Then
                lawEdit.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same file selection as openLawPlanFile, but the data is written into the PLAN_CON slot of
    ''' the caller's list rather than into a new one. No LAW entry is created, and
    ''' outWorkspaceDataList is not touched.
    ''' </summary>
    Public Sub openLawPlanHwp(ByRef workspaceDataList As LawViewMainList)
        Dim filename As String = ""
        Dim lawEdit As LEHwpEdit = Nothing
        Try
            If UtilUI.OpenFile("관보에 개제된 공포내용 가져오기", UtilUI.FilterType.HWP, filename) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            lawEdit = New LEHwpEdit
            lawEdit.UtilHwp.Open(filename, UtilHwpCtrl.OpenModeType.READ_ONLY, False)
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData = lawEdit.UtilHwp.GetData(False)
            Me.endSuccess = True
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            If Not lawEdit Is Nothing Then
                lawEdit.Dispose()
            End If
        End Try
    End Sub

    ' 1. 문서 처리 시작
    Public Function analyzePlanDocToDevide(frmMain As frmMain, Optional isOnlineProcess As Boolean = True) As Boolean
        ' Runs the whole analysis on the PLAN_CON data of the constructor's list. When it
        ' completes, a new list is published through outWorkspaceDataList with endSuccess True.
        ' Every early exit before publication leaves endSuccess False, so the outcome is read
        ' through isSuccess. Order matters here: CheckDocType writes LawName and LawRevType, which
        ' the server lookup and getLawData search by, and the parse buffers filled by the
        ' analyzers feed the 부칙 and review steps further down.
        Me.endSuccess = False
        Try
            ' On a WORK network the server steps (the name lookup and the 별표/서식 list download) are
            ' skipped whatever the caller passed.
            If LawComGlobal.LawNetType = LawNetType.WORK Then
                isOnlineProcess = False
            End If

            Dim resultWorkspaceDataList As LawViewMainList = Nothing
            Dim lawData As String = ""
            resultWorkspaceDataList = New LawViewMainList()
            ' Only the work type is copied here. For plan runs the law metadata is copied below;
            ' for PG_WRITE it comes from the parsed text, and the parsers and the server lookup
            ' can then overwrite parts of it.
            resultWorkspaceDataList.LawMainDataType = Me.inWorkspaceDataList.LawMainDataType
            Me.parseContentPlan = Me.inWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData
            lawData = UtilHwpCtrl.getHwpText(Me.parseContentPlan)
            ' Text shorter than 200 characters after Trim is treated as a missing promulgation
            ' text. The loading window is closed, the user is told to fetch a law or paste the
            ' 공포문, and the run ends with False.
            If lawData.Trim().Length < 200 Then
                LoadingHelper.LoadingClose()
                MessageHelper.openMessageBox("공포문 내용이 없습니다. " & vbCrLf & "신규버튼을 클릭하여 법령을 가져오거나, 공포문을 이곳에 복사하세요. ")
                Me.endSuccess = False
                Return False
            End If

            ' Progress
            If resultWorkspaceDataList.LawMainDataType = LawMainDataWorkType.PG_WRITE Then
                ' 공포법령 작성
                Call LoadingHelper.NowLoading("공포법령 작성", "작업을 진행중입니다...", False, False)
            Else
                ' 법령안 분석
                Call LoadingHelper.NowLoading("법령안 분석", "작업을 진행중입니다...", False, False)
                ' For a plan analysis the identifying metadata (name, type, top type, LSISeq,
                ' dates, ANCNO) starts from the input list, so the server lookup and getLawData
                ' can use values that the parsed text does not supply.
                resultWorkspaceDataList.LawViewMainLawDataList.LawName = Me.inWorkspaceDataList.LawViewMainLawDataList.LawName
                resultWorkspaceDataList.LawViewMainLawDataList.LawType = Me.inWorkspaceDataList.LawViewMainLawDataList.LawType
                resultWorkspaceDataList.LawViewMainLawDataList.LawTopType = Me.inWorkspaceDataList.LawViewMainLawDataList.LawTopType
                resultWorkspaceDataList.LawViewMainLawDataList.LawLSISeq = Me.inWorkspaceDataList.LawViewMainLawDataList.LawLSISeq
                resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate = Me.inWorkspaceDataList.LawViewMainLawDataList.LawEFDate
                resultWorkspaceDataList.LawViewMainLawDataList.LawANCNO = Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCNO
                resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate = Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCDate
            End If

            Call LoadingHelper.ProgressBarInitSecond(0, 11, 1)
            Call LoadingHelper.ProgressBarPerformStep("법령안 문서를 분석합니다.")

            Dim checkChar As CheckQMark = New CheckQMark
            ' CheckQMark.CheckReplace rewrites the document data before any parsing. The type
            ' check, the analysis and the shaded review copy all work on this rewritten text.
            Me.parseContentPlan = checkChar.CheckReplace(Me.parseContentPlan, True)

            ' Clearing the buffers for each run keeps a section that is missing from this document
            ' from carrying over from an earlier call on the same instance.
            Me.parseRevision = ""
            Me.parseAdContents = ""
            Me.parseCompare = ""

            Call LoadingHelper.ProgressBarPerformStep("문서에서 기본 정보를 분석합니다.")
            Dim isLawContentPlan As Boolean = False
            Dim docRevStPara As Integer
            ' CheckDocType decides between plan and promulgation text and writes LawName and
            ' LawRevType into the new list. It closes the loading window and shows its own message
            ' on failure, so only its return value is checked here.
            If Not CheckDocType(Me.parseContentPlan, isLawContentPlan, resultWorkspaceDataList, docRevStPara, False, False) Then
                Return False
            End If

            ' Analysis
            Call LoadingHelper.ProgressBarPerformStep("문서에서 상세 정보를 분석합니다.")
            Dim analyze As Boolean = False
            ' True means a 법령안 layout, whose sections are found through HwpRevisedLawPlan. False
            ' means a gazette 공포문, whose 개정문 and 부칙 are cut by analyzePGDoc. Both fill the same
            ' ByRef buffers, but only the plan path can fill parseCompare.
            If isLawContentPlan Then
                analyze = analyzePlanDoc(Me.parseContentPlan, resultWorkspaceDataList, Me.parseRevision, Me.parseAdContents, Me.parseCompare)
            Else
                ' analyzePGDoc is declared without a return type and hands back an Object holding
                ' a Boolean, hence the CType.
                analyze = CType(analyzePGDoc(Me.parseContentPlan, resultWorkspaceDataList, Me.parseRevision, Me.parseAdContents), Boolean)
            End If

            ' analyzePGDoc returns False when it finds no 부칙 or no 개정문 start. analyzePlanDoc
            ' returns True unless it throws. Neither of them raises endSuccess.
            If Not analyze Then
                LoadingHelper.LoadingClose()
                Return False
            End If

            ' 서버에서 정보 받아오기
            If isOnlineProcess Then
                Call LoadingHelper.ProgressBarPerformStep("서버에서 법령 정보를 조회합니다.")
                Dim ancLawListData As Data.DataTable = Nothing
                Dim webHelper As HttpWebHelper = Nothing
                ' The first name search uses the service matching the parsed top type. Whenever an
                ' answer is Nothing or has no rows, the search is repeated against the STDREG
                ' service and then the ADMRUL service, in that fixed order.
                Select Case resultWorkspaceDataList.LawViewMainLawDataList.LawTopType
                    Case LawTopType.LAW
                        webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_LAW_CPTOFI_NM, HttpWebHelper.HttpWebServerType.BIZ)
                    Case LawTopType.STDREG
                        webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_STDREG_CPTOFI_NM, HttpWebHelper.HttpWebServerType.BIZ)
                    Case LawTopType.ADMRUL
                        webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_ADMRUL_CPTOFI_NM, HttpWebHelper.HttpWebServerType.BIZ)
                End Select
                webHelper.WebParameter.Add("LS_NM", resultWorkspaceDataList.LawViewMainLawDataList.LawName)
                ancLawListData = webHelper.HttpWebRequest()
                If ancLawListData Is Nothing OrElse ancLawListData.Rows.Count = 0 Then
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_STDREG_CPTOFI_NM, HttpWebHelper.HttpWebServerType.BIZ)
                    webHelper.WebParameter.Add("LS_NM", resultWorkspaceDataList.LawViewMainLawDataList.LawName)
                    ancLawListData = webHelper.HttpWebRequest()
                    If ancLawListData Is Nothing OrElse ancLawListData.Rows.Count = 0 Then
                        webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_ADMRUL_CPTOFI_NM, HttpWebHelper.HttpWebServerType.BIZ)
                        webHelper.WebParameter.Add("LS_NM", resultWorkspaceDataList.LawViewMainLawDataList.LawName)
                        ancLawListData = webHelper.HttpWebRequest()
                    End If
                End If

                ' Only the first row is used. LawType, LawTopType and LawCPTOFINM always take the
                ' server's values, while LawLSID and LawLSISeq are filled only when still empty,
                ' so ids carried over from the input win. When no service returns a row,
                ' isOnlineProcess turns False and the 별표/서식 download below is skipped.
                If Not ancLawListData Is Nothing AndAlso ancLawListData.Rows.Count > 0 Then
                    Dim LSID As String = ""
                    Dim LSSEQ As String = ""
                    Dim LSCPTNM As String = ""
                    Dim LSTYPENM As String = ""
                    LSID = CStr(ancLawListData.Rows(0).Item("LS_ID"))
                    LSSEQ = CStr(ancLawListData.Rows(0).Item("LSI_SEQ"))
                    LSCPTNM = CStr(ancLawListData.Rows(0).Item("CPT_OFI_NM"))
                    LSTYPENM = CStr(ancLawListData.Rows(0).Item("LS_CLS_NM"))
                    resultWorkspaceDataList.LawViewMainLawDataList.LawType = UtilContents.ConvertStrToLawType(LSTYPENM)
                    resultWorkspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(resultWorkspaceDataList.LawViewMainLawDataList.LawType)
                    If String.IsNullOrEmpty(resultWorkspaceDataList.LawViewMainLawDataList.LawLSID) Then
                        resultWorkspaceDataList.LawViewMainLawDataList.LawLSID = LSID
                    End If
                    If String.IsNullOrEmpty(resultWorkspaceDataList.LawViewMainLawDataList.LawLSISeq) Then
                        resultWorkspaceDataList.LawViewMainLawDataList.LawLSISeq = LSSEQ
                    End If
                    resultWorkspaceDataList.LawViewMainLawDataList.LawCPTOFINM = LSCPTNM
                Else
                    ' 서버에 수정가능한 자치법규 정보가 없음 
                    isOnlineProcess = False
                End If

            End If

            '==================================================================
            ' 별표, 서식정보 파싱
            '==================================================================
            Dim censorCode As New List(Of String)
            ' ancDate is the promulgation date 분석 read from the gazette, today when it printed none.
            Dim ancDate As Date = lawPGUtilComWork.makeDateFormat(If(resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate = "", Today.ToString("yyyyMMdd"), resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate))
            ' PG_WRITE runs parse the 부칙 and let the user confirm the result in
            ' frmPGAnalyzeResultPop. They then settle the effective date, fetch attachment lists
            ' and rewrite the 부칙 heading. Other work types only fetch attachment lists in this
            ' block.
            If resultWorkspaceDataList.LawMainDataType = LawMainDataWorkType.PG_WRITE Then
                ' PG분석의 경우 부칙처리가 실행
                If parseAdContents <> "" Then
                    ' ADParse is given the effective-date base as yyyyMMdd, the new list and
                    ' censorCode. Whatever it leaves in censorCode is shaded later by
                    ' inPartErrColor and listed in the closing warning.
                    lawPGUtilComWork.ADParse(parseAdContents, ancDate.ToString("yyyyMMdd"), resultWorkspaceDataList, censorCode)
                    Dim adDataTable As Data.DataTable = resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.AD)
                    If adDataTable.Rows.Count = 0 Then
                    End If
                End If

                ' The dialog receives the new list itself. Any result other than OK closes the
                ' loading window and ends the run with endSuccess False.
                Dim resultPop As New frmPGAnalyzeResultPop(frmMain, resultWorkspaceDataList, True)
                Dim popResult As Windows.Forms.DialogResult = resultPop.ShowDialog()
                resultPop.Dispose()
                If popResult <> Windows.Forms.DialogResult.OK Then
                    LoadingHelper.LoadingClose()
                    Me.endSuccess = False
                    Return False
                End If

                ' A still-empty promulgation date becomes today's date as yyyyMMdd. ancDate is
                ' then recomputed from whatever LawANCDate holds after the dialog.
                If resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate = "" Then
                    resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate = Today.ToString("yyyyMMdd")
                End If

                ancDate = lawPGUtilComWork.makeDateFormat(resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate)

                ' laterthantoday becomes the effective-date text. It is the DATE of the first AD
                ' row when there is a 부칙, the promulgation date when the AD table is empty, or
                ' LawEFDate (falling back to LawANCDate) when there is no 부칙 at all. A first AD
                ' row with an empty DATE stops the run with a message.
                Dim laterthantoday As String = ""
                If parseAdContents <> "" Then
                    ' 부칙 DataRow에서 시행일 구하기 
                    Dim adData As Data.DataTable = resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.AD)
                    If adData.Rows.Count = 0 Then
                        laterthantoday = ancDate.ToString("yyyyMMdd")
                    Else
                        laterthantoday = adData.Rows(0).Item("DATE").ToString()
                        If String.IsNullOrEmpty(laterthantoday) Then
                            LoadingHelper.LoadingClose()
                            MessageHelper.openMessageBox("부칙의 시행일 정보가 명확하지 않습니다.")
                            Exit Function
                        End If
                    End If
                Else
                    ' Without a 부칙, one base effective-date row ('기본', 'ANC') is added. It uses
                    ' LawEFDate when that has text and LawANCDate otherwise; the Date is converted
                    ' with CStr and its dashes removed before it is stored.
                    Dim efDateStr = CStr(lawPGUtilComWork.makeDateFormat(resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate))
                    If ((resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate Is Nothing OrElse resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate.Trim().Length = 0) AndAlso (Not resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate Is Nothing AndAlso resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate.Trim().Length > 0)) Then
                        efDateStr = CStr(lawPGUtilComWork.makeDateFormat(resultWorkspaceDataList.LawViewMainLawDataList.LawANCDate))
                    End If
                    efDateStr = efDateStr.Replace("-", "")
                    resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate("기본", efDateStr, "Y", "ANC", "", "")
                    laterthantoday = efDateStr
                End If
                If laterthantoday Is Nothing OrElse laterthantoday.Trim().Length = 0 Then
                    laterthantoday = ancDate.ToString("yyyyMMdd")
                    laterthantoday = ""
                End If
                ' The same text is stored both as the original and as the selected effective date.
                ' Only LawEFDate is converted to display form below.
                resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate_ori = laterthantoday
                resultWorkspaceDataList.LawViewMainLawDataList.LawSelectEFDate = laterthantoday

                Dim efDate As Date
                Try
                    ' The blank-removed text is parsed first as 'yyyy.M.d.', so 'yyyy. M. d.'
                    ' style input matches. If that fails, it is parsed as plain 'yyyyMMdd'. If
                    ' neither fits, the second exception reaches the outer Catch and the run fails
                    ' with the generic error message.
                    efDate = Date.ParseExact(UtilString.removeBlank(laterthantoday), "yyyy.M.d.", Globalization.DateTimeFormatInfo.InvariantInfo)
                Catch ex As Exception
                    efDate = Date.ParseExact((laterthantoday), "yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                End Try

                ' LawEFDate is rewritten in the display form 'yyyy. M. d.', which is also the form
                ' handed to AtAndFmAdd below.
                Dim efDateStrFormat = efDate.ToString("yyyy. M. d.")
                resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate = efDateStrFormat

                If laterthantoday = "" Then
                    laterthantoday = resultWorkspaceDataList.LawViewMainLawDataList.LawSelectEFDate
                End If

                ' AtAndFmAdd receives the server ids, the display-form LawEFDate and
                ' laterthantoday. It runs only when the lookup above produced a row.
                If isOnlineProcess Then
                    ' 서버의 아이디가 있을경우 별표, 서식 리스트를 수정 
                    Call LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")
                    lawPGUtilComWork.AtAndFmAdd(resultWorkspaceDataList.LawViewMainLawDataList.LawLSID, resultWorkspaceDataList.LawViewMainLawDataList.LawLSISeq, resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate, resultWorkspaceDataList, laterthantoday, False)
                End If

                ' The 부칙 data is loaded into a scratch editor so its heading paragraph can be
                ' replaced by a standard title and the document trimmed with NTrim. Any failure
                ' here is only logged, and parseAdContents keeps what the parser produced, because
                ' it is reassigned only at the end of the Try.
                Dim tempHwp As New LEHwpEdit
                Try
                    ' 빈줄, 개정문같은 문구 삭제하기 
                    tempHwp.UtilHwp.SetData(Me.parseAdContents, False)
                    Dim tempStr As String = tempHwp.UtilHwp.GetText(False)
                    If UtilString.TrimAll(tempStr).Length > 0 Then
                        Dim adDateStr As String = ""
                        Dim adDateAncStr As String = ""
                        Dim adTitleStr As String = ""
                        ' The number and date for the title come from inWorkspaceDataList, not
                        ' from the values just parsed into the new list.
                        If Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCDate.Trim().Length > 0 Then
                            adDateStr = lawPGUtilComWork.makeDateFormat(Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCDate.Trim()).ToString("yyyy. M. d.")
                        End If
                        If Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCNO.Trim().Length > 0 Then
                            adDateAncStr = "제" & Me.inWorkspaceDataList.LawViewMainLawDataList.LawANCNO.Trim() & "호"
                        End If
                        ' Resulting titles: '부칙 <제N호, yyyy. M. d.>' with both number and date, '부칙
                        ' <제N호>' with only the number, '부칙 <yyyy. M. d.>' with only the date, and
                        ' plain '부칙' with neither. Each keeps the leading spaces of the literal.
                        ' For example, an ANCNO of '123' gives '제123호'.
                        adTitleStr = "         부칙"
                        If adDateStr.Length > 0 Or adDateAncStr.Length > 0 Then
                            If adDateAncStr.Length > 0 Then
                                adTitleStr &= " <" & adDateAncStr
                                If adDateStr.Length > 0 Then
                                    adTitleStr &= ", " & adDateStr
                                End If
                                adTitleStr &= ">"

                            Else
                                If adDateStr.Length > 0 Then
                                    adTitleStr &= " <" & adDateStr & ">"
                                End If
                            End If
                        End If

                        ' Walks from the top to the first paragraph whose blank-free text starts
                        ' with 부칙 or 附則, selects it, inserts the built title and sets the
                        ' paragraph's font. With no such paragraph, the GetPara/getLastPara test
                        ' ends the walk at the last paragraph and nothing is changed.
                        tempHwp.UtilHwp.MoveFileTop()
                        While True
                            If UtilString.removeBlank(tempHwp.UtilHwp.GetParaText(-1).Trim()).StartsWith("부칙") Or UtilString.removeBlank(tempHwp.UtilHwp.GetParaText(-1).Trim()).StartsWith("附則") Then
                                tempHwp.UtilHwp.MoveParaBegin()
                                tempHwp.UtilHwp.SelectPara()
                                tempHwp.UtilHwp.InsertText(adTitleStr)
                                tempHwp.UtilHwp.MoveParaBegin()
                                tempHwp.UtilHwp.SelectPara()
                                tempHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                                Exit While
                            Else
                                If tempHwp.UtilHwp.GetPara() >= tempHwp.UtilHwp.getLastPara() Then
                                    Exit While
                                End If
                            End If
                            tempHwp.UtilHwp.MoveNextPara()
                        End While

                        tempHwp.UtilHwp.NTrim(True, True)
                        Me.parseAdContents = tempHwp.UtilHwp.GetData(False)
                    End If
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                Finally
                    tempHwp.Dispose()
                End Try

            Else
                ' Non-PG_WRITE runs pass an empty effective date to AtAndFmAdd and skip the
                ' effective-date and heading work.
                If isOnlineProcess Then
                    ' 별표, 서식리스트 (DB에 연동) 
                    Call LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")
                    lawPGUtilComWork.AtAndFmAdd(resultWorkspaceDataList.LawViewMainLawDataList.LawLSID, resultWorkspaceDataList.LawViewMainLawDataList.LawLSISeq, resultWorkspaceDataList.LawViewMainLawDataList.LawEFDate, resultWorkspaceDataList, "", False)
                End If
            End If

            Call LoadingHelper.ProgressBarPerformStep("작업할 법령 문서를 가져오고 있습니다.")
            ' With useEmptyBody True, getLawData stores either the downloaded current body or a
            ' placeholder body in the LAW entry, and its Boolean is not used here. When the server
            ' knows no such law it sets the ByRef list to Nothing, which is tested next.
            If Not getLawData(resultWorkspaceDataList, True) Then
                'getLawData 함수 안에서 작업할데이터를 없을경우 수정본문을 만들어 주게 되어 있음 
            End If

            If resultWorkspaceDataList Is Nothing Then
                Me.endSuccess = False
                Return False
            End If

            Call LoadingHelper.ProgressBarPerformStep("부칙 문서를 가져오고 있습니다.")
            ' The review copy is the rewritten document with each censorCode string shaded, and it
            ' replaces the PLAN_CON data in the new list. PLAN_REV and LIST are set only when the
            ' analyzers produced an 개정문 or a 대비표.
            Dim pgreview As String = inPartErrColor(Me.parseContentPlan, censorCode)
            resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData = pgreview
            If Me.parseRevision.Length > 0 Then
                resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_REV).HwpData = Me.parseRevision
            End If
            If Me.parseCompare.Length > 0 Then
                resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LIST).HwpData = Me.parseCompare
            End If

            ' With a 부칙, a history block from ADCreateUtil is styled, the 부칙 is appended after
            ' blank lines, and the whole is styled again and stored as a new AD entry; that
            ' entry's ORIGINAL slot keeps only the styled history. Without a 부칙,
            ' updateAdHIstoryPlanContents must succeed or the run fails.
            If Me.parseAdContents.Length > 0 Then
                Dim adHwpControl As LEHwpEdit = New LEHwpEdit

                Try
                    ' The COM_TMPT_02 template from the document folder is the base, the same
                    ' template makeEmptyBodySData starts from.
                    adHwpControl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_02), UtilHwpCtrl.OpenModeType.NEW_ORG_FILE_DEL, False)

                    Dim adHistoryUtil = New ADCreateUtil(resultWorkspaceDataList.LawViewMainLawDataList)
                    Dim ADHistory As String = adHistoryUtil.getADHistoryContents()
                    adHwpControl.UtilHwp.InsertText(ADHistory) ' 개정이유 내용 삽입
                    Dim hwpADHistoryData = adHwpControl.UtilHwp.GetData(False)
                    Dim resultStyleDoc As StyleLawADImpl = New StyleLawADImpl(resultWorkspaceDataList, LawViewType.AD, LawWorkDetType.ORIGINAL, OutDocumentType.LIKEHWP, False)
                    ' The history text is first rebuilt by StyleLawADImpl and then styled through
                    ' its IDocumentStyle side; the same styler object is reused for the combined
                    ' document below.
                    hwpADHistoryData = CType(resultStyleDoc.rebuildADHwpData(hwpADHistoryData, LawWorkDetType.ORIGINAL, "", True), String)
                    hwpADHistoryData = CType(DirectCast(resultStyleDoc, IDocumentStyle).onStyleHwp(hwpADHistoryData, LawWorkDetType.ORIGINAL, False), String)
                    adHwpControl.UtilHwp.SetData(hwpADHistoryData, False)
                    adHwpControl.UtilHwp.MoveFileBottom()
                    ' One extra line break is added only when the history left some text, then two
                    ' more always, so the 부칙 starts after blank paragraphs.
                    If adHwpControl.UtilHwp.GetText(False).Trim().Length > 0 Then
                        adHwpControl.UtilHwp.MoveParaEnd()
                        adHwpControl.UtilHwp.InsertText(ControlChars.CrLf)
                    End If
                    adHwpControl.UtilHwp.InsertText(ControlChars.CrLf)
                    adHwpControl.UtilHwp.InsertText(ControlChars.CrLf)

                    adHwpControl.UtilHwp.appendHwpData(Me.parseAdContents, False)
                    Dim adHwpData = DirectCast(resultStyleDoc, IDocumentStyle).onStyleHwp(adHwpControl.UtilHwp.GetData(False), LawWorkDetType.ORIGINAL, False)
                    resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD, Nothing).LawDataAdd("", "부칙", True, adHwpData, "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP, LawRevPartType.TITLE, "")
                    resultWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData = hwpADHistoryData
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                Finally
                    adHwpControl.Dispose()
                End Try
            Else
                If Not lawPGUtilComWork.updateAdHIstoryPlanContents(resultWorkspaceDataList.LawViewMainLawDataList) Then
                    'adHIstoryPlanContents 만들어주는 XML생성 안에 필수값가 들어 있음
                    Me.endSuccess = False
                    Return False
                End If
            End If

            Me.outWorkspaceDataList = resultWorkspaceDataList
            Me.endSuccess = True

            Call LoadingHelper.ProgressBarPerformStep(100, "")
            Call LoadingHelper.LoadingClose()
            ' The warning lists every string in censorCode in quotes, one per line. It is shown
            ' after endSuccess is already True, so it does not change the outcome.
            If censorCode.Count > 0 Then
                Dim senorMSG As String = "부칙 중 다음의 단서시행일 분석을 실패하였으니 검토하세요."
                For Each item In censorCode
                    senorMSG &= vbCrLf & """" & item & """"
                Next
                MessageHelper.openMessageBox(senorMSG)
            End If

        Catch ex As Exception
            ' Any exception is logged and reported with the same message for both work types.
            ' Finally closes the loading window on every path, including the success path that
            ' already closed it.
            UtilLog.DateLog(ex)
            If Me.inWorkspaceDataList.LawMainDataType = LawMainDataWorkType.PG_WRITE Then
                MessageHelper.openMessageBox("문서 분석 중 오류가 발생했습니다.")
            Else
                MessageHelper.openMessageBox("문서 분석 중 오류가 발생했습니다.")
            End If
        Finally
            Call LoadingHelper.LoadingClose()
        End Try

        Return False
    End Function

    '=====================================================================================================================================================
    '= 문서 종류 판단
    '=== PLAN(True) 법령안(Ex.일부개정) : PG(False) 공표문(Ex.시행규칙(OOOO년 OO월 OO일 법률 제xxxxx호) 일부를 다음과 같이 개정한다.)
    '=====================================================================================================================================================
    Public Function CheckDocType(ByVal sdata As String, ByRef isLawContentPlan As Boolean, _
                                 Optional ByRef workspaceDataList As LawViewMainList = Nothing, Optional ByRef docRevStPara As Integer = -1, Optional ignoreMessage As Boolean = False, Optional ignoreLoaging As Boolean = False) As Boolean
        ' Classifies the document and extracts its law name. The result stays False (Exit
        ' Function) when the data or its text is blank or no name is found; the loading window is
        ' closed and a message shown unless the ignore flags say otherwise. isLawContentPlan comes
        ' back False when the first non-blank line contains 공포한다 after its first character, or
        ' when a line above the name line matches the 공포/공고/고시 pattern. Otherwise it is True.
        Dim result As Boolean = False
        If String.IsNullOrEmpty(UtilString.TrimAll(sdata)) Then
            If Not ignoreLoaging Then
                LoadingHelper.LoadingClose()
            End If
            If Not ignoreMessage Then
                MessageHelper.openMessageBox("문서 내용이 없습니다.")
            End If
            Exit Function
        End If
        ' The default is plan; only positive evidence of a promulgation text turns it False.
        isLawContentPlan = True
        Dim lawName As String = ""
        Dim revLawType As LawRevType
        Dim hwpControl As LEHwpEdit = New LEHwpEdit
        Try
            hwpControl.UtilHwp.SetData(sdata, False)
            Dim plntext As String = hwpControl.UtilHwp.GetText(False)
            If String.IsNullOrEmpty(UtilString.TrimAll(plntext)) Then
                If Not ignoreLoaging Then
                    LoadingHelper.LoadingClose()
                End If
                If Not ignoreMessage Then
                    MessageHelper.openMessageBox("문서 내용이 없습니다.")
                End If
                Exit Function
            End If

            ' Only the first non-blank line is checked, because Exit For sits outside the inner
            ' If.
            Dim contentsList As String() = plntext.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            Dim strCont As String
            For idx As Integer = 0 To contentsList.Length - 1
                strCont = contentsList(idx)
                If strCont.Trim().Length > 0 Then
                    If strCont.IndexOf("공포한다") > 0 Then
                        isLawContentPlan = False
                    End If
                    Exit For
                End If
            Next

            '=====================================================================
            'Step1. 본문에서 법령명을 찾는다.
            '본문의 첫줄에서 부터 개정문 언급전 까지 for문 수행
            'Step1-1. 첫줄에 법령명만 존재할 경우
            'Step1-2. 첫줄에 [안]단어 제거 시
            '=====================================================================
            Dim paraStPos As Integer
            Dim charStPos As Integer
            Dim tempPosX As Integer

            ' The paragraph number read after MovePos(3) becomes the last index scanned
            ' (charStPos), and the one read after MovePos(2) the first (paraEndPos). paraStPos is
            ' passed back unchanged as the first argument of SetPos.
            hwpControl.UtilHwp.MovePos(3)
            hwpControl.UtilHwp.GetPos(paraStPos, charStPos, tempPosX)
            Dim paraEndPos As Integer
            hwpControl.UtilHwp.MovePos(2)
            hwpControl.UtilHwp.GetPos(paraStPos, paraEndPos, tempPosX)

            Dim docTxt As String = ""
            hwpControl.UtilHwp.MovePos(2)
            ' Matches the closing phrase of an amendment sentence: 일부/전부를 다음과 같이 개정한다. for partial
            ' or whole revision, and 을/를 폐지한다. for abolition.
            Dim rev_str As String = "((일부|전부)를 다음과 같이 개정한다\.|(을|를) 폐지한다\.)"
            For idx As Integer = paraEndPos To charStPos
                hwpControl.UtilHwp.SetPos(paraStPos, idx, 0)
                hwpControl.UtilHwp.GetTextPara(docTxt)
                docTxt = UtilString.TrimAll(docTxt)

                If docTxt <> "" Then
                    Dim docTxt_spaceRemove As String = docTxt.Replace(" ", "")
                    ' A 부칙 heading ends the search, so amendment sentences inside the 부칙 (for
                    ' other laws) are never taken as the document's own.
                    If docTxt_spaceRemove.Equals("부칙") Or docTxt_spaceRemove.Equals("附則") Then
                        Exit For
                    End If
                    Dim re_str As String = UtilString.RegExpReturnSubMatch(rev_str, docTxt, 0, True)

                    '2014-05-13 예)산림보호법˒ ‘산림보호법시행령은 다음과 같이 개정한다.’
                    If re_str.Length > 0 And docTxt.EndsWith(re_str) Then
                        lawName = Trim(docTxt.Substring(0, docTxt.LastIndexOf(re_str)))
                        If lawName.EndsWith("안") Then
                            lawName = lawName.Substring(0, lawName.Length - 1)
                        End If

                        docRevStPara = idx

                        If re_str.EndsWith("개정한다.") Then
                            ' 일부개정
                            If re_str.StartsWith("일부") Then
                                revLawType = LawRevType.PART_REV
                            Else
                                If re_str.StartsWith("전부") Then
                                    revLawType = LawRevType.WHOLE_REV
                                End If
                            End If

                        Else
                            ' 폐지 시...
                            If re_str.EndsWith("폐지한다.") Then
                                revLawType = LawRevType.ABOLISH
                            End If
                        End If
                        Exit For
                    End If
                End If
            Next

            ' Fallback when no amendment sentence was found before the 부칙. The first non-blank
            ' paragraph ending in 안 goes to UtilContents.parseRevDocTitle together with
            ' revLawType. docRevStPara is not changed on this path.
            If String.IsNullOrEmpty(lawName) Then
                hwpControl.UtilHwp.MovePos(2)
                While True
                    docTxt = hwpControl.UtilHwp.GetParaText(-1).Trim()
                    If docTxt.Length > 0 Then
                        If UtilString.removeBlank(docTxt).Equals("부칙") Then
                            Exit While
                        ElseIf docTxt.EndsWith("안") Then
                            lawName = UtilContents.parseRevDocTitle(docTxt, revLawType)
                            Exit While
                        End If
                    End If
                    If hwpControl.UtilHwp.GetPara() >= hwpControl.UtilHwp.getLastPara() Then
                        Exit While
                    End If
                    hwpControl.UtilHwp.MoveNextPara()
                End While
            End If


            ' A missing name is the only False return once the document text is known to be
            ' non-blank.
            If String.IsNullOrEmpty(lawName) Then
                If Not ignoreLoaging Then
                    LoadingHelper.LoadingClose()
                End If
                If Not ignoreMessage Then
                    MessageHelper.openMessageBox("문서 분석에 실패하였습니다.")
                End If
                Return False
            End If


            ' Walks upward from the paragraph above the amendment sentence and moves docRevStPara
            ' to the nearest earlier line starting with the law name, so the 개정문 cut by
            ' analyzePGDoc begins at that title line. When docRevStPara is 0 or -1, this loop and
            ' the next one run zero times.
            For idx As Integer = docRevStPara - 1 To paraEndPos Step -1
                hwpControl.UtilHwp.SetPos(paraStPos, idx, 0)
                hwpControl.UtilHwp.GetTextPara(docTxt)
                docTxt = UtilString.TrimAll(docTxt)
                If docTxt.Length > 0 And docTxt.StartsWith(lawName) Then
                    docRevStPara = idx
                    Exit For
                End If
            Next

            ' Above that start, any line matching '…(안)을/를 이에/다음과 같이 공포/공고/고시한다' marks a
            ' promulgation text.
            For idx As Integer = docRevStPara - 1 To paraEndPos Step -1
                hwpControl.UtilHwp.SetPos(paraStPos, idx, 0)
                hwpControl.UtilHwp.GetTextPara(docTxt)
                docTxt = UtilString.TrimAll(docTxt)
                Dim pg_str As String = ".+?(?=(안?을|를) (이에|다음과 같이) (공포|공고|고시)한다)"

                Dim retsr As String = UtilString.RegExpReturnSubMatch(pg_str, docTxt, 0, True)
                If retsr.Length > 0 Then
                    isLawContentPlan = False
                    Exit For
                End If
            Next

            ' Name and revision type are written only when a list was passed. analyzePGDoc passes
            ' Nothing and uses only docRevStPara.
            If Not workspaceDataList Is Nothing Then
                workspaceDataList.LawViewMainLawDataList.LawName = lawName
                workspaceDataList.LawViewMainLawDataList.LawRevType = revLawType
            End If

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            hwpControl.Dispose()
        End Try
        result = True
        Return result
    End Function

    ''' <summary>
    ''' Working copy of the PLAN_CON data. It is read from the input list, rewritten by CheckQMark,
    ''' parsed, passed ByRef to the analyzers, and used as the base for the shaded review copy.
    ''' </summary>
    Dim parseContentPlan As String
    ''' <summary>
    ''' Fallback 개정문 extractor for analyzePlanDoc. It looks for an amendment sentence that has an
    ''' earlier line starting with the parsed name. From there it takes the block up to the
    ''' paragraph before the last later end marker (or to the last paragraph) and formats it with
    ''' revTemplate. Without such a start it returns an empty string. parseLawName and parseRevType
    ''' hold the values of the last sentence examined.
    ''' </summary>
    Private Function customRevParser(ByVal sData As String, Optional ByRef parseLawName As String = "", Optional ByRef parseRevType As LawRevType = LawRevType.N) As String
        Dim revData As String = ""
        Dim returnVal As String = revData
        Dim stPara As Integer = -1
        Dim contentPara As Integer = -1
        Dim paraStPos As Integer
        Dim charStPos As Integer
        Dim tempPosX As Integer

        Dim plnHwpCtrl As New LEHwpEdit
        Try
            plnHwpCtrl.UtilHwp.SetData(sData, False)
            plnHwpCtrl.UtilHwp.MovePos(3)
            plnHwpCtrl.UtilHwp.GetPos(paraStPos, charStPos, tempPosX)
            Dim paraEndPos As Integer
            plnHwpCtrl.UtilHwp.MovePos(2)
            plnHwpCtrl.UtilHwp.GetPos(paraStPos, paraEndPos, tempPosX)

            Dim docTxt As String = ""
            plnHwpCtrl.UtilHwp.MovePos(2)
            For idx As Integer = paraEndPos To charStPos
                plnHwpCtrl.UtilHwp.SetPos(paraStPos, idx, 0)
                plnHwpCtrl.UtilHwp.GetTextPara(docTxt)
                docTxt = UtilString.TrimAll(docTxt)

                If stPara = -1 Then
                    Dim rev_str As String = "((일부|전부)를 다음과 같이 개정한다\.|(을|를) 폐지한다\.)"
                    Dim re_str As String = UtilString.RegExpReturnSubMatch(rev_str, docTxt, 0, True)
                    '2014-05-13 예)산림보호법˒ ‘산림보호법시행령은 다음과 같이 개정한다.’
                    If re_str.Length > 0 And docTxt.EndsWith(re_str) Then
                        parseLawName = Trim(docTxt.Substring(0, docTxt.LastIndexOf(re_str)))
                        If re_str.EndsWith("개정한다.") Then
                            ' 일부개정
                            If re_str.StartsWith("일부") Then
                                parseRevType = LawRevType.PART_REV
                            Else
                                If re_str.StartsWith("전부") Then
                                    parseRevType = LawRevType.WHOLE_REV
                                End If
                            End If

                        Else
                            ' 폐지 시...
                            If re_str.EndsWith("폐지한다.") Then
                                parseRevType = LawRevType.ABOLISH
                            End If
                        End If
                        ' This backward walk does not stop at the first hit, so stPara ends at the
                        ' earliest paragraph that starts with the name. When none does, stPara
                        ' stays -1 and later sentences are tried.
                        For ii As Integer = idx - 1 To paraEndPos Step -1
                            Dim docTxt2 As String = ""
                            plnHwpCtrl.UtilHwp.SetPos(paraStPos, ii, 0)
                            plnHwpCtrl.UtilHwp.GetTextPara(docTxt2)
                            docTxt2 = UtilString.TrimAll(docTxt2)
                            If docTxt2 <> "" AndAlso docTxt2.StartsWith(parseLawName) Then
                                stPara = ii
                            End If
                        Next
                    End If

                Else
                    ' After the start is found, an empty paragraph holding a table is read again
                    ' after MovePos(20), MovePos(22) and MovePos(104), so end markers inside a
                    ' table are still seen. SetPos then returns to the paragraph.
                    If docTxt = "" Then
                        Dim retsr As Boolean = plnHwpCtrl.UtilHwp.hasTableObjectInLine(idx, -1)
                        If retsr Then
                            plnHwpCtrl.UtilHwp.MovePos(20)
                            plnHwpCtrl.UtilHwp.MovePos(22)
                            plnHwpCtrl.UtilHwp.MovePos(104)
                            Dim tbSTr As String = ""
                            plnHwpCtrl.UtilHwp.GetTextPara(tbSTr)
                            If tbSTr <> "" Then
                                docTxt = UtilString.TrimAll(tbSTr)
                            End If
                        End If
                    End If
                    plnHwpCtrl.UtilHwp.SetPos(paraStPos, idx, 0)
                    ' Every later paragraph matching the PLAN_CONTENT list-1 markers moves
                    ' contentPara to the paragraph before it, so the last such marker in the
                    ' document sets the end.
                    If UtilString.isMatches(docTxt, getSrchList(RevionPlanContextType.PLAN_CONTENT, 1)) Then
                        contentPara = idx - 1
                    End If
                End If
            Next

            If stPara <> -1 Then
                If contentPara = -1 Then
                    contentPara = charStPos
                End If

                ' Cancel clears any earlier selection before SelectBlock marks the range, which is
                ' then read with GetData(True).
                plnHwpCtrl.UtilHwp.Cancel()
                plnHwpCtrl.UtilHwp.SelectBlock(stPara, contentPara)

                revData = plnHwpCtrl.UtilHwp.GetData(True)
                returnVal = revTemplate(revData)
            End If

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            plnHwpCtrl.Dispose()
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Returns a copy of sData in which each string of inPartErrList is searched for from the
    ''' position reached by MovePos(2) and shaded with RGB(255,255,0), which is yellow. The cursor
    ''' goes to the start of the found paragraph before shading. With an empty list the data only
    ''' makes a round trip through the editor, and sData itself is never assigned.
    ''' </summary>
    Private Function inPartErrColor(ByRef sData As String, ByVal inPartErrList As List(Of String)) As String
        Dim result As String = sData
        Dim lawEdit As LEHwpEdit = New LEHwpEdit()


        Try
            lawEdit.UtilHwp.SetData(sData, False)
            For Each errCon As String In inPartErrList
                lawEdit.UtilHwp.MovePos(2)
                lawEdit.UtilHwp.findText(errCon, UtilHwpCtrl.SEARCH_DIRECTION.FIND_FROM_NOW, UtilHwpCtrl.SEARCH_SCOPE.FIND_ALL, "")


                lawEdit.UtilHwp.MoveParaBegin()
                lawEdit.UtilHwp.setShadeColor(RGB(255, 255, 0), errCon) 'VB6의 RGB색상은 0x00BBGGRR 입니다.

            Next

            result = lawEdit.UtilHwp.GetData(False)

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            lawEdit.Dispose()
        End Try

        Return result
    End Function

    '======================================================================================================
    '= 문서 구조 분석 
    '======================================================================================================
    Public Function analyzePlanDoc(ByRef sData As String, ByRef workspaceDataList As LawViewMainList, ByRef parseRevision As String, ByRef parseAdContents As String, ByRef parseCompare As String) As Boolean
        ' Cuts a 법령안 into sections with HwpRevisedLawPlan.moveContents, reading m_cont_para_beg
        ' and m_cont_para_end after each call. In order it takes the 부칙 (PROVISION), the 대비표
        ' (COMPARE_TABLE) and the 개정문 (PLAN_CONTENT, or PLAN_CONTENT_SUB). The 부칙 and the
        ' attachments are merged into the 개정문 before revTemplate formats it. It also sets ANCNO,
        ' LawType/LawTopType, LawName and the other laws amended in the 부칙, tries customRevParser
        ' when no 개정문 came out, and returns True unless an exception escapes.
        Dim result As Boolean = False
        Dim lawName As String = workspaceDataList.LawViewMainLawDataList.LawName
        Dim plnHwpCtrl As New LEHwpEdit
        Dim tempHwpCtrl As New LEHwpEdit
        Dim BUPARANO As Integer

        Try
            plnHwpCtrl.UtilHwp.SetData(sData, False)

            plnHwpCtrl.UtilHwp.MovePos(3)
            Dim paraEndPos As Integer
            plnHwpCtrl.UtilHwp.GetPos(0, paraEndPos, 0)

            Dim planHwpData As HwpRevisedLawPlan = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, lawName, Nothing, Nothing, Nothing, Nothing, Nothing)
            Dim contentStPara As Integer = -1
            Dim contentEndPara As Integer = -1
            Dim contentStRevPara As Integer = -1
            Dim contentRevEndPara As Integer = -1

            Dim contentCharStPara = 0
            ' This call is made first for its ByRef result: contentCharStPara serves below as the
            ' end paragraph whenever a later section's begin equals its end.
            planHwpData.moveContents(plnHwpCtrl, RevionPlanContextType.G_REGULATION_PART, 0, contentCharStPara)

            planHwpData.moveContents(plnHwpCtrl, RevionPlanContextType.PROVISION, contentStRevPara, contentRevEndPara)

            ' The addenda block is taken only when its begin is above paragraph 0, and it
            ' starts at that begin, the 부칙 heading (the paragraph before it is the 개정문's last).
            If planHwpData.m_cont_para_beg > 0 Then
                contentStPara = planHwpData.m_cont_para_beg
                contentEndPara = planHwpData.m_cont_para_end
                If contentStPara > contentEndPara Then
                    contentEndPara = contentStPara
                End If
                contentEndPara = planHwpData.m_cont_para_end
                ' Cancel clears any earlier selection before the block is marked and read with
                ' GetData(True).
                plnHwpCtrl.UtilHwp.Cancel()
                plnHwpCtrl.UtilHwp.SelectBlock(contentStPara, contentEndPara)
                parseAdContents = plnHwpCtrl.UtilHwp.GetData(True)
                If String.IsNullOrEmpty(parseAdContents) Then
                    parseAdContents = ""
                End If
            End If

            contentStPara = -1
            contentEndPara = -1
            contentStRevPara = -1
            contentRevEndPara = -1
            planHwpData.moveContents(plnHwpCtrl, RevionPlanContextType.COMPARE_TABLE, contentStRevPara, contentRevEndPara)
            ' The 대비표 is taken only when both ByRef bounds are positive. The block starts at
            ' contentRevEndPara and ends at m_cont_para_end, or at contentCharStPara when the
            ' section's begin equals its end.
            If contentRevEndPara > 0 And contentStRevPara > 0 Then
                contentStPara = planHwpData.m_cont_para_beg
                contentStPara = contentRevEndPara
                contentEndPara = planHwpData.m_cont_para_end
                If planHwpData.m_cont_para_beg = planHwpData.m_cont_para_end Then
                    contentEndPara = contentCharStPara
                End If

                plnHwpCtrl.UtilHwp.Cancel()
                plnHwpCtrl.UtilHwp.SelectBlock(contentStPara, contentEndPara)
                parseCompare = plnHwpCtrl.UtilHwp.GetData(True)
                ' The block goes through the scratch editor so removeBlankPage can run, after
                ' moving to its end, before the result is stored as parseCompare.
                tempHwpCtrl.UtilHwp.Clear()
                tempHwpCtrl.UtilHwp.SetData(parseCompare, False)
                tempHwpCtrl.UtilHwp.MoveToEnd()
                tempHwpCtrl.UtilHwp.removeBlankPage()
                parseCompare = tempHwpCtrl.UtilHwp.GetData(False)
                If String.IsNullOrEmpty(parseCompare) Then
                    parseCompare = ""
                End If
            End If

            contentStPara = -1
            contentEndPara = -1
            contentStRevPara = -1
            contentRevEndPara = -1
            Dim srchlistType As RevionPlanContextType = RevionPlanContextType.PLAN_CONTENT
            ' The first PLAN_CONTENT call is only a probe. When it gives no end (contentRevEndPara
            ' <= 0) and an empty range, the real search uses PLAN_CONTENT_SUB instead. All four
            ' bounds are reset to -1 before each call.
            planHwpData.moveContents(plnHwpCtrl, RevionPlanContextType.PLAN_CONTENT, contentStRevPara, contentRevEndPara)
            If contentRevEndPara <= 0 AndAlso planHwpData.m_cont_para_beg = planHwpData.m_cont_para_end Then
                srchlistType = RevionPlanContextType.PLAN_CONTENT_SUB
            End If

            contentStPara = -1
            contentEndPara = -1
            contentStRevPara = -1
            contentRevEndPara = -1
            planHwpData.moveContents(plnHwpCtrl, srchlistType, contentStRevPara, contentRevEndPara)
            ' The 개정문 block is copied into tempHwpCtrl, the scratch document into which the 부칙 and
            ' the attachments are merged afterwards.
            If contentRevEndPara >= 0 And planHwpData.m_cont_para_beg >= 0 Then
                Dim parseLawType As LawType = LawType.N ' 법률, 대통령령, 부령
                Dim parseAncDate As String = ""
                Dim parseAncNo As String
                contentStPara = planHwpData.m_cont_para_beg
                contentEndPara = planHwpData.m_cont_para_end

                If planHwpData.m_cont_para_beg = planHwpData.m_cont_para_end Then
                    contentEndPara = contentCharStPara
                End If

                plnHwpCtrl.UtilHwp.Cancel()
                plnHwpCtrl.UtilHwp.SelectBlock(contentStPara, contentEndPara)
                Dim ancData = plnHwpCtrl.UtilHwp.GetData(True)
                tempHwpCtrl.UtilHwp.Clear()
                tempHwpCtrl.UtilHwp.SetData(ancData, False)

                Dim removePara As Integer = -1
                Dim removeFinPara As Integer = -1
                ' getAncNo reads the promulgation number and law type from the extracted block.
                ' When that block yields no number, the whole document is searched instead.
                ' removePara and removeFinPara come back as the title paragraph and the block's
                ' first paragraph.
                parseAncNo = getAncNo(workspaceDataList, tempHwpCtrl, parseLawType, removePara, removeFinPara)

                If parseAncNo Is Nothing OrElse parseAncNo.Trim.Length = 0 Then
                    parseAncNo = getAncNo(workspaceDataList, plnHwpCtrl, parseLawType, removePara, removeFinPara)
                End If
                If parseLawType <> LawType.N Then
                    workspaceDataList.LawViewMainLawDataList.LawType = parseLawType
                    workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(parseLawType)
                End If

                ' Paragraphs above the title line are deleted from the extract, so the title
                ' becomes its first line; with none above, nothing is (Delete would take a character).
                If removePara > removeFinPara Then
                    tempHwpCtrl.UtilHwp.SelectBlock(removeFinPara, removePara - 1)
                    tempHwpCtrl.UtilHwp.Delete()
                End If

                ' When a 부칙 was found, it is appended after two paragraph breaks at the position
                ' reached by MovePos(3). Its text is then scanned for amendments of other laws,
                ' and the Tabeob list is rebuilt from scratch on each run.
                If parseAdContents.Length > 0 Then
                    tempHwpCtrl.UtilHwp.MovePos(3)
                    tempHwpCtrl.UtilHwp.InsertEnter(True)
                    tempHwpCtrl.UtilHwp.InsertEnter(True)
                    tempHwpCtrl.UtilHwp.InsertData(parseAdContents)
                    Dim initADString As String = UtilHwpCtrl.getHwpText(parseAdContents)
                    Dim adCreate As Boolean = False
                    workspaceDataList.LawViewMainDataListTabeob.Clear()
                    Dim contentsList As String() = initADString.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    Dim contentsLine As String

                    ' Once a line with '(다른' and '개정)' or '改正)' is seen, adCreate stays True for
                    ' the rest of the 부칙, and the text after the marker is kept (+3 skips the
                    ' marker's three characters). Each later line ending in '일부를 다음과 같이 개정한다.'
                    ' that starts with an index symbol yields an entry. For instance, if the
                    ' symbol is '②', '② OO법 일부를 다음과 같이 개정한다.' gives the name 'OO법'.
                    For idx As Integer = 0 To contentsList.Length - 1
                        contentsLine = contentsList(idx)
                        If (contentsLine.IndexOf("(다른") >= 0 AndAlso (contentsLine.IndexOf("개정)") > 0 Or contentsLine.IndexOf("改正)") > 0)) Then
                            If contentsLine.IndexOf("개정)") > 0 Then
                                contentsLine = contentsLine.Substring(contentsLine.IndexOf("개정)") + 3).Trim()
                            End If

                            If contentsLine.IndexOf("改正)") > 0 Then
                                contentsLine = contentsLine.Substring(contentsLine.IndexOf("改正)") + 3).Trim()
                            End If

                            adCreate = True
                        End If

                        If adCreate AndAlso contentsLine.EndsWith("일부를 다음과 같이 개정한다.") Then
                            contentsLine = contentsLine.Trim()
                            Dim lawIndex As String = IndexParser.getIndexSymbol(contentsLine)
                            Dim FinalHwpRev As String = ""
                            If lawIndex.Length > 0 AndAlso contentsLine.IndexOf(lawIndex) = 0 Then
                                FinalHwpRev = contentsLine.Substring(contentsLine.IndexOf(lawIndex) + lawIndex.Length).Trim()
                                FinalHwpRev = FinalHwpRev.Replace("일부를 다음과 같이 개정한다.", "").Trim()

                                ' Each entry copies LawType and LawCPTOFINM from the main law, is
                                ' a PART_REV, is flagged isTabeob, and is not LawIsExec.
                                Dim newPartData = New LawViewMainLawData
                                newPartData.LawType = workspaceDataList.LawViewMainLawDataList.LawType
                                newPartData.LawCPTOFINM = workspaceDataList.LawViewMainLawDataList.LawCPTOFINM
                                newPartData.LawRevType = LawRevType.PART_REV
                                newPartData.LawName = FinalHwpRev
                                newPartData.isTabeob = True
                                newPartData.LawIsExec = False
                                workspaceDataList.LawViewMainDataListTabeob.Add(newPartData)

                            End If

                        End If

                    Next

                End If

                ' Title cleanup. When the merged text's first line does not end with 안, paragraphs
                ' are walked until one that does, and everything from the document start to the
                ' start of that paragraph is deleted so the title leads. The walk stops without
                ' deleting at a paragraph that RevCommandParser classes as N or ETC_COMMAND, once
                ' forCnt exceeds 100, or at the last paragraph.
                Dim firstADContext As String = UtilString.NTrim(tempHwpCtrl.UtilHwp.GetText(False), True)
                If firstADContext.Contains(ControlChars.CrLf) Then
                    firstADContext = firstADContext.Substring(0, firstADContext.IndexOf(ControlChars.CrLf)).Trim()
                End If
                If firstADContext.Length > 0 AndAlso Not firstADContext.Trim().EndsWith("안") Then
                    Dim CompleteLawNameData As Boolean = False
                    Dim BUTotalCnt As Integer = tempHwpCtrl.UtilHwp.getLastPara()
                    Dim forCnt As Integer = 0
                    Dim objrevCmd As RevCommandParser = New RevCommandParser
                    While (True)
                        tempHwpCtrl.UtilHwp.GetPos(0, BUPARANO, 0)
                        Dim paraText As String = tempHwpCtrl.UtilHwp.GetParaText(-1)
                        If paraText.Trim().EndsWith("안") Then
                            ' The selection runs from (0,0) to the start of the 안 paragraph, so
                            ' that paragraph itself survives the Delete.
                            tempHwpCtrl.UtilHwp.SelectBlock(0, 0, BUPARANO, 0)

                            tempHwpCtrl.UtilHwp.Delete()
                            Exit While
                        Else

                            Dim RecoreNumber = objrevCmd.getCommandType(paraText, Nothing)
                            If RecoreNumber = RevCommandDescType.N Or RecoreNumber = RevCommandDescType.ETC_COMMAND Then
                                Exit While
                            End If

                            If forCnt > 100 Or BUPARANO >= BUTotalCnt Then
                                Exit While
                            End If
                        End If
                        forCnt += 1
                        tempHwpCtrl.UtilHwp.MoveNextPara()
                    End While

                End If

                ' The attachment block (ATTRACH_FILE) is appended at the end of the merged
                ' document. Its start is clamped to its end and moved up one paragraph when above
                ' 1, so the paragraph before the first attachment comes along.
                planHwpData.moveContents(plnHwpCtrl, RevionPlanContextType.ATTRACH_FILE, contentStRevPara, contentRevEndPara)
                If planHwpData.m_cont_para_beg > 0 Then
                    If planHwpData.m_cont_para_beg > planHwpData.m_cont_para_end Then
                        planHwpData.m_cont_para_beg = planHwpData.m_cont_para_end
                    End If
                    If planHwpData.m_cont_para_beg > 1 Then
                        planHwpData.m_cont_para_beg -= 1
                    End If

                    plnHwpCtrl.UtilHwp.SelectBlock(planHwpData.m_cont_para_beg, planHwpData.m_cont_para_end)

                    tempHwpCtrl.UtilHwp.MoveFileEnd(False)
                    tempHwpCtrl.UtilHwp.InsertData(plnHwpCtrl.UtilHwp.GetData(True))
                End If

                ' revTemplate turns the merged 개정문, 부칙 and attachments into the formatted revision
                ' document.
                Dim rev As String = tempHwpCtrl.UtilHwp.GetData(False)
                parseRevision = revTemplate(rev)

                If parseAncDate.Length > 0 Then
                    Dim d1 As Date = lawPGUtilComWork.makeDateFormat(parseAncDate)

                    workspaceDataList.LawViewMainLawDataList.LawANCDate = d1.ToString("yyyy. M. d.")

                End If

                If parseAncNo.Length > 0 Then
                    workspaceDataList.LawViewMainLawDataList.LawANCNO = parseAncNo
                End If
                If parseLawType <> LawType.N Then
                    workspaceDataList.LawViewMainLawDataList.LawType = parseLawType
                    workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(parseLawType)
                End If
            End If

            ' When nothing came out of the section-based parse, customRevParser extracts the 개정문
            ' from the original data.
            If parseRevision = "" Then
                Dim customRevInfo As String = ""
                Dim parseLawType As LawType = LawType.N ' 법률, 대통령령, 부령
                Dim parseRevType As LawRevType = LawRevType.N
                parseRevision = customRevParser(sData, customRevInfo, parseRevType)
                If Not parseLawType = LawType.N Then
                    workspaceDataList.LawViewMainLawDataList.LawType = parseLawType
                    workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(parseLawType)
                End If
            End If

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            plnHwpCtrl.Dispose()
            tempHwpCtrl.Dispose()
        End Try

        ' Result
        result = True

        Return result
    End Function

    ''' <summary>
    ''' Scans parserCtrl's paragraphs from the first for the promulgation number and the title line.
    ''' stPara is overwritten with the first paragraph. revStPara receives the paragraph of a line
    ''' ending in 안 or, while still -1, of a line starting with LawName. ltLawType and the return
    ''' value come from a '&lt;type&gt; 제N호' match, and ending at a 안 line also rewrites LawName and
    ''' LawRevType in the workspace.
    ''' </summary>
    Public Function getAncNo(ByVal workspaceDataList As LawViewMainList, ByVal parserCtrl As LEHwpEdit, ByRef ltLawType As LawType, ByRef revStPara As Integer, ByRef stPara As Integer) As String
        Dim lineStr As String = ""
        Dim parseAncNo As String = ""

        Dim paraStPos As Integer
        Dim charStPos As Integer
        Dim paraEndPos As Integer

        parserCtrl.UtilHwp.MovePos(3)
        parserCtrl.UtilHwp.GetPos(paraStPos, paraEndPos, charStPos)
        parserCtrl.UtilHwp.MovePos(2)
        parserCtrl.UtilHwp.GetPos(paraStPos, stPara, charStPos)

        ' The index only bounds the pass count. Text is read at the cursor, which starts at the
        ' MovePos(2) position and advances by MoveNextPara at the end of each pass.
        For idx As Integer = stPara To paraEndPos

            parserCtrl.UtilHwp.GetTextPara(lineStr)
            lineStr = UtilString.TrimAll(lineStr)
            If lineStr.Length > 0 Then
                ' Matches numbers such as '대통령령 제12345호' or '제1234-5호'. The match counts only when
                ' 제 is not its first character, that is, when a type word precedes it.
                Dim srchStr As String = "((?<=\W\w*?)?(법률|대통령령|총리령|부령|훈령|예규|고시|공고|조례|헌법기관규칙|규칙|령|영|법|학칙)\s+?)?제\s*?((\d{4}-)?\d+?)?\s*?호"
                Dim retsr As String = UtilString.RegExpReturnSubMatch(srchStr, lineStr, 0, True).Trim()
                If retsr.Length > 0 And retsr.IndexOf("제") > 0 Then
                    Dim tmpStr As String = ""
                    Dim strIdx As Integer = retsr.LastIndexOf("제")
                    ' The text before the first ' 제' in the line is kept as LawLawTypeEtcName.
                    If lineStr.IndexOf(" 제") > 0 Then
                        workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName = lineStr.Substring(0, lineStr.IndexOf(" 제"))
                    End If

                    ltLawType = UtilContents.ConvertStrToLawType(retsr.Substring(0, strIdx).Trim())
                    parseAncNo = retsr.Substring(strIdx + 1).Trim()

                    ' The number is the text between the last 제 and 호, with blanks removed and
                    ' leading zeros stripped: '대통령령 제012345호' gives type text '대통령령' and number
                    ' '12345'. '제000호' strips to an empty number, and the scan goes on.
                    tmpStr = parseAncNo.Substring(0, parseAncNo.IndexOf("호"))
                    parseAncNo = UtilString.TrimAll(tmpStr)
                    Do While parseAncNo.StartsWith("0")
                        parseAncNo = parseAncNo.Substring(1, parseAncNo.Length - 1)
                    Loop

                    If parseAncNo.Trim().Length > 0 Then
                        Exit For
                    End If
                End If

                ' A line ending in 안 is taken as the title. Its paragraph becomes revStPara and
                ' the method returns here, even when no number has been found yet.
                If lineStr.Trim().EndsWith("안") Then


                    parserCtrl.UtilHwp.GetPos(0, revStPara, 0)

                    Try
                        Dim lawName As String = lineStr.Trim()
                        lawName = lawName.Substring(0, lawName.Length - 1).Trim()
                        Dim testLawName As String = lawName
                        Dim pureLawTopDesc = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, "", Nothing)
                        Dim pureLawEtcDesc = UtilContents.getLawTypeAdditionalDesc(workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
                        ' The name is reduced step by step: first the trailing 안 is dropped, then
                        ' a type descriptor from getLawSubTypeFullDesc or
                        ' getLawTypeAdditionalDesc. If neither matched, a generic ending such as 법
                        ' or 규칙 from the regex is dropped, and LawTopType is reset through
                        ' getAbbrLawTopType.
                        If pureLawTopDesc.Length > 0 AndAlso lawName.EndsWith(pureLawTopDesc) Then
                            lawName = lawName.Substring(0, lawName.Length - pureLawTopDesc.Length).Trim()
                        Else
                            If pureLawEtcDesc.Length > 0 AndAlso lawName.EndsWith(pureLawEtcDesc) Then
                                lawName = lawName.Substring(0, lawName.Length - pureLawEtcDesc.Length).Trim()
                            End If
                        End If


                        ' 2015-03-12 법령명이 이중으로 들어갈경우 법령종류 제거
                        If testLawName = lawName Then
                            Dim lastSRepdata As String = "(법률|법령|법|시행령|령|부령|규정|예규|규칙|법규|예규|조례|규칙|명령|훈령|고시|공고|지침)$"
                            If UtilString.hasMatches(lawName, lastSRepdata) Then
                                Dim repdata As String = UtilString.getFirstMatch(lawName, lastSRepdata)
                                workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getAbbrLawTopType(repdata)
                                lawName = lawName.Substring(0, lawName.Length - repdata.Length)
                            End If
                        End If
                        ' 법령명과 같이 들어왔을 경우에는 타입초기화 
                        If testLawName = lawName Then
                            ' A name that is still unchanged is cut right after 일부개정 or 전부개정,
                            ' dropping whatever follows it.
                            If lawName.IndexOf("일부개정") > 0 Then
                                lawName = lawName.Substring(0, lawName.IndexOf("일부개정") + 4)
                            ElseIf lawName.IndexOf("전부개정") > 0 Then
                                lawName = lawName.Substring(0, lawName.IndexOf("전부개정") + 4)
                            End If
                        End If

                        ' The revision type comes from the suffix: 일부개정 gives PART_REV and 전부개정
                        ' WHOLE_REV, each removing four characters, and 폐지 gives ABOLISH, removing
                        ' two. A name equal to the line without its 안 gives NONE. For instance,
                        ' 'OO법 일부개정' becomes 'OO법' with PART_REV.
                        If lawName.EndsWith("일부개정") Then
                            workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.PART_REV
                            lawName = lawName.Substring(0, lawName.Length - 4).Trim()
                        Else
                            If lawName.EndsWith("전부개정") Then
                                workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.WHOLE_REV
                                lawName = lawName.Substring(0, lawName.Length - 4).Trim()
                            Else
                                If lawName.EndsWith("폐지") Then
                                    workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.ABOLISH
                                    lawName = lawName.Substring(0, lawName.Length - 2).Trim()
                                Else
                                    If (lawName & "안").Equals(lineStr) Then
                                        workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.NONE
                                    End If
                                End If
                            End If
                        End If

                        If lawName.Length > 0 Then
                            workspaceDataList.LawViewMainLawDataList.LawName = lawName
                        End If
                    Catch ex As Exception
                        ' Errors in the name cleanup are only logged; the number found so far is
                        ' still returned.
                        UtilLog.DateLog(ex)
                    End Try

                    Return parseAncNo
                Else
                    ' Before a title line is met, the first line starting with the current LawName
                    ' marks revStPara, which is why callers pass -1 in.
                    If revStPara = -1 Then
                        ' 개정문 윗줄에 법령명이 표시되어 있는 경우
                        If lineStr.StartsWith(workspaceDataList.LawViewMainLawDataList.LawName) Then
                            parserCtrl.UtilHwp.GetPos(0, revStPara, 0)
                        End If
                    End If
                End If
            End If
            parserCtrl.UtilHwp.MoveNextPara()

            ' The scan also ends as soon as both a law type and a start paragraph are known.
            If (Not ltLawType = LawType.N) And (revStPara > -1) Then
                Exit For
            End If

        Next

        Return parseAncNo
    End Function

    ''' <summary>
    ''' Sections cut from the current document: the formatted 개정문, the 부칙 data and the 신구조문대비표.
    ''' analyzePlanDoc and analyzePGDoc declare ByRef parameters with the same names, so they reach
    ''' these fields only through the arguments passed in.
    ''' </summary>
    Private parseRevision As String
    Private parseAdContents As String
    Private parseCompare As String

    ''' <summary>
    ''' Cuts a gazette 공포문. It removes everything above a paragraph reading exactly 개정문, and
    ''' getPlanAdNewHwpData locates the 부칙. It reads the promulgation date and number, takes the 개정문
    ''' from the start CheckDocType finds up to comEndPara, and formats it with revTemplate. It
    ''' returns an Object holding False when no 부칙 or no 개정문 start is found, and True otherwise.
    ''' </summary>
    Public Function analyzePGDoc(ByRef sData As String, ByRef workspaceDataList As LawViewMainList, ByRef parseRevision As String, ByRef parseAdContents As String)
        Dim result As Object = False
        Dim ltLawType = LawType.N
        Dim lawPromulDate As String = ""
        Dim parseAncNo As String = ""
        Dim adParaEnd As Long
        Dim adParaStart As Long
        Dim comStPara As Integer
        Dim comEndPara As Long
        Dim plnHwpCtrl As LEHwpEdit = New LEHwpEdit
        Try
            plnHwpCtrl.UtilHwp.SetData(sData, False)
            plnHwpCtrl.UtilHwp.MovePos(3)
            Dim paraStPos As Integer
            Dim charStPos As Integer
            Dim paraEndPos As Integer
            plnHwpCtrl.UtilHwp.GetPos(paraStPos, charStPos, paraEndPos)
            plnHwpCtrl.UtilHwp.MovePos(2)
            Dim paraStPos2 As Integer
            plnHwpCtrl.UtilHwp.GetPos(paraStPos, paraStPos2, paraEndPos)
            Dim lineStr As String = ""
            ' The deletion runs from the first paragraph to the start of the 개정문 line, so that
            ' line itself stays. Without such a line the document is unchanged.
            If True Then
                Dim offset As Integer
                For idx As Integer = paraStPos2 To charStPos
                    plnHwpCtrl.UtilHwp.SetPos(paraStPos, idx, 0)
                    plnHwpCtrl.UtilHwp.GetTextPara(lineStr)
                    lineStr = UtilString.TrimAll(lineStr)
                    If lineStr = "개정문" Then
                        plnHwpCtrl.UtilHwp.GetPos(paraStPos, offset, paraEndPos)
                        plnHwpCtrl.UtilHwp.SelectText(paraStPos2, 0, offset, 0)
                        plnHwpCtrl.UtilHwp.Delete()
                        Exit For
                    End If
                Next
            End If

            lineStr = ""
            ' getPlanAdNewHwpData works on the trimmed document's data and fills the 부칙 data and
            ' paragraph bounds; comEndPara is later the end of the 개정문 selection. Without a 부칙 the
            ' method returns False at once.
            Dim hasAdData As Boolean = CBool(Me.lawPGUtilComWork.getPlanAdNewHwpData(plnHwpCtrl.UtilHwp.GetData(False), parseAdContents, adParaEnd, adParaStart, comStPara, comEndPara))
            If Not hasAdData Then
                Return result
            End If

            plnHwpCtrl.UtilHwp.MovePos(2)
            ' As in getAncNo, the loop variable only counts passes. Up to adParaEnd - adParaStart
            ' + 1 paragraphs are read from the MovePos(2) position, advancing with MoveNextPara.
            For tparaStpos As Long = adParaStart To adParaEnd
                plnHwpCtrl.UtilHwp.GetTextPara(lineStr)
                lineStr = UtilString.TrimAll(lineStr)
                If lineStr.Length > 0 Then
                    If lawPromulDate = "" Then
                        ' A date is kept only when the line ends with it, first in 'YYYY년 M월 D일'
                        ' form and then in a dotted form. The number must likewise end the line,
                        ' and leading zeros are stripped, so '법률 제0123호' yields '123'. Reading
                        ' stops when both are found or at a 부칙/附則 line.
                        lawPromulDate = UtilString.RegExpReturnSubMatch("\d{4}년\s?\d{1,2}월\s?\d{1,2}일", lineStr, 0, True)
                        If lawPromulDate = "" Then
                            lawPromulDate = UtilString.RegExpReturnSubMatch("\d{4}[.|. ]\d{1,2}[.|. ]\d{1,2}[.|. ]?", lineStr, 0, True)
                        End If
                        If (Not lawPromulDate = "") And (Not lineStr.Trim.EndsWith(lawPromulDate)) Then
                            lawPromulDate = ""
                        End If
                    End If
                    If parseAncNo = "" Then
                        Dim srchStr As String = "((?<=\W\w*?)?(법률|대통령령|총리령|부령|훈령|예규|고시|공고|조례|규칙|령|영|법)\s+?)?제\s*?((\d{4}-)?\d+?)?\s*?호"
                        Dim retsr As String = UtilString.RegExpReturnSubMatch(srchStr, lineStr, 0, True).Trim()
                        If retsr.Length > 0 AndAlso lineStr.EndsWith(retsr) Then
                            Dim strIdx As Integer = retsr.LastIndexOf("제")
                            ltLawType = UtilContents.ConvertStrToLawType(retsr.Substring(0, strIdx).Trim())
                            parseAncNo = retsr.Substring(strIdx + 1).Trim()
                            parseAncNo = parseAncNo.Substring(0, parseAncNo.IndexOf("호"))

                            Do While parseAncNo.StartsWith("0")
                                parseAncNo = parseAncNo.Substring(1, parseAncNo.Length - 1)
                            Loop

                        End If
                    End If
                End If
                plnHwpCtrl.UtilHwp.MoveNextPara()
                If parseAncNo.Length > 0 And lawPromulDate.Length > 0 Then
                    Exit For
                Else

                    If (UtilString.removeBlank(lineStr) = "부칙") Or (UtilString.removeBlank(lineStr) = "附則") Then
                        Exit For
                    End If
                End If
            Next

            Dim docRevStPara As Integer = -1
            ' CheckDocType is called on the trimmed data only to get docRevStPara, with messages
            ' and the loading close suppressed. Because it loads exactly this document's data, its
            ' paragraph numbers match plnHwpCtrl. A start of 0 or below is treated as failure.
            Me.CheckDocType(plnHwpCtrl.UtilHwp.GetData(False), False, Nothing, docRevStPara, True, True)
            If docRevStPara = 0 OrElse docRevStPara < 0 Then
                MessageHelper.openMessageBox("개정문 분석에 실패하였습니다.")
                LoadingHelper.LoadingClose()
                Return result
            End If

            ' The 개정문 runs from that start to comEndPara. The date, number and type are then
            ' written to the workspace only when they were found.
            plnHwpCtrl.UtilHwp.SelectBlock(docRevStPara, CInt(comEndPara))
            Dim rData As String = plnHwpCtrl.UtilHwp.GetData(True)

            parseRevision = revTemplate(rData)
            If lawPromulDate.Length > 0 Then
                Dim d1 As Date = lawPGUtilComWork.makeDateFormat(lawPromulDate)
                workspaceDataList.LawViewMainLawDataList.LawANCDate = d1.ToString("yyyy. M. d.")
            End If
            If parseAncNo.Length > 0 Then
                workspaceDataList.LawViewMainLawDataList.LawANCNO = parseAncNo
            End If
            If Not ltLawType = LawType.N Then
                workspaceDataList.LawViewMainLawDataList.LawType = ltLawType
                workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(ltLawType)
            End If
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            plnHwpCtrl.Dispose()
        End Try

        result = True
        Return result
    End Function

    ''' <summary>
    ''' Loads the current body of the law into innn_cond's LAW entry. Without LawLSID, a new-file
    ''' XML and an entry holding emptyBodyData are created and True is returned. Otherwise the
    ''' server is asked for the law (with ANC_YD for PG_WRITE or test data), the first row's ids
    ''' fill the list, and the body comes from a stored styled HWP or a download. The body is stored
    ''' only when useEmptyBody is True, in which case download failures fall back to the placeholder
    ''' body.
    ''' </summary>
    Public Function getLawData(ByRef innn_cond As LawViewMainList, Optional useEmptyBody As Boolean = False) As Boolean
        Dim resultvar As Boolean = False
        Dim resultDataTable As Data.DataTable = Nothing
        Dim RtfData As String = Nothing
        Dim emptyBodyData As String = ""
        Dim FileDataType As LawViewDataFileType
        Dim FilePath_web As String = ""

        ' The placeholder is built up front, so it serves both the LSID-less path and the fallback
        ' after a failed download.
        If useEmptyBody Then
            emptyBodyData = makeEmptyBodySData()

        End If

        If String.IsNullOrEmpty(innn_cond.LawViewMainLawDataList.LawLSID) Then

            innn_cond.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(innn_cond.LawViewMainLawDataList)
            innn_cond.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataAdd(
            innn_cond.LawViewMainLawDataList.LawName,
            "본문1",
            True,
            emptyBodyData,
            "",
            "",
            LawViewDataFileStateType.ORI,
            LawViewDataFileType.HWP,
            LawRevPartType.TITLE,
            innn_cond.LawViewMainLawDataList.LawSelectEFDate)
            resultvar = True
            Return resultvar
        End If
        Dim lawPromulDate As String = ""
        Dim lawPromulDateStr As String = ""
        ' lawPromulDateStr (yyyyMMdd) is the value sent as ANC_YD. lawPromulDate, in 'yyyy. M. d.'
        ' form, appears only in the not-found message.
        If Not innn_cond.LawViewMainLawDataList.LawANCDate Is Nothing AndAlso innn_cond.LawViewMainLawDataList.LawANCDate.Length > 0 Then
            Dim d1 As Date = lawPGUtilComWork.makeDateFormat(innn_cond.LawViewMainLawDataList.LawANCDate)
            lawPromulDateStr = UtilString.fixDateFormat(innn_cond.LawViewMainLawDataList.LawANCDate, "yyyyMMdd")
            lawPromulDate = d1.ToString("yyyy. M. d.")
        End If
        Dim topType As LawTopType = innn_cond.LawViewMainLawDataList.LawTopType '0: 법령, 1:자치법규, 2: 행정규칙
        Dim isServerLawData As Boolean = False
        Try


            Dim xmlDocGetHttp As HttpWebHelper = Nothing
            Select Case topType
                Case LawTopType.LAW
                    xmlDocGetHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_LAW_BODY, HttpWebHelper.HttpWebServerType.BIZ)
                Case LawTopType.STDREG
                    xmlDocGetHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_STDREG_BODY, HttpWebHelper.HttpWebServerType.BIZ)
                Case LawTopType.ADMRUL
                    xmlDocGetHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.PG_SRCH_ADMRUL_BODY, HttpWebHelper.HttpWebServerType.BIZ)
            End Select
            If Not xmlDocGetHttp Is Nothing Then
                xmlDocGetHttp.WebParameter.Add("LAW_NAME", innn_cond.LawViewMainLawDataList.LawName)
                If innn_cond.LawMainDataType = LawMainDataWorkType.PG_WRITE OrElse innn_cond.IsTestData Then
                    xmlDocGetHttp.WebParameter.Add("ANC_YD", lawPromulDateStr)
                End If

                resultDataTable = xmlDocGetHttp.HttpWebRequest()
                ' With no table or no rows, the ByRef list is set to Nothing, which the caller
                ' must test, and the function returns False without touching the body.
                If resultDataTable Is Nothing Then
                    LoadingHelper.LoadingClose()
                    MessageHelper.openMessageBox("{0}({1}) 공포일 이전 법령이 없습니다.", innn_cond.LawViewMainLawDataList.LawName, lawPromulDate)
                    innn_cond = Nothing
                    Exit Function
                Else
                    If resultDataTable.Rows.Count = 0 Then
                        LoadingHelper.LoadingClose()
                        MessageHelper.openMessageBox("{0}({1}) 공포일 이전 법령이 없습니다.", innn_cond.LawViewMainLawDataList.LawName, lawPromulDate)
                        innn_cond = Nothing
                        Exit Function
                    End If
                End If

                If resultDataTable.Rows.Count >= 1 Then
                    Dim lreader As DataRow = resultDataTable.Rows(0)
                    ' Only the first row is used. LawLSID, LawLSISeq and LawEFDate_ori are
                    ' overwritten from it, while LawCPTOFINM is filled only when empty.
                    FilePath_web = CType(lreader("FILE_PATH"), String)
                    innn_cond.LawViewMainLawDataList.LawLSID = CType(lreader("LS_ID"), String)
                    innn_cond.LawViewMainLawDataList.LawLSISeq = CType(lreader("LSI_SEQ"), String)
                    innn_cond.LawViewMainLawDataList.LawEFDate_ori = CType(lreader("EF_YD"), String)
                    If innn_cond.LawMainDataType = LawMainDataWorkType.PG_WRITE Then
                        ' A styled HWP saved on the server is used only when its flag is Y and the
                        ' downloaded data has more than 20 characters of trimmed text. PG_WRITE
                        ' and other work types check different flags and request different
                        ' variants, both with LawTopType.LAW.
                        If lreader("STYLED_PG_SAVE_YN").Equals("Y") Then
                            RtfData = FileServerLoadUtil.downloadStyledHwpFromServer(LawTopType.LAW,
                                                                     CType(lreader("LS_ID"), String),
                                                                     CType(lreader("LSI_SEQ"), String),
                                                                     CType(lreader("EF_YD"), String),
                                                                     LawMainDataWorkType.PG_WRITE)

                            If Not RtfData Is Nothing AndAlso RtfData.Length > 0 AndAlso UtilHwpCtrl.getHwpText(RtfData).Trim().Length > 20 Then
                                innn_cond.LawViewMainLawDataList.IsHwpServerSaved = True
                                isServerLawData = True
                            End If
                        End If
                    Else
                        If lreader("STYLED_PLAN_SAVE_YN").Equals("Y") Then
                            RtfData = FileServerLoadUtil.downloadStyledHwpFromServer(LawTopType.LAW,
                                                                     CType(lreader("LS_ID"), String),
                                                                     CType(lreader("LSI_SEQ"), String),
                                                                     CType(lreader("EF_YD"), String),
                                                                     LawMainDataWorkType.PLAN)
                            If Not RtfData Is Nothing AndAlso RtfData.Length > 0 AndAlso UtilHwpCtrl.getHwpText(RtfData).Trim().Length > 20 Then
                                innn_cond.LawViewMainLawDataList.IsHwpServerSaved = True
                                isServerLawData = True
                            End If
                        End If
                    End If

                    If String.IsNullOrEmpty(innn_cond.LawViewMainLawDataList.LawCPTOFINM) Then
                        innn_cond.LawViewMainLawDataList.LawCPTOFINM = CType(lreader("CPT_OFI_NM"), String)
                    End If
                End If
            End If

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As NullReferenceException
            ' A NullReferenceException while reading the response is reported as an empty search
            ' result, and any other error as the server-not-working message. Both return False
            ' without storing a body, even with useEmptyBody.
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox("검색 결과가 없습니다.")
            Exit Function
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            Exit Function
        End Try

        Try
            ' The temporary download folder is emptied by deleting and recreating it. Finally
            ' recreates it even when the delete fails, after which that error propagates to the
            ' caller.
            If System.IO.Directory.Exists(UtilFolder.GetTmpLawDataDownloadFolder()) Then
                System.IO.Directory.Delete(UtilFolder.GetTmpLawDataDownloadFolder(), True)
            End If
        Catch ex As Exception
            Throw ex
        Finally
            System.IO.Directory.CreateDirectory(UtilFolder.GetTmpLawDataDownloadFolder())
        End Try

        Dim errorMSG As String = ""
        Try
            If Not isServerLawData Then
                If topType = LawTopType.LAW Then
                    Dim errhtml As Boolean = True
                    ' For LAW the download helper returns a file path whose extension chooses the
                    ' branch. With .xml the eflawdown path is first swapped for eflaw and fetched
                    ' again, then the data is loaded into an XmlDocument and reduced to OuterXml.
                    ' With .hwp the file is opened and exported. Any other extension leaves
                    ' RtfData as returned.
                    RtfData = UtilHttpWeb.HttpKlawFileDownLoad(FilePath_web, Nothing, errhtml, Nothing)
                    Dim extension As String = IO.Path.GetExtension(RtfData)

                    If extension = ".xml" Then
                        Dim xmlDoc = New System.Xml.XmlDocument
                        ' With XmlResolver set to Nothing, loading does not fetch external DTDs or
                        ' entities.
                        xmlDoc.XmlResolver = Nothing
                        Try
                            If FilePath_web.Contains("eflawdown") Then
                                FilePath_web = FilePath_web.Replace("eflawdown", "eflaw")
                                errhtml = True
                                RtfData = UtilHttpWeb.HttpKlawFileDownLoad(FilePath_web, Nothing, errhtml, Nothing)
                            End If
                            UtilContents.loadXml(xmlDoc, RtfData)
                            RtfData = xmlDoc.OuterXml
                            FileDataType = LawViewDataFileType.XML
                        Catch ex As Exception
                            errorMSG = "본문이 존재 하지 않습니다."
                            Throw New Exception
                        End Try

                    ElseIf extension = ".hwp" Then

                        Dim hwpEditor_x As LEHwpEdit = New LEHwpEdit
                        Try
                            hwpEditor_x.UtilHwp.Open(RtfData, UtilHwpCtrl.OpenModeType.NEW_ORG_FILE_DEL, False)
                            RtfData = hwpEditor_x.UtilHwp.GetData(False)
                            FileDataType = LawViewDataFileType.HWP
                        Catch ex As Exception
                            errorMSG = "편집기가 제공하지 않는 법령입니다."
                            Throw New Exception
                        Finally
                            hwpEditor_x.Dispose()
                        End Try

                    End If
                    If RtfData = "ERROR" Then
                        errorMSG = "본문 xml 데이터 오류입니다."
                        Throw New Exception
                    End If
                Else
                    Try
                        ' Other top types fetch the body directly with GET. 'ERROR', either
                        ' not-found phrase, or an empty <조문></조문> element all count as a law the
                        ' editor does not support.
                        RtfData = UtilHttpWeb.HttpWebRequest(FilePath_web, UtilHttpWeb.HttpWebMethodType.GET, "", 300000, True)

                        If RtfData = "ERROR" OrElse RtfData.IndexOf("일치하는 자치법규가 없습니다") > 0 OrElse RtfData.IndexOf("일치하는 행정규칙이 없습니다") > 0 Then
                            errorMSG = "편집기가 제공하지 않는 법령입니다."
                            Throw New Exception
                        End If
                    Catch ex As Xml.XmlException
                        errorMSG = "편집기가 제공하지 않는 법령입니다."
                        Throw New Exception
                    Catch ex As Exception
                        errorMSG = "편집기가 제공하지 않는 법령입니다."
                        Throw New Exception
                    End Try

                    If RtfData.Contains("<조문></조문>") Then
                        errorMSG = "편집기가 제공하지 않는 법령입니다."
                        Throw New Exception
                    End If
                    If RtfData = "ERROR" Then
                        errorMSG = "본문 xml 데이터 오류입니다."
                        Throw New Exception
                    End If
                    FileDataType = LawViewDataFileType.XML

                End If

            End If
            resultvar = True
        Catch ex As Exception
            ' Every failure above sets errorMSG and throws an empty Exception. With useEmptyBody,
            ' the placeholder replaces the download and errorMSG is cleared so that Finally stores
            ' it. Without it, the message is shown and the function returns False.
            If useEmptyBody Then
                RtfData = emptyBodyData
                FilePath_web = ""
                FileDataType = LawViewDataFileType.HWP
                errorMSG = ""
            Else
                If errorMSG = "" Then
                    errorMSG = "편집기가 제공하지 않는 법령입니다."
                End If
                LoadingHelper.LoadingClose()
                MessageHelper.openMessageBox(errorMSG)
                Exit Function
            End If

            resultvar = False
        Finally
            ' Storing happens only here, for useEmptyBody with no pending message. The new-file
            ' XML is regenerated, all LAW entries are removed, and a single 본문1 entry is added
            ' with the body and its path as both path arguments; its ORIGINAL slot gets the same
            ' data.
            If useEmptyBody AndAlso errorMSG = "" Then
                innn_cond.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(innn_cond.LawViewMainLawDataList)
                innn_cond.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataRemoveALL()
                innn_cond.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataAdd(
                innn_cond.LawViewMainLawDataList.LawName,
                "본문1",
                True,
                RtfData,
                FilePath_web,
                FilePath_web,
                LawViewDataFileStateType.ORI,
                FileDataType,
                LawRevPartType.TITLE,
                innn_cond.LawViewMainLawDataList.LawSelectEFDate)
                innn_cond.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData = RtfData
            End If
        End Try
        Return resultvar

    End Function
    ''' <summary>
    ''' Builds the placeholder body: the COM_TMPT_02 template from the document folder plus one
    ''' prompt sentence asking the user to enter the law text, exported as editor data.
    ''' </summary>
    Private Function makeEmptyBodySData() As String
        Dim defaultContentsData As String = "현행본문창에 업데이트할 법령내용을 입력하세요."
        Dim makeHwp As LEHwpEdit
        Dim contentsData As String = ""
        makeHwp = New LEHwpEdit()

        Try
            makeHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_02), UtilHwpCtrl.OpenModeType.NEW_ORG_FILE_DEL, False)
            makeHwp.UtilHwp.InsertText(defaultContentsData)
            contentsData = makeHwp.UtilHwp.GetData(False)
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            makeHwp.Dispose()
        End Try

        Return contentsData
    End Function

    ''' <summary>
    ''' Wraps a 개정문 block in the COM_TMPT_01 template and styles it. After fixDevideAttacheSectors
    ''' has run on the input, the data is inserted after a line break at the template field end.
    ''' Each paragraph that has no inline object, has text, and is not classed ATTACHED_CONTENT by
    ''' RevCommandParser then gets ApplyStyle(9). Finally the cursor returns to the top, the paper
    ''' width is set and the result is exported.
    ''' </summary>
    Private Function revTemplate(ByRef sData As String) As String
        Dim resultData As String = ""

        Dim revdata As New HwpRevisedCommand()
        revdata.fixDevideAttacheSectors(sData)

        Dim templateHwp As New LEHwpEdit()

        Try
            templateHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.NEW_ORG_FILE_DEL, False)

            templateHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.EMOVE_TEMPLATE_FIELD_END, 0, 0)
            templateHwp.UtilHwp.InsertText(ControlChars.CrLf)
            templateHwp.UtilHwp.InsertData(sData)

            Dim getLineCont As String = ""
            Dim testParase As RevCommandParser = New RevCommandParser()
            ' The last paragraph number is taken after insertion and before styling. Each pass
            ' handles the current paragraph, moves on, and stops after handling a paragraph
            ' numbered at or above that value, so the final paragraph is handled once.
            Dim tloopCnt As Integer = templateHwp.UtilHwp.getLastPara()

            While True
                Dim ParaNumber As Integer = templateHwp.UtilHwp.GetPara()

                If False = templateHwp.UtilHwp.hasObjectInLine(-1) Then
                    getLineCont = templateHwp.UtilHwp.GetParaText(-1)
                    If getLineCont.Trim().Length > 0 Then
                        Dim RecoreNumber = testParase.getCommandType(getLineCont, Nothing)
                        If Not RecoreNumber = RevCommandDescType.ATTACHED_CONTENT Then
                            templateHwp.UtilHwp.SelectPara()
                            templateHwp.UtilHwp.ApplyStyle(9, False)
                        End If
                    End If
                End If
                templateHwp.UtilHwp.MoveNextPara()
                If ParaNumber >= tloopCnt Then Exit While
            End While

            templateHwp.UtilHwp.MoveFileTop()

            templateHwp.UtilHwp.SetHwpPaperWidth(180)


            resultData = templateHwp.UtilHwp.GetData(False)

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            templateHwp.Dispose()
        End Try

        Return resultData
    End Function

    ''' <summary>
    ''' Splits attachment content with HwpRevisedCommand.devidedAttachedContents into parallel
    ''' lists. Each piece goes into AtDataTable when its index text starts with 별표, and into
    ''' FmDataTable otherwise. Titles without a matching content entry are skipped, and a non-blank
    ''' entry in contentsTitleList replaces the index as the row title.
    ''' </summary>
    Public Sub updateAtFmTableData(
        ByVal commandDoc As HwpRevisedCommand,
        ByVal hwpContentsData As String,
        ByRef AtDataTable As Data.DataTable,
        ByRef FmDataTable As Data.DataTable)

        Dim contentsTitle As New List(Of String)
        Dim contentsList As New List(Of String)
        Dim contentsTitleList As New List(Of String)
        Dim contentOrgisArternatelist As New List(Of Integer)

        commandDoc.devidedAttachedContents(hwpContentsData, contentsTitle, contentsList, contentsTitleList, contentOrgisArternatelist)

        ' No titles, or no content list, means there is nothing to file and both tables stay as
        ' they were.
        If contentsTitle Is Nothing OrElse contentsTitle.Count = 0 OrElse contentsList Is Nothing Then
            Exit Sub
        End If

        Dim contentIndex As String
        Dim contentTitleIndex As String
        Dim contentData As String
        For idx As Integer = 0 To contentsTitle.Count - 1

            If contentsList.Count > idx Then

                contentIndex = contentsTitle(idx)
                contentTitleIndex = contentIndex
                If contentsTitleList.Count > idx AndAlso contentsTitleList(idx).Trim().Length > 0 Then
                    contentTitleIndex = contentsTitleList(idx)
                End If
                contentData = contentsList(idx)
                If contentsTitle(idx).Trim().StartsWith("별표") Then
                    addInsertTableData(AtDataTable, contentIndex, contentTitleIndex, contentData, CommandDocumentType.ATTACHED_TABLE)
                Else
                    addInsertTableData(FmDataTable, contentIndex, contentTitleIndex, contentData, CommandDocumentType.ATTACHED_FORM)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Inserts one attachment row while keeping the table ordered by a numeric key: the main number
    ''' times 100 plus the 의-suffix. '별표 3의2' therefore sorts as 302 and '별지 제5호의1' as 501. An
    ''' existing row whose INDEX equals indexDesc (compared before renaming) cancels the insert. Any
    ''' exception is swallowed and no row is added.
    ''' </summary>
    Public Sub addInsertTableData(ByRef table As Data.DataTable, ByVal indexDesc As String, ByVal titleDesc As String, ByVal hwpContentsData As String, ByVal documentType As CommandDocumentType)
        Try
            Dim isExistData = False
            Dim insertRowIdx As Integer = -1
            Dim srchIndexOrg As Integer = 0

            Dim titleAT As String = "별표\s?(\d+)"
            Dim titleFM As String = "(별지|서식|별지서식)\s?(제)?(\d+)(호)?"
            Dim subPattern As String = "의(\d+)"
            If Regex.IsMatch(indexDesc, titleAT) Then
                srchIndexOrg = CInt(Regex.Match(indexDesc, titleAT).Result("$1")) * 100
                If Regex.IsMatch(indexDesc, titleAT & subPattern) Then
                    srchIndexOrg += CInt(Regex.Match(indexDesc, titleAT & subPattern).Result("$2"))
                End If
            ElseIf Regex.IsMatch(indexDesc, titleFM) Then
                srchIndexOrg = CInt(Regex.Match(indexDesc, titleFM).Result("$3")) * 100
                If Regex.IsMatch(indexDesc, titleFM & subPattern) Then
                    srchIndexOrg += CInt(Regex.Match(indexDesc, titleFM & subPattern).Result("$5"))
                End If
            End If

            ' Example: with rows keyed 100, 200 and 400 and a new key of 302, insertRowIdx becomes
            ' 1, then 2, and the 400 row stops the scan, so the row lands at index 2. An equal key
            ' does not stop the scan, so the new row goes after it, and an empty table leaves -1
            ' for a plain Add.
            For rowNo As Integer = 0 To table.Rows.Count - 1
                Dim row As Data.DataRow = table.Rows(rowNo)

                If row("INDEX").ToString().Equals(indexDesc) Then
                    isExistData = True
                    Exit For
                End If

                Dim srchIndex As Integer = 0

                If Regex.IsMatch(row("INDEX").ToString(), titleAT) Then
                    srchIndex = CInt(Regex.Match(row("INDEX").ToString(), titleAT).Result("$1")) * 100
                    If Regex.IsMatch(row("INDEX").ToString(), titleAT & subPattern) Then
                        srchIndex += CInt(Regex.Match(row("INDEX").ToString(), titleAT & subPattern).Result("$2"))
                    End If
                ElseIf Regex.IsMatch(row("INDEX").ToString(), titleFM) Then
                    srchIndex = CInt(Regex.Match(row("INDEX").ToString(), titleFM).Result("$3")) * 100
                    If Regex.IsMatch(row("INDEX").ToString(), titleFM & subPattern) Then
                        srchIndex += CInt(Regex.Match(row("INDEX").ToString(), titleFM & subPattern).Result("$5"))
                    End If
                End If

                If srchIndex > srchIndexOrg Then
                    insertRowIdx = rowNo
                    Exit For
                End If

                insertRowIdx = rowNo + 1
            Next

            If Not isExistData Then
                Select Case documentType
                    Case CommandDocumentType.ATTACHED_FORM
                        ' Form indexes are renamed. '별지 제5호' becomes '서식 5호'. '서식 5호의1' results
                        ' only when '호의N' is followed by 서식, as in '별지 제5호의1 서식'; '별지 제5호의1' alone
                        ' becomes '서식 5호'. An index not matching '별지 제N호' makes Result throw, so
                        ' no row is added.
                        Dim ID As String = Regex.Match(indexDesc, "별지\s?제\s?(\d+)(호|호의(\d+))").Result("$1")
                        Dim SUB_ID As String = Regex.Match(indexDesc, "별지\s?제\s?(\d+)호의(\d+)\s?서식").Value
                        If SUB_ID = "" Then
                            indexDesc = String.Format("서식 {0}호", ID)
                        Else
                            Dim ID2 As String = Regex.Match(indexDesc, "별지\s?제\s?(\d+)호의(\d+)").Result("$2")
                            indexDesc = String.Format("서식 {0}호의{1}", ID, ID2)
                        End If

                End Select
                Dim newRow As Data.DataRow = table.NewRow()
                newRow("INDEX") = indexDesc
                newRow("TITLE") = titleDesc
                newRow("DATA") = hwpContentsData
                If insertRowIdx >= 0 Then
                    table.Rows.InsertAt(newRow, insertRowIdx)

                Else
                    table.Rows.Add(newRow)

                End If
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Finds which plan sections appear and where. It returns their types in document order, with
    ''' paraList holding each one's paragraph or -1, and counts 별표/별지 into atCnt/fmCnt.
    ''' replaceTables first splits tables from the text that follows them, and sData is replaced
    ''' with that modified document when its text is not empty. Errors are logged and the list built
    ''' so far is returned.
    ''' </summary>
    Public Function DocBtnList(ByRef sData As String, ByRef atCnt As Integer, ByRef fmCnt As Integer, Optional ByRef paraList As List(Of Integer) = Nothing) As List(Of RevionPlanContextType)
        Dim defaultSearchVal As String = ""
        Dim tempData As String = sData
        Dim resultList As New List(Of RevionPlanContextType)

        If paraList Is Nothing Then
            paraList = New List(Of Integer)
        End If

        Dim purePlnHwp As Boolean = False

        Dim defaultSearchList As List(Of RevionPlanContextType) = New List(Of RevionPlanContextType)
        defaultSearchList.Add(RevionPlanContextType.PART_REV_COND)
        defaultSearchList.Add(RevionPlanContextType.PLAN_CONTENT)
        defaultSearchList.Add(RevionPlanContextType.PROVISION)
        defaultSearchList.Add(RevionPlanContextType.COMPARE_TABLE)
        defaultSearchList.Add(RevionPlanContextType.G_COMPARE_TABLE)
        defaultSearchList.Add(RevionPlanContextType.G_REGULATION_PART)

        ' trace keeps one state per searched type. -1 waits for the list -1 marker (only
        ' PART_REV_COND starts there), 0 waits for the type's list-0 heading, and 2 means found.
        ' getSrchList returns an empty list for listType 2 or 3, so a found type is not matched
        ' again.
        Dim trace As List(Of Integer) = New List(Of Integer)
        For idx As Integer = 0 To defaultSearchList.Count - 1
            If defaultSearchList(idx) = RevionPlanContextType.PART_REV_COND Then
                trace.Add(-1)
            Else
                trace.Add(0)
            End If
        Next

        Dim plnHwpCtrl As LEHwpEdit = New LEHwpEdit

        Try
            plnHwpCtrl.UtilHwp.SetData(tempData, False)
            Dim plntext As String = plnHwpCtrl.UtilHwp.GetText(False)

            If Not String.IsNullOrEmpty(plntext) Then

                Call Me.replaceTables(plnHwpCtrl)

                If True Then
                    ' A first non-blank line beginning with '1.' adds TITLE with paragraph 0.
                    Dim strLawContList = plntext.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    For Each line In strLawContList
                        If line.Trim().Length > 0 Then
                            If line.Trim().StartsWith("1.") Then
                                resultList.Add(RevionPlanContextType.TITLE)
                                paraList.Add(0)
                            End If
                            Exit For    ' 첫줄만 검사
                        End If
                    Next
                End If

                Dim ParaStartNo As Integer = -1
                Dim StPara As Integer
                Dim stcharNo As Integer

                ' The paragraph read after MovePos(3) ends the walk below. The walk itself starts
                ' where MovePos(2) and then MovePos(6) leave the cursor.
                plnHwpCtrl.UtilHwp.MovePos(3)
                plnHwpCtrl.UtilHwp.GetPos(StPara, ParaStartNo, stcharNo)
                plnHwpCtrl.UtilHwp.MovePos(2)
                plnHwpCtrl.UtilHwp.MovePos(6)
                Dim paraStr As String

                Dim searchCnt As Integer = 0

                Dim contStcPara As Integer = -1
                Dim contEdPara As Integer = -1
                Dim paraNo As Integer

                While True

                    ' The counter caps the walk at 100000 passes, ending it even if ParaStartNo is
                    ' never reached.
                    If searchCnt > 100000 Then
                        Exit While
                    End If
                    searchCnt += 1

                    paraStr = ""

                    plnHwpCtrl.UtilHwp.MoveParaBegin()
                    plnHwpCtrl.UtilHwp.GetTextPara(paraStr)
                    plnHwpCtrl.UtilHwp.GetPos(StPara, paraNo, stcharNo)
                    paraStr = UtilString.TrimAll(paraStr)
                    ' An empty paragraph is read again after MovePos(20) and MovePos(104), whether
                    ' or not it holds a table. Only when it holds none and text is found does
                    ' purePlnHwp turn True, which later lets a bare 제안이유 line open PART_REV_COND.
                    ' SetPos then returns to the paragraph.
                    If paraStr = "" Then
                        If plnHwpCtrl.UtilHwp.hasTableObjectInLine(paraNo, -1) Then
                            plnHwpCtrl.UtilHwp.MovePos(20)
                            plnHwpCtrl.UtilHwp.MovePos(104)
                            Dim tbSTr As String = ""
                            plnHwpCtrl.UtilHwp.GetTextPara(tbSTr)
                            If Not tbSTr = "" Then
                                paraStr = UtilString.TrimAll(tbSTr)
                            End If

                        Else
                            plnHwpCtrl.UtilHwp.MovePos(20)
                            plnHwpCtrl.UtilHwp.MovePos(104)
                            Dim tbSTr As String = ""
                            plnHwpCtrl.UtilHwp.GetTextPara(tbSTr)
                            If Not tbSTr = "" Then
                                paraStr = UtilString.TrimAll(tbSTr)
                                purePlnHwp = True
                            End If
                        End If

                    End If

                    plnHwpCtrl.UtilHwp.SetPos(StPara, paraNo, stcharNo)

                    If Not paraStr = "" Then
                        For I As Integer = 0 To trace.Count - 1
                            ' For PART_REV_COND, the '1.' marker, or in a purePlnHwp document a
                            ' 제안이유 line matching list 0, moves the state to 0. At 0, a list-0
                            ' heading records its paragraph, while a list-1 marker records the
                            ' type with -1.
                            If defaultSearchList(I) = RevionPlanContextType.PART_REV_COND Then
                                If purePlnHwp And paraStr.Equals("제안이유") Then
                                    If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), 0, defaultSearchVal)) Then
                                        trace(I) = 0
                                    End If
                                Else
                                    If trace(I) = -1 Then
                                        If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), trace(I), defaultSearchVal)) Then
                                            trace(I) = 0
                                        End If
                                    End If
                                End If

                                If trace(I) = 0 Then
                                    If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), trace(I), defaultSearchVal)) Then
                                        trace(I) = 2
                                        resultList.Add(defaultSearchList(I))
                                        paraList.Add(paraNo)
                                    End If
                                    If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), trace(I) + 1, defaultSearchVal)) Then
                                        trace(I) = 2
                                        resultList.Add(defaultSearchList(I))
                                        paraList.Add(-1)   ' 별지목록 문단에 표시 처리 
                                    End If
                                End If

                            Else
                                ' For other types, a list-0 match records the type with its
                                ' paragraph, or replaces the paragraph if the type is already
                                ' listed. The first 대비표 match sets contStcPara and the PROVISION
                                ' match sets contEdPara; these bound the attachment count below.
                                If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), trace(I), defaultSearchVal)) Then
                                    Select Case trace(I)
                                        Case -1
                                            trace(I) = 0
                                            If defaultSearchList(I) = RevionPlanContextType.PART_REV_COND Then
                                                If UtilString.isMatches(paraStr, getSrchList(defaultSearchList(I), trace(I) + 1, defaultSearchVal)) Then
                                                    trace(I) = 2
                                                    resultList.Add(defaultSearchList(I))
                                                    paraList.Add(-1)
                                                End If
                                            End If
                                        Case 0
                                            trace(I) = 2
                                            Dim getIdx = resultList.IndexOf(defaultSearchList(I))
                                            If getIdx = -1 Then
                                                resultList.Add(defaultSearchList(I))
                                                paraList.Add(paraNo)
                                                If contStcPara = -1 And (defaultSearchList(I) = RevionPlanContextType.COMPARE_TABLE Or defaultSearchList(I) = RevionPlanContextType.G_COMPARE_TABLE) Then
                                                    contStcPara = paraNo
                                                End If
                                                If defaultSearchList(I) = RevionPlanContextType.PROVISION Then
                                                    contEdPara = paraNo
                                                End If
                                            Else
                                                paraList(getIdx) = paraNo
                                            End If
                                    End Select
                                End If
                            End If

                        Next
                    End If

                    plnHwpCtrl.UtilHwp.MoveNextPara()
                    ' The walk ends after the paragraph equal to ParaStartNo has been handled.
                    If paraNo = ParaStartNo Then
                        Exit While
                    End If

                End While


                ' Attachments are counted from the 부칙 heading (contEdPara) to the first 대비표 when
                ' one was found, and otherwise from the 부칙 heading to ParaStartNo. With no 부칙,
                ' contEdPara stays -1.
                If contStcPara > 0 Then
                    plnHwpCtrl.UtilHwp.SelectBlock(contEdPara, contStcPara)
                    Me.calculateAtFmCount(plnHwpCtrl.UtilHwp.GetData(True), atCnt, fmCnt)
                    plnHwpCtrl.UtilHwp.Cancel()
                Else
                    plnHwpCtrl.UtilHwp.SelectBlock(contEdPara, ParaStartNo)
                    Me.calculateAtFmCount(plnHwpCtrl.UtilHwp.GetData(False), atCnt, fmCnt)
                    plnHwpCtrl.UtilHwp.Cancel()
                End If

                ' ATTRACH_FILE goes right after PROVISION, else after PLAN_CONTENT, else at the
                ' end. paraList gets no entry for it.
                If atCnt > 0 OrElse fmCnt > 0 Then
                    Dim inMoveIdx As Integer = -1
                    ' 추가 문구 삽입
                    If resultList.Contains(RevionPlanContextType.PROVISION) Then
                        inMoveIdx = resultList.IndexOf(RevionPlanContextType.PROVISION) + 1
                    ElseIf resultList.Contains(RevionPlanContextType.PLAN_CONTENT) Then
                        inMoveIdx = resultList.IndexOf(RevionPlanContextType.PLAN_CONTENT) + 1
                    Else
                        inMoveIdx = resultList.Count ' 맨 마지막 줄
                    End If

                    If atCnt > 0 Or fmCnt > 0 Then
                        resultList.Insert(inMoveIdx, RevionPlanContextType.ATTRACH_FILE)

                    End If
                End If
                sData = plnHwpCtrl.UtilHwp.GetData(False)
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            plnHwpCtrl.Dispose()
        End Try

        Return resultList
    End Function

    ' 제안이유 목록
    Public Function DocBtnStrList(ByRef sData As String, ByRef bTitleView As Boolean, ByRef indicateParaList As List(Of Integer)) As List(Of String)
        ' Builds button labels from HwpRevisedLawPlan.calculagePlanIndicateList rather than from
        ' DocBtnList; that call also fills the counts and indicateParaList. bTitleView turns True
        ' when TITLE appears, or when there is more than one entry and the first is PART_REV_COND.
        ' TITLE itself adds no label, and errors are logged and the labels built so far returned.
        Dim atCnt As Integer
        Dim fmCnt As Integer
        bTitleView = False
        Dim resultStrList As New List(Of String)
        Try
            Dim workData As HwpRevisedLawPlan = New HwpRevisedLawPlan(LawContentPlanType.PLAN, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            Dim resultList As List(Of RevionPlanContextType) = workData.calculagePlanIndicateList(sData, atCnt, fmCnt, Nothing, indicateParaList, Nothing)

            If resultList.Count > 1 AndAlso resultList(0) = RevionPlanContextType.PART_REV_COND Then
                ' 제목있음
                bTitleView = True
            End If


            Dim strVal As String
            For Each trace In resultList
                Select Case trace
                    Case RevionPlanContextType.TITLE
                        bTitleView = True
                    Case RevionPlanContextType.PART_REV_COND
                        resultStrList.Add("제ㆍ개정이유 " & vbCrLf & " 및 주요내용")
                    Case RevionPlanContextType.PLAN_CONTENT
                        resultStrList.Add("제ㆍ개정문")
                    Case RevionPlanContextType.PROVISION
                        resultStrList.Add("부칙")
                    Case RevionPlanContextType.ATTRACH_FILE
                        strVal = ""
                        ' Example: atCnt 2 and fmCnt 3 give '별표 (2), 별지서식 (3)'. atCnt 0 and fmCnt
                        ' 1 give '별지서식 (1)'. Both 0 add an empty label.
                        If atCnt > 0 Then
                            strVal = "별표 (" & atCnt & ")"
                        End If

                        If fmCnt > 0 Then
                            If strVal.Length > 0 Then strVal &= ", "
                            strVal &= "별지서식 (" & fmCnt & ")"
                        End If
                        resultStrList.Add(strVal)
                    Case RevionPlanContextType.ATTACHED_TABLE
                        resultStrList.Add("별표 (" & atCnt & ")")
                    Case RevionPlanContextType.ATTACHED_FORM
                        resultStrList.Add("별지 (" & fmCnt & ")")
                    Case RevionPlanContextType.COMPARE_TABLE
                        resultStrList.Add("신구조문대비표")
                    Case RevionPlanContextType.G_COMPARE_TABLE
                        resultStrList.Add("신구정원대비표")
                    Case RevionPlanContextType.G_REGULATION_PART
                        resultStrList.Add("소관부서")
                End Select
            Next

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        Return resultStrList
    End Function

    ''' <summary>
    ''' Returns, typed as Object, the List(Of TextCompareData) of markers for a section type and
    ''' phase. As used in this class, -1 lists what is looked for before the section, 0 its heading,
    ''' and 1 the headings that follow it. Any other listType, or a type outside the Select, gives
    ''' an empty list.
    ''' </summary>
    Private Function getSrchList(srchType As RevionPlanContextType, listType As Integer, Optional ByVal LawTitle As String = "") As Object

        Dim resultList As List(Of TextCompareData) = New List(Of TextCompareData)

        Select Case srchType
            Case RevionPlanContextType.PART_REV_COND
                If listType = -1 Then
                    resultList.Add(New TextCompareData("1.", 3))
                ElseIf listType = 0 Then
                    '자동제안(본문) 기능 사용시 문제 해결 , 개정목적 || 제안이유 || 제안사유
                    For Each str As String In LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_PLAN_TITLE_SUGGESTREASION
                        resultList.Add(New TextCompareData(str, 4))
                    Next
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("[별표", 3))
                    resultList.Add(New TextCompareData("[별지", 3))
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.PLAN_CONTENT
                If listType = -1 Then
                    resultList.Add(New TextCompareData("1.", 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData("[별표", 3))
                    resultList.Add(New TextCompareData("[별지", 3))
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.PROVISION
                If listType = -1 Then
                    resultList.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                    resultList.Add(New TextCompareData(LawTitle, 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData("[별표", 3))
                    resultList.Add(New TextCompareData("[별지 ", 3))
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.ATTRACH_FILE
                If listType = -1 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData(LawTitle, 3))

                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData("[별표", 3))
                    resultList.Add(New TextCompareData("[별지 ", 3))

                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If

            Case RevionPlanContextType.ATTACHED_TABLE
                If listType = -1 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData(LawTitle, 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData("[별표", 3))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If

            Case RevionPlanContextType.ATTACHED_FORM
                If listType = -1 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData(LawTitle, 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData("[별지", 1))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData("[별표", 3))
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.COMPARE_TABLE ' 신,구조문대비표
                If listType = -1 Then
                    resultList.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                    resultList.Add(New TextCompareData("[별지", 1))
                    resultList.Add(New TextCompareData("[별표", 1))
                    resultList.Add(New TextCompareData(LawTitle, 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.G_COMPARE_TABLE
                If listType = -1 Then
                    resultList.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 1))
                    resultList.Add(New TextCompareData(LawTitle, 3))
                ElseIf listType = 0 Then
                    resultList.Add(New TextCompareData("신ㆍ구정원대비표", 3))
                ElseIf listType = 1 Then
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                End If
            Case RevionPlanContextType.G_REGULATION_PART
                If listType = -1 Then

                ElseIf listType = 0 Then
                    ' The G_REGULATION_PART heading is accepted in two spellings, 부서명 and 부처명.
                    resultList.Add(New TextCompareData("〈 의안 소관 부서명", 3))
                    resultList.Add(New TextCompareData("〈 의안 소관 부처명", 3))
                ElseIf listType = 1 Then

                End If

        End Select

        Return resultList
    End Function
    ''' <summary>
    ''' Counts distinct 별표 and 별지 indexes in planHwpData page by page. On each page, the text from
    ''' getPageText(True) is matched against DOC_AT_FM_INDEX_SYMBOL_MID, and the first match has [ ]
    ''' ( ) removed. A new index starting with 별표 raises atCnt, and any other raises fmCnt. If '[별표
    ''' 1]' is the first match on two pages, '별표 1' is stored once and counted once. Errors are
    ''' logged and leave the counts reached.
    ''' </summary>
    Public Sub calculateAtFmCount(ByRef planHwpData As String, ByRef atCnt As Integer, ByRef fmCnt As Integer)

        Dim lawEdit As LEHwpEdit = New LEHwpEdit()
        Dim indexList As New List(Of String)

        Dim atFmparagraphNumber As Integer
        Try
            atCnt = 0
            fmCnt = 0

            Dim forCnt As Integer = 0

            lawEdit.UtilHwp.SetData(planHwpData, False)
            lawEdit.UtilHwp.MoveFileTop()
            While True
                Dim paragraphNumber As Integer = lawEdit.UtilHwp.GetPara()
                Dim prevParagraphNumber = lawEdit.UtilHwp.getPageNo()

                ' atFmparagraphNumber holds the previous pass's paragraph, and a page starting at
                ' or before it ends the loop. The > 0 test lets a run of passes at paragraph 0
                ' continue, and forCnt caps the loop at 1001 passes.
                If (atFmparagraphNumber > 0 And atFmparagraphNumber >= paragraphNumber) Or forCnt > 1000 Then
                    Exit While
                End If
                ' The cursor is put at the paragraph start before reading, and again before
                ' moveNextPage, so each page's text and move begin from the same place.
                lawEdit.UtilHwp.SetPos(0, paragraphNumber, 0) ' 해당 문단 처음으로 이동하여야 단락의 처음에서 부터 검색
                lawEdit.UtilHwp.MoveParaBegin()
                Dim strLine As String = lawEdit.UtilHwp.getPageText(True).Trim()

                If Regex.IsMatch(strLine, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID) Then
                    Dim Matches As MatchCollection = Regex.Matches(strLine.Trim(), PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)

                    If Matches.Count > 0 Then
                        Dim Grp As String = Matches(0).Value

                        Grp = Grp.Replace("[", "").Replace("]", "").Replace("(", "").Replace(")", "")
                        If Not indexList.Contains(Grp) Then
                            indexList.Add(Grp)
                            If Grp.Trim().StartsWith("별표") Then
                                atCnt += 1
                            Else ' 별지
                                fmCnt += 1
                            End If
                        End If
                    End If
                End If

                lawEdit.UtilHwp.SetPos(0, paragraphNumber, 0)

                lawEdit.UtilHwp.moveNextPage()

                atFmparagraphNumber = paragraphNumber
                forCnt += 1

            End While
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            lawEdit.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Puts a paragraph break at every table position in the list the cursor is in after
    ''' MovePos(2), so text sharing a paragraph with a table starts a new paragraph.
    ''' SetCtrlObjectTreatAsCharAll is called with True before the positions are read and with False
    ''' at the end.
    ''' </summary>
    Public Sub replaceTables(ByRef inHwpCtrl As LEHwpEdit)
        ' 표 + 다음줄
        inHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
        Dim paraStartNo As Integer = -1
        Dim paraEndNo As Integer = -1
        Dim paraNo As Integer = -1
        Dim firstParaNo As Integer = -1
        inHwpCtrl.UtilHwp.MovePos(3)
        inHwpCtrl.UtilHwp.GetPos(paraStartNo, paraEndNo, paraNo)
        inHwpCtrl.UtilHwp.MovePos(2)

        inHwpCtrl.UtilHwp.GetPos(paraStartNo, firstParaNo, paraNo)

        Dim tbCtrlPos As List(Of HwpCtrlPos) = New List(Of HwpCtrlPos)
        inHwpCtrl.UtilHwp.getTbCtrlPos(tbCtrlPos, True)

        Dim tbPosData As List(Of Integer) = New List(Of Integer)
        ' Paragraphs are walked from last to first and, within one, table positions from highest
        ' to lowest. Each inserted break then leaves unchanged the paragraph numbers and positions
        ' still to be visited.
        For paraIdx As Integer = paraEndNo To firstParaNo Step -1
            tbPosData.Clear()
            For Each ctrlInfo As HwpCtrlPos In tbCtrlPos
                If ctrlInfo.List = paraStartNo And ctrlInfo.Para = paraIdx Then
                    tbPosData.Add(ctrlInfo.Pos)
                End If
            Next
            If tbPosData.Count > 0 Then
                tbPosData.Sort()
                tbPosData.Reverse()

                For Each tbEndPos As Integer In tbPosData
                    Dim activeCtrlPos As Integer = tbEndPos
                    inHwpCtrl.UtilHwp.SetPos(paraStartNo, paraIdx, activeCtrlPos)
                    inHwpCtrl.UtilHwp.InsertEnter(True)
                Next
            End If
        Next

        inHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False)
        ' 표 + 다음줄
    End Sub
End Class
