' Runs a law-draft analysis for the main form, and opens, converts and saves law files for it. A
' subclass constructor saves the editor's text where it applies, builds the ProcessBase through
' ProcessFactory and opens the loading screen. AnalyzerWorkStart then disables the menu and editor
' tab on the UI thread and runs AnalyzerExecWork, either inline or on a ThreadHelper. It finishes
' with WorkComplete, or with WorkException after a cancel. AnalyzerExecWork moves the revised root
' data between frmMain.mainLawRootData and the analyzer data before and after AzUtil.AnalyzerExec.
' The file members work on frmMain.workspaceDataList and pass loaded documents to
' frmMain.OnLawViewMainUtilAction.
Imports System.IO
Imports System.Xml
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff.NewComparer

''' <summary>
''' Holds frmMain, the analyzer type and the ProcessBase built by a subclass constructor. Subclasses
''' supply only the constructor and LoadingBarInit, which AnalyzerExecWork calls first.
''' </summary>
Public MustInherit Class LawFileAnalyzerBase
    Implements LawFileAnalyzerUtil

    ''' <summary>
    ''' Stays Nothing for LawFileAnalyzer's file-only constructor and for the LAWDATA 부칙 case that
    ''' returns early; AnalyzerWorkStart then does nothing.
    ''' </summary>
    Public AzUtil As ProcessBase
    Friend frmMain As frmMain
    ''' <summary>
    ''' Set by the analysis constructors. AnalyzerWorkStart's range check, the Select in
    ''' AnalyzerExecWork and LoadingBarInit read it; the other checks read
    ''' AzUtil.AzData.analyzerType instead.
    ''' </summary>
    Friend AnalyzerType As LawAnalyzerType

    ''' <summary>
    ''' False whenever threads cannot be used; otherwise it reports the cancel state of the helper
    ''' from the latest threaded run.
    ''' </summary>
    Public ReadOnly Property IsWorkCanCel As Boolean
        Get
            If LawEditorProgramInfo.isPossibletoUseThread() = False Then
                Return False
            End If
            Return workThreadHelper.IsWorkCanCel
        End Get
    End Property

    ''' <summary>
    ''' A new helper replaces it on each threaded AnalyzerWorkStart; the inline path never sets it.
    ''' </summary>
    Private workThreadHelper As ThreadHelper


    ''' <summary>
    '''  공포안, 반영 클릭시...
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AnalyzerWorkStart() Implements LawFileAnalyzerUtil.AnalyzerWorkStart
        ' Returns before touching any UI when no ProcessBase was built.
        If AzUtil Is Nothing Then Return

        ' The test relies on the enum order. Every LawAnalyzerType from TotalPost to Sinsuldae,
        ' both included, first has the workspace saved through frmMain.fileException, which is
        ' created and started once and then reused.
        If AnalyzerType >= LawAnalyzerType.TotalPost And AnalyzerType <= LawAnalyzerType.Sinsuldae Then
            If frmMain.fileException Is Nothing Then
                frmMain.fileException = New LawFileException
                frmMain.fileException.WorkStart(frmMain)
            End If

            frmMain.fileException.Save(AzUtil.AzData.workspaceDataList)

        End If

        ' The menu and tab are disabled only when this is called on the UI thread; WorkException
        ' enables them again after a cancel.
        If frmMain.InvokeRequired = False Then
            If Not frmMain.UMainMenu Is Nothing Then
                'begin 수정일자 : 2011-07-08
                frmMain.UMainMenu.Enabled = False
                'end 수정일자 : 2011-07-08
            End If
            If Not frmMain.workspaceEditorTab Is Nothing Then
                'begin 수정일자 : 2011-07-08
                frmMain.workspaceEditorTab.Enabled = False
                'end 수정일자 : 2011-07-08
            End If
        End If

        ' Without threads the work and WorkComplete run inline, so a cancel path exists only on
        ' the threaded branch.
        If LawEditorProgramInfo.isPossibletoUseThread() = False Then
            AnalyzerExecWork()
            WorkComplete()

        Else
            workThreadHelper = New ThreadHelper(frmMain, AddressOf AnalyzerExecWork)
            ' IsThreadWait is set before the start call, and the cancel state is read as soon as
            ' AnalyzerWorkStart returns.
            workThreadHelper.IsThreadWait = True
            workThreadHelper.AnalyzerWorkStart()
            ' WorkComplete runs only when the threaded work was not cancelled. On cancel
            ' IsSingleExec is reset and the menu and tab are enabled again.
            If workThreadHelper.IsWorkCanCel = False Then
                WorkComplete()
            Else
                frmMain.IsSingleExec = False
                WorkException()
            End If
        End If


        ' The loading screen opened by the constructor is closed on every path, cancelled or not.
        LoadingHelper.LoadingClose()


    End Sub

    Friend MustOverride Sub LoadingBarInit()

    <STAThread()>
    Friend Sub AnalyzerExecWork()
        ' The subclass sets the progress range before any work starts.
        LoadingBarInit()

        ' NON starts a new draft, so the current root data is dropped. Otherwise the current
        ' root of the same law replaces revCoreData, after taking over revCoreData's view type so
        ' that setting is kept; a run of another law (the 타법개정 tab's, or the draft's after it)
        ' starts from its own.
        If AzUtil.AzData.analyzerType = LawAnalyzerType.NON Then
            frmMain.mainLawRootData = Nothing
        Else
            ' The Not (...) part keeps a Nothing mainLawRootData from being read; AndAlso then
            ' compares LawId only on a real root.
            If Not (AzUtil.AzData.analyzerType = LawAnalyzerType.NON Or frmMain.mainLawRootData Is Nothing) AndAlso frmMain.mainLawRootData.LawId = AzUtil.AzData.revCoreData.LawId Then
                frmMain.mainLawRootData.m_view_type = AzUtil.AzData.revCoreData.m_view_type
                AzUtil.AzData.revCoreData = frmMain.mainLawRootData
            End If
        End If

        ' The analysis itself; everything after it reads the AzData it leaves behind.
        AzUtil.AnalyzerExec()


        ' After the run, revCoreData becomes the main root for new drafts, TOBE runs and PG work,
        ' but only when AzUtil, AzData and revCoreData are all set.
        If Not AzUtil Is Nothing AndAlso Not AzUtil.AzData Is Nothing AndAlso Not AzUtil.AzData.revCoreData Is Nothing AndAlso
           (AzUtil.AzData.analyzerType = LawAnalyzerType.NON OrElse
            AzUtil.AzData.analyzerType = LawAnalyzerType.TOBE OrElse
            (Not AzUtil.AzData.workspaceDataList Is Nothing AndAlso
             AzUtil.AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.PGWork)) Then
            frmMain.mainLawRootData = AzUtil.AzData.revCoreData
        End If

        ' This Select reads the AnalyzerType field rather than AzData.analyzerType.
        Select Case AnalyzerType
            Case LawAnalyzerType.TotalPost, LawAnalyzerType.TotalApp
                AzUtil.AzData.ViewMainLawData.LawIsExec = True
                ' For a linked law, its row in the LawLink table is found by Val5 = LSID and
                ' marked done in Val9. Only the first match is marked. The 작성 forms and the PG
                ' work's 타법개정 분석 (LawPGUtilComWork.updateTabeobData) give each such law its row.
                If AzUtil.AzData.ViewMainLawData.isTabeob = True Then
                    With AzUtil.AzData
                        Dim dt As DataTable = .workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LawLink)
                        Dim dr As DataRow() = dt.Select(String.Format("Val5 = '{0}'", .ViewMainLawData.LawLSID))

                        dr(0)("Val9") = "완료"
                    End With
                End If
        End Select


        ' For the main view, NON, TotalPost and TotalApp runs also set the main root; for a NON
        ' run this repeats the assignment above.
        If AzUtil.AzData.viewType = LawViewType.enViewMain AndAlso
                (AzUtil.AzData.analyzerType = LawAnalyzerType.NON Or
                 AzUtil.AzData.analyzerType = LawAnalyzerType.TotalPost Or
                 AzUtil.AzData.analyzerType = LawAnalyzerType.TotalApp) Then
            frmMain.mainLawRootData = AzUtil.AzData.revCoreData
        End If

    End Sub

#Region "쓰레드 관련 메소드"

    ''' <summary>
    ''' Ends the revision process, refreshes the workspace view and logs a DIFF usage entry, in that
    ''' order. Only a NON run is passed on as a total run.
    ''' </summary>
    Private Sub WorkComplete()

        Dim isTotalExec As Boolean = False
        If AzUtil.AzData.analyzerType = LawAnalyzerType.NON Then
            isTotalExec = True
        End If

        frmMain.mainBackWorker.LawRevProcessEnd()
        frmMain.OnLawViewMainUtilAction(AzUtil.AzData.workspaceDataList, isTotalExec, "", False)

        frmMain.mainBackWorker.LogUsageHistory("DIFF")

    End Sub

#End Region

    ''' <summary>
    ''' Checks an attached table's reference against the law body. The indices named in the revision
    ''' title's "(… 관련)" part must exist in the main body, and their block must contain the table's
    ''' item name. True means the check did not apply: no workspace, not the Revision view, PG work,
    ''' no table flagged IsSingleExec, or no revision data for the LSID. Once the check has run the
    ''' result is False, and any problems are shown in one message box.
    ''' </summary>
    Public Function checkATReferenceOnBody() As Boolean
        '조문 text안에 참조 삽입

        If (Not frmMain.workspaceDataList Is Nothing AndAlso frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Revision) AndAlso
           frmMain.workspaceDataList.LawMainDataType <> LawMainDataWorkType.PGWork Then
            Dim result As New List(Of String)

            Dim LawViewBodyDataSub As LawViewMainLawDataSub = Nothing

            Dim byList As List(Of AttachedTable) = AzUtil.AzData.revCoreData.m_byla_tbl_list

            If byList.FindAll(Function(X) X.IsSingleExec = True).Count = 0 Then
                Return True
            End If

            Dim byla_tbl As AttachedTable = Nothing
            ' Only the first flagged table is taken.
            For Each tmpByla_tbl As AttachedTable In byList
                If tmpByla_tbl.IsSingleExec = True Then
                    byla_tbl = tmpByla_tbl
                    byla_tbl.IsSingleExec = True
                    Exit For
                End If

            Next

            Dim hwpUtil2 As New LEHwpEdit

            With hwpUtil2
                Try
                    ' The LSID comes from the editor's selection in the selected view and picks
                    ' the revision sub data checked below.
                    Dim LSID As String = frmMain.workspaceEditorTab.LawEditorMain(frmMain.workspaceEditorTab.SelectLawViewType, True)

                    LawViewBodyDataSub = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Revision, Nothing).GetLawData(LSID)

                    If LawViewBodyDataSub Is Nothing Then
                        Return True
                    End If

                    Dim atLinkText As String = LawViewBodyDataSub.LawTitle
                    ' Example: the title "별표 2 (제5조, 제7조 관련)" gives atString "제5조, 제7조" from the
                    ' substring after the first "(" and the cut at "관련". A title without "(", or
                    ' without "관련" after it, is not checked and gives False with no message.
                    If atLinkText.Contains("(") AndAlso atLinkText.Substring(atLinkText.IndexOf("(")).Contains("관련") Then


                        Dim atString As String = atLinkText.Substring(atLinkText.IndexOf("(") + 1)
                        atString = atString.Substring(0, atString.IndexOf("관련")).Trim

                        ' The search runs in the main view's body HWP, not in the revision text.
                        hwpUtil2.UtilHwp.SetData(frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.enViewMain, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData, False)

                        Dim delList As New List(Of String)
                        Dim rowIndex As New List(Of Integer)
                        ' Each comma part, with any leading blank, is handed to IndexParser, which
                        ' fills delList; for "제5조, 제7조" the parts are "제5조" and " 제7조".
                        For Each row In atString.Split(","c)
                            IndexParser.getIncludedIndiesList(row, delList, rowIndex, True, True)
                        Next

                        Dim bInfoDelete As Boolean
                        Dim bInfoTemp As Boolean
                        For Each sIndex As String In delList
                            bInfoDelete = False
                            bInfoTemp = False

                            Dim sRowIndex As New List(Of String)
                            Dim partIndex As New List(Of LawPartType)
                            ' Only the first row index parsed from each entry is searched.
                            LawEditor.Biz.Structure.IndexParser.PARSE_ITEM_FROM_ROW(sIndex, sRowIndex, partIndex)
                            If sRowIndex.Count > 0 Then
                                .UtilHwp.MoveFileEnd(False)
                                HwpPositionController.movePosToIndex(hwpUtil2, sRowIndex.Item(0), True, False)
                                ' The entry counts as found when the cursor paragraph is past the
                                ' first one and its text begins with the index. Its block text
                                ' must then contain LawItemName at a position past 0.
                                If hwpUtil2.UtilHwp.GetPara() > 0 AndAlso hwpUtil2.UtilHwp.GetParaText(-1).IndexOf(sRowIndex.Item(0)) = 0 Then
                                    bInfoTemp = True
                                    '' Current Line detete
                                    HwpPositionController.blockCurrentIndex(hwpUtil2)
                                    Dim deleteString As String = hwpUtil2.UtilHwp.GetText(True)
                                    If Not deleteString Is Nothing AndAlso deleteString.IndexOf(LawViewBodyDataSub.LawItemName) > 0 Then
                                        bInfoDelete = True
                                    End If
                                End If
                            End If

                            ' An index not found gives a "없습니다" line, and one found without the
                            ' item name gives a "기술되어 있지 않습니다" line. The particle after each comes
                            ' from UtilString.getPostPosition.
                            If Not bInfoTemp Then
                                result.Add(String.Format("{0}{1} 없습니다.", sIndex, UtilString.getPostPosition(sIndex, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False)))
                            ElseIf Not bInfoDelete Then
                                result.Add(String.Format("{0}{1}에 ""{2}""{3} 기술되어 있지 않습니다.", "", sIndex, LawViewBodyDataSub.LawItemName, UtilString.getPostPosition(LawViewBodyDataSub.LawItemName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False)))
                            End If

                        Next
                    End If

                Catch ex As Exception
                    ' An error is only logged; the editor is still disposed, and any lines
                    ' gathered so far are still shown.
                    UtilLog.DateLog(ex)
                Finally
                    hwpUtil2.Dispose()
                End Try

                If result.Count > 0 Then
                    Dim msg As String = ""
                    For Each i In result
                        If msg.Length > 0 Then msg += vbNewLine
                        msg += i
                    Next
                    MessageHelper.openMessageBox(msg)
                End If

            End With
        Else
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Undoes AnalyzerWorkStart's UI lock after a cancel and calls LawMemoryClose on the background
    ''' worker.
    ''' </summary>
    Private Sub WorkException()
        'begin 수정일자 : 2011-07-08
        frmMain.UMainMenu.Enabled = True
        'end 수정일자 : 2011-07-08

        'begin 수정일자 : 2011-07-08
        frmMain.workspaceEditorTab.Enabled = True
        'end 수정일자 : 2011-07-08

        frmMain.mainBackWorker.LawMemoryClose()
    End Sub

    ''' <summary>
    ''' Picks the loader by trying a tar extraction: a .law file that extracts goes to the LE2
    ''' converter, and anything else is opened as LE3.
    ''' </summary>
    Public Function openLawFile(ByVal sFilePath As String) As Boolean

        Dim tmpFilePath As String = String.Format("{0}\LawConvertTmp", UtilFolder.GetTmpFolder)
        Dim tmpFileNameWithoutExt = sFilePath

        ' And does not short-circuit, so TarExtract runs for every path, whatever its extension.
        If Path.GetExtension(sFilePath) = ".law" And UtilFile.TarExtract(tmpFileNameWithoutExt, tmpFilePath) Then
            Return openLocalLE2File(sFilePath)
        Else
            Return openLocalLE3File(sFilePath)
        End If

    End Function

    ''' <summary>
    ''' Opens a saved workspace and corrects its revision type from the stored law info XML when it
    ''' says only enKindPost. It then converts the document and passes it to frmMain. Only a missing
    ''' document or data list gives False; a later exception is logged and True is still returned.
    ''' </summary>
    Public Function openLocalLE3File(ByVal sFilePath As String) As Boolean
        Dim lawViewMainDoc As LawViewMainList = Nothing

        '====================================================================
        Try
            UtilLog.DateLog(" - open the Law3 File : " + sFilePath)

            ':LawViewMainDoc 취득
            LawViewMainDataFileSave.Open(sFilePath, lawViewMainDoc)

            If lawViewMainDoc Is Nothing OrElse lawViewMainDoc.LawViewMainLawDataList Is Nothing Then
                Return False
            End If

            lawViewMainDoc.LawViewMainLawDataList.LawFilePath = sFilePath
            Dim LawMainDataType As LawMainDataWorkType
            ' The work type is captured before conversion; when there is no workspace yet, the
            ' opened document becomes it.
            If Not frmMain.workspaceDataList Is Nothing Then
                LawMainDataType = frmMain.workspaceDataList.LawMainDataType
            Else
                If Not lawViewMainDoc Is Nothing Then
                    frmMain.workspaceDataList = lawViewMainDoc
                    LawMainDataType = frmMain.workspaceDataList.LawMainDataType
                End If
            End If


            If lawViewMainDoc.LawViewMainLawDataList.LawRevType = LawRevType.enKindPost Then
                Try
                    Dim xmlDoc = New XmlDocument
                    ' With no resolver, external entities in the stored XML are not fetched.
                    xmlDoc.XmlResolver = Nothing
                    Dim ndMain As XmlNode = Nothing
                    xmlDoc.LoadXml(lawViewMainDoc.LawViewMainLawDataList.LawinfoXmlString)
                    ' The first child of 제개정구분 holds the name that is mapped back to a LawRevType;
                    ' on any failure the type stays enKindPost.
                    ndMain = xmlDoc.SelectSingleNode("/법령안편집기/법령안/법안정보카드/제개정구분").FirstChild
                    lawViewMainDoc.LawViewMainLawDataList.LawRevType = UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(LawRevType), ndMain.InnerText)
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
            End If

            LawUtilComWork.SetLawANCScheduleDate(lawViewMainDoc, 1)

            Dim lawfileConverUtil As LawFileConvertUtil = New LawFileConvertUtil(lawViewMainDoc)

            lawfileConverUtil.LawFileConvert()

            Dim isRevTotal As Boolean = False
            ' isRevTotal is True only when the workspace's work type no longer equals the one
            ' captured above.
            If Not LawMainDataType = frmMain.workspaceDataList.LawMainDataType Then
                isRevTotal = True
            End If

            frmMain.OnLawViewMainUtilAction(lawViewMainDoc, True, lawViewMainDoc.LawViewMainLawDataList.LawFilePath, isRevTotal)
            ' Cleared after the hand-off so the freshly opened file is not flagged as modified.
            lawViewMainDoc.LawViewMainLawDataList.LawFileModify = False

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        Return True
    End Function

    '이전 버전Le2파일을 로딩한후 Le3로 변환 
    Public Function openLocalLE2File(ByVal sFilePath As String) As Boolean

        Dim tmpFilePath As String = String.Format("{0}\LawConvertTmp", UtilFolder.GetTmpFolder)
        Dim tmpFileNameWithoutExt = sFilePath

        Dim Dir As New System.IO.DirectoryInfo(tmpFilePath)
        Dim newpath As String
        ' The temp folder is always recreated empty, so no earlier extraction remains in it.
        If Not Dir.Exists Then
            Dir.Create()
        Else
            Dir.Delete(True)
            Dir.Create()
        End If
        ' A file that does not extract is copied beside itself as name.law3, replacing any such
        ' file, and True is returned; only the local sFilePath changes.
        If Not UtilFile.TarExtract(tmpFileNameWithoutExt, tmpFilePath) Then
            newpath = String.Format("{0}\{1}.law3", Path.GetDirectoryName(sFilePath), Path.GetFileNameWithoutExtension(sFilePath))
            If File.Exists(newpath) Then
                File.Delete(newpath)
            End If
            File.Copy(sFilePath, newpath)
            sFilePath = newpath
            If Not Dir Is Nothing Then
                Dir.Delete(True)
            End If
        Else
            ' For a file that extracts, the user is asked to convert it. Yes replaces
            ' frmMain.workspaceDataList with a new list filled by
            ' LawUtilComWork.LawFileNewConvert, and a failure is reported in a message.
            LoadingHelper.LoadingClose()

            If MessageHelper.openMessageYesNo("법령안편집기의 Law파일 입니다. {0} 형식으로 변환하시겠습니까?", ProductData.PRODUCT_NAME) = Windows.Forms.DialogResult.Yes Then
                frmMain.workspaceDataList = New LawViewMainList
                If Not LawUtilComWork.LawFileNewConvert(sFilePath, frmMain.workspaceDataList) Then
                    MessageHelper.openMessageBox(String.Format("{0} 형식 변환에 실패하였습니다.", ProductData.PRODUCT_NAME))
                End If
            Else
                ' No with no workspace open leaves at once. Every way through this branch removes
                ' the temp folder and returns False.
                If frmMain.workspaceDataList Is Nothing Then
                    LoadingHelper.LoadingClose()

                    If Not Dir Is Nothing Then
                        Dir.Delete(True)
                    End If
                    Return False
                End If
            End If


            LoadingHelper.LoadingClose()
            If Not Dir Is Nothing Then
                Dir.Delete(True)
            End If


            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' The modified flags, including those of every linked law, are cleared before Save, so the
    ''' file holds them cleared. If Save fails, the path and the flags are put back and False is
    ''' returned.
    ''' </summary>
    Public Function LawFileSave(ByVal sSaveFilePath As String, ByVal workspaceDataList As LawViewMainList) As Boolean
        ' oldModify keeps the main law's flag at index 0 and each linked law's flag at index i +
        ' 1; with two linked laws it is [main, t0, t1].
        Dim sOldFilePath As String = workspaceDataList.LawViewMainLawDataList.LawFilePath
        Dim oldModify As List(Of Boolean) = workspaceDataList.LawViewMainDataListTabeob.ConvertAll(Function(x) x.LawFileModify)
        oldModify.Insert(0, workspaceDataList.LawViewMainLawDataList.LawFileModify)
        workspaceDataList.LawViewMainLawDataList.LawFilePath = sSaveFilePath
        workspaceDataList.LawViewMainLawDataList.LawFileModify = False
        For I As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1

            workspaceDataList.LawViewMainDataListTabeob(I).LawFileModify = False

        Next
        If Not LawViewMainDataFileSave.Save(sSaveFilePath, workspaceDataList) Then
            workspaceDataList.LawViewMainLawDataList.LawFilePath = sOldFilePath
            workspaceDataList.LawViewMainLawDataList.LawFileModify = oldModify(0)
            For I As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
                workspaceDataList.LawViewMainDataListTabeob(I).LawFileModify = oldModify(I + 1)
            Next
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' 파일미처리/변환 작업(HWP,OESC)
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Public Function LawFileNewConvert(ByVal workspaceDataList As LawViewMainList) As Boolean
        ' Shows a converted workspace as a total run with no file path, and always returns True.
        frmMain.OnLawViewMainUtilAction(workspaceDataList, True, "", False)
        Return True
    End Function

End Class

''' <summary>
''' Analyzer for the 공포안 runs of PG work. Unlike LawFileAnalyzer, it saves the editor's text for
''' every type, NON included, and builds its ProcessBase with the PG factory.
''' </summary>
Public Class LawFileAnalyzerPG
    Inherits LawFileAnalyzerBase


    ''' <summary>
    ''' 공포문,반영문 클릭시...
    ''' </summary>
    ''' <param name="frmMain"></param>
    ''' <param name="LawAnalyzerType"></param>
    ''' <param name="workspaceDataList"></param>
    ''' <param name="LawViewMainLawData"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal frmMain As frmMain,
                   ByVal LawAnalyzerType As LawAnalyzerType,
                   ByVal workspaceDataList As LawViewMainList,
                   ByVal LawViewMainLawData As LawViewMainLawData,
                   ByVal ViewType As LawViewType,
                   ByVal WorkDetType As LawWorkDetType
                   )


        Me.frmMain = frmMain

        '분석시작
        If Not frmMain.workspaceEditorTab Is Nothing Then
            ''현재 작업물을 반영한다.
            frmMain.workspaceEditorTab.SetEditorDataAllSave()
        End If

        Me.AzUtil = ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType,
                                                        workspaceDataList,
                                                        LawViewMainLawData,
                                                        ViewType,
                                                        WorkDetType)
        Me.AnalyzerType = LawAnalyzerType

        ' NON is a new 공포안 draft and every other type is a 반영; the two loading screens also differ
        ' in their third argument.
        If LawAnalyzerType = LawAnalyzerType.NON Then
            LoadingHelper.NowLoading("공포안 신규작성", "", False, True)
        Else
            LoadingHelper.NowLoading("공포안 반영", "", True, True)
        End If

    End Sub

    Friend Overrides Sub LoadingBarInit()
        ' NON and the other types set different progress ranges.
        If AnalyzerType = LawAnalyzerType.NON Then
            LoadingHelper.ProgressBarInitFirst(0, 70, 10)
        Else
            LoadingHelper.ProgressBarInitFirst(0, 50, 10)
        End If
    End Sub

End Class

''' <summary>
''' Analyzer for the editor's own work: opening and saving law files, and the revision runs.
''' </summary>
Public Class LawFileAnalyzer
    Inherits LawFileAnalyzerBase

    ''' <summary>
    ''' For opening, saving and converting law files only.
    ''' </summary>
    Public Sub New(ByVal frmMain As frmMain)
        ' Only frmMain is set, so AzUtil stays Nothing and AnalyzerWorkStart does nothing on this
        ' object.
        Me.frmMain = frmMain
    End Sub

    ''' <summary>
    ''' For an analysis run; the editor's current text is saved first so the run sees it, except
    ''' for a new draft (NON), whose panes still show the draft it replaces.
    ''' </summary>
    Public Sub New(ByVal frmMain As frmMain,
                   ByVal LawAnalyzerType As LawAnalyzerType,
                   ByVal workspaceDataList As LawViewMainList,
                   ByVal LawViewMainLawData As LawViewMainLawData,
                   ByVal ViewType As LawViewType,
                   Optional ByVal WorkDetType As LawWorkDetType = LawWorkDetType.NOT_SET)

        Me.frmMain = frmMain

        If Not frmMain.workspaceEditorTab Is Nothing AndAlso LawAnalyzerType <> LawAnalyzerType.NON Then
            frmMain.workspaceEditorTab.SetEditorDataAllSave()
        End If

        ' 법령안분해's runs (LAWDATA) make each view's 개정 from the plan's 개정문: the FORWARD_REVI of a draft that
        ' is no 공포문 (BackwardRevision).
        ' The 별표/서식 run reads its 개정문 where an attachment view's 실행 leaves it, the body's LawViewHwpDataRevisionCommand
        ' (020 AnalyzerData): the plan's is there while the run takes it, then the slot is as it was (법령안작성 appends it).
        If LawAnalyzerType = LawAnalyzerType.LAWDATA Then
            ' The body's revision command is kept here and put back after the factory call, so
            ' only the AT run sees the stripped copy.
            Dim body As LawViewMainLawDataSub = LawViewMainLawData.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
            Dim kept As String = body.LawViewHwpDataRevisionCommand.HwpData
            If ViewType = LawViewType.AT Then body.LawViewHwpDataRevisionCommand.HwpData = ApartFromTheAddendum(body.LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData, True)
            Dim addendum As LawViewMainLawDataSub = LawViewMainLawData.LawViewLawSubUtil(LawViewType.AD).GetLawData("")
            ' For the AD view only the addendum's ModifiedJoMun is rewritten, and this change is
            ' not undone afterwards.
            If ViewType = LawViewType.AD AndAlso addendum IsNot Nothing Then addendum.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = ApartFromTheAddendum(addendum.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData, False)
            ' A plan with no cover page keeps its 부칙 on page 1, past which PlanDocumentParser looks for none: the 부칙 entry of
            ' updateAdHIstoryPlanContents (LawViewType.DOCUMENT) holds the law's 부칙 and the plan's in its 개정 and has no 현행,
            ' on which ITransAD would build an empty 개정: that entry gets no run (AnalyzerWorkStart), its 개정 stays.
            If ViewType = LawViewType.AD AndAlso addendum IsNot Nothing AndAlso addendum.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = "" Then Return
            ' The factory gets FORWARD_REVI, while AnalyzerType below keeps LAWDATA.
            Me.AzUtil = ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.FORWARD_REVI, workspaceDataList, LawViewMainLawData, ViewType, WorkDetType)
            body.LawViewHwpDataRevisionCommand.HwpData = kept
        Else
            Me.AzUtil = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType,
                                                          workspaceDataList,
                                                          LawViewMainLawData,
                                                          ViewType,
                                                          WorkDetType)
        End If
        Me.AnalyzerType = LawAnalyzerType

        ' All analysis types share one loading title; LoadingBarInit sets the range.
        LoadingHelper.NowLoading("법령안 분석", "", True, True)
    End Sub

    Friend Overrides Sub LoadingBarInit()
        LoadingHelper.ProgressBarInitFirst(0, 100, 10)
    End Sub

    ''' <summary>
    ''' A plan can have its 별표/서식 sentences after its 부칙 (one of the user's own, or one saved before 법령안작성 put them before
    ''' it, 021 RevisionCommandUtil.CreateAllRevisionCommand), where the 개정문's parse stops (016 CommandDocumentParser) and the
    ''' 부칙 view's block runs on to the end (016 ITransAD): the 별표/서식 run reads the 개정문 without that 부칙 (withSentences), the
    ''' 부칙 run its 개정 without those sentences.
    ''' </summary>
    Private Shared Function ApartFromTheAddendum(ByVal hwpData As String, ByVal withSentences As Boolean) As String
        ' Scans the paragraphs in a disposable edit copy. The last "부칙" title seen before the
        ' first 별표/별지 sentence after it marks where the cut is made.
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(hwpData, False)
            Dim last As Integer = edit.UtilHwp.getLastPara(), title As Integer = -1
            For para As Integer = 0 To last
                Dim text As String = edit.UtilHwp.GetParaText(0, para).Trim()
                If UtilString.removeBlank(text) = "부칙" Then
                    title = para
                ElseIf title >= 0 AndAlso (text.StartsWith("별표") OrElse text.StartsWith("별지 제") OrElse text.StartsWith("별지서식")) Then
                    ' Example: with 부칙 at paragraph 5, 별표 at 8 and the last paragraph at 9,
                    ' withSentences deletes from 5 up to 8 and keeps 0–4 and 8–9; otherwise it
                    ' deletes 8 to 9 and keeps 0–7.
                    If withSentences Then edit.UtilHwp.SelectBlock(title, 0, para, 0) Else edit.UtilHwp.SelectBlock(para, 0, last)
                    edit.UtilHwp.Delete()
                    Return edit.UtilHwp.GetData(False)
                End If
            Next
        End Using
        ' With no 부칙 title, or no such sentence after it, the text comes back unchanged.
        Return hwpData
    End Function

End Class
