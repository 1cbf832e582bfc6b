' Lets the user pick a law from the search grid and turns that pick into a workspace handed to the
' host dialog. A click on a row runs SelectGridLw to fill the summary labels. A double-click on a
' row, the Enter key and the write button all go through BtnLwWrite_Click to createNewWorkspace.
' createNewWorkspace resets the temp download folder and fills
' workspaceDataList.LawViewMainLawDataList. It takes the body from a styled copy saved on the
' server or from a download keyed by the combo's law type, builds the addendum and sets the parent
' form's DialogResult to OK. The gv_checkUseNewKlawFile1/2 flags are shared: SelectGridLw clears
' them when the chosen title changes, and when both are True createNewWorkspace ignores any
' server-saved copy.
Partial Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

    Private Sub SelectGridLw()

        ' Assumes the combo has a ComboBoxData item selected; with none, CType yields Nothing and
        ' reading ID below throws.
        Dim SelectComboBoxData As LawEditor.FrameWork.Com.ComboBoxData = CType(CboLwType.SelectedItem, LawEditor.FrameWork.Com.ComboBoxData)


        ' CboLwType_chk turns the combo ID into the type key that decides how the grid columns are
        ' read below.
        Dim type As String = CboLwType_chk(SelectComboBoxData.ID)

        ' The old title is captured before the labels are overwritten, so a change of law can be
        ' detected at the end.
        Dim ChoiceLawName As String = LblLwTitle.Text

        ' Nothing when the grid has no focused row, which ends the method with the labels
        ' untouched.
        Dim GridLawName As String = CType(GridView2.GetFocusedRowCellValue("LawName"), String)

        Dim Ministry As String
        Dim LawNumberOfPromulgation As String
        Dim LawDateOfPromulgation As String
        Dim LawEnforcementDate As String

        Dim Type_admrul As String
        Dim Type_ordin As String

        Dim admrul_MejangGiguan As String
        Dim admrul_IpbubunLawName As String

        Dim ordin_JaepanOrAuji As String
        Dim ordin_EnforcementDate As String


        If GridLawName Is Nothing Then Exit Sub

        Select Case type
            Case "CurrentLawAll", "CurrentLaw"
                ' For current laws each grid column goes straight to the label of the same
                ' meaning.
                Ministry = GridView2.GetFocusedRowCellValue("Type")
                LawNumberOfPromulgation = GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
                LawDateOfPromulgation = GridView2.GetFocusedRowCellValue("DateOfPromulgation")
                LawEnforcementDate = GridView2.GetFocusedRowCellValue("EnforcementDate")

                LblLwTitle.Text = GridLawName
                LblLwType.Text = Ministry
                LblGongPoNumber.Text = LawNumberOfPromulgation
                LblGongPoDate.Text = LawDateOfPromulgation
                LblSiHangDate.Text = LawEnforcementDate
            Case "AdmrulAll", "Admrul", "Etc"
                ' Administrative rules reuse the same columns under other meanings: the
                ' NumberOfPromulgation and DateOfPromulgation values fill the number and date
                ' labels, and the enforcement-date label is blanked.
                Type_admrul = GridView2.GetFocusedRowCellValue("Type")
                admrul_MejangGiguan = GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
                admrul_IpbubunLawName = GridView2.GetFocusedRowCellValue("DateOfPromulgation")
                LblLwTitle.Text = GridLawName
                LblLwType.Text = Type_admrul
                LblGongPoNumber.Text = admrul_MejangGiguan
                LblGongPoDate.Text = admrul_IpbubunLawName
                LblSiHangDate.Text = ""
            Case "OrdinAll", "Ordin"
                ' Ordinance rows copy four columns; the Ministry variable is reused here to carry
                ' the DateOfPromulgation value.
                Type_ordin = GridView2.GetFocusedRowCellValue("Type")
                ordin_JaepanOrAuji = GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
                Ministry = GridView2.GetFocusedRowCellValue("DateOfPromulgation")
                ordin_EnforcementDate = GridView2.GetFocusedRowCellValue("EnforcementDate")

                LblLwTitle.Text = GridLawName
                LblLwType.Text = Type_ordin
                LblGongPoNumber.Text = ordin_JaepanOrAuji
                LblGongPoDate.Text = Ministry
                LblSiHangDate.Text = ordin_EnforcementDate
        End Select

        ' Only a different title counts as a new law. Another row with the same name, or a type
        ' key that matched no case above and so left the labels unchanged, keeps both flags.
        ' Clearing them lets createNewWorkspace honour a server-saved copy again.
        If ChoiceLawName <> Me.LblLwTitle.Text Then
            If frmMakingTypeSelect IsNot Nothing Then
                frmMakingTypeSelect.Text = "법령선택"
            End If

            gv_checkUseNewKlawFile1 = False
            gv_checkUseNewKlawFile2 = False
        End If

        ' Keeps keyboard input such as Enter going to the grid after the labels are refreshed.
        Me.GridView2.Focus()
    End Sub

    Private Sub GrdLwList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdLwList.Click
        SelectGridLw()
        ' The write button is enabled only after a click has run SelectGridLw.
        Me.BtnLwWrite.Enabled = True

    End Sub

    Private Sub GrdLwList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrdLwList.MouseDown
        ' DoubleClick's EventArgs carries no position, so the last mouse-down point is kept for
        ' the hit test in GrdLwList_DoubleClick.
        mMouseHitPoint = New Point(e.X, e.Y)
    End Sub

    Private Sub GrdLwList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdLwList.DoubleClick
        Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        hitInfo = GridView2.CalcHitInfo(mMouseHitPoint)

        ' Double-clicks on headers or empty grid space are ignored; only a hit inside a row starts
        ' the workspace.
        If hitInfo.InRow Then
            BtnLwWrite_Click(sender, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Failures from createNewWorkspace are handled the same way as for the button.
    ''' </summary>
    Private Sub GrdLwList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GrdLwList.KeyDown
        ' Enter acts on the focused row even if no click has updated the labels, because
        ' createNewWorkspace reads the focused DataRow directly.
        If e.KeyCode = Keys.Enter Then
            BtnLwWrite_Click(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub BtnLwWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLwWrite.Click
        ' Thread abort and interrupt exceptions are swallowed without a message. ExceptionLaw
        ' shows its own text, and any other exception shows the generic ERR0001 message with
        ' details. In both message cases the loading indicator is closed first.
        Try
            createNewWorkspace()
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As FrameWork.Com.ExceptionLaw
            FrameWork.Com.LoadingHelper.LoadingClose()
            FrameWork.Com.MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            FrameWork.Com.LoadingHelper.LoadingClose()
            FrameWork.Com.MessageHelper.openMessageBox(FrameWork.Resource.RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub createNewWorkspace()
        'Next Step에 사용되는 변수 선언.
        Dim sBodyUrl As String
        Dim LW_Type As String
        Dim LwTitle As String
        Dim klawServer As String
        Dim klawType As String
        Dim klawID As String
        Dim klawRowID As String
        Dim klawEFYD As String

        Dim workspaceStart As DateTime = Nothing
        Dim rowView As Data.DataRow = Nothing
        workspaceStart = Now
        ' Every value below comes from the focused DataRow, not from the labels SelectGridLw
        ' filled.
        rowView = GridView2.GetFocusedDataRow()

        ' This return happens before the loading indicator opens, so there is nothing to close.
        If rowView Is Nothing OrElse rowView("LawId") Is Nothing Then
            Return
        End If

        klawServer = ""
        klawID = ""
        klawRowID = ""
        LwTitle = ""
        klawEFYD = ""
        sBodyUrl = ""
        LW_Type = ""

        Try
            ' The loading indicator opens here; later exits and the handlers in BtnLwWrite_Click
            ' close it with LoadingClose.
            FrameWork.Com.LoadingHelper.NowLoading("법령안 작성", "작업을 진행중입니다...", False, False)
            FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0I, 100I, 20)
            FrameWork.Com.LoadingHelper.ProgressBarPerformStep("현행법령을 가져오고 있습니다.")

            '현재법령 파일경로 : Filepath
            '1. 행정규칙 및 자치법규 다운로드
            '2. 법령의 경우 법령본문 다운로드
            klawServer = CType(rowView("Filepath"), String)

            klawID = CType(rowView("LawId"), String)

            klawRowID = CType(rowView("LSI_SEQ"), String)
            LwTitle = CType(rowView("LawName"), String)
            LW_Type = CType(rowView("Type"), String)

            ' IsDBNull is checked before the comparison with "", and OrElse stops there, so a
            ' DBNull is never compared to a string. An empty EF_YD leaves a trailing underscore in
            ' the body URL, e.g. "/lsi/BODY/1001_7_".
            If rowView("EF_YD") Is Nothing OrElse IsDBNull(rowView("EF_YD")) OrElse rowView("EF_YD") = "" Then
                klawEFYD = ""
            Else
                klawEFYD = CType(rowView("EF_YD"), String)
            End If

            ' Deleting the whole folder empties it. Finally recreates it, so the folder exists
            ' afterwards even when a swallowed IO or access exception stopped the delete.
            If System.IO.Directory.Exists(FrameWork.Com.UtilFolder.GetTmpLawDataDownloadFolder()) Then
                System.IO.Directory.Delete(FrameWork.Com.UtilFolder.GetTmpLawDataDownloadFolder(), True)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As System.IO.IOException
        Catch ex As UnauthorizedAccessException
        Catch ex As Exception
            ' Other failures, such as a column cast error, recreate the folder and rethrow to
            ' BtnLwWrite_Click. Finally still runs, and CreateDirectory on an existing folder does
            ' nothing.
            System.IO.Directory.CreateDirectory(FrameWork.Com.UtilFolder.GetTmpLawDataDownloadFolder())
            Throw
        Finally
            System.IO.Directory.CreateDirectory(FrameWork.Com.UtilFolder.GetTmpLawDataDownloadFolder())
        End Try

        ' klawType picks the download branch and URL family used below.
        Dim selectComboBoxData As FrameWork.Com.ComboBoxData = CType(CboLwType.SelectedItem, FrameWork.Com.ComboBoxData)

        'Grid로 불러오는 것 - 국가법령정보센터와 동일.
        klawType = CboLwType_chk(selectComboBoxData.ID)

        Try
            '법령마스터뷰 데이터에 추가**************************************************
            RevisionDataInput()

            ' A row marked "Y" in colLawmkSaved means a styled copy exists on the server, except
            ' for a Disuse revision.
            If rowView.Item("colLawmkSaved") = "Y" AndAlso workspaceDataList.LawViewMainLawDataList.LawRevType <> FrameWork.Com.LawRevType.Disuse Then
                workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = True
            End If

            '서버에 이미 작업중인 파일이 있을 경우.
            If gv_checkUseNewKlawFile1 And gv_checkUseNewKlawFile2 Then
                ' When both flags are True, the server copy is ignored and the body is downloaded
                ' fresh.
                workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False
            End If

            '** 법령종류선택 셋업 **
            FrameWork.Com.LawEditorProgramInfo.LawUserInfo.LawTypeSelected = CboLwType.SelectedIndex
            FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserInfoSave()

            workspaceDataList.LawViewMainLawDataList.LawEFDate_ori = klawEFYD
            '법령구분에 따른 문서출력 코드-> 법령구분에 따라 본문과 부칙을 셋팅한다?***************************
            If workspaceDataList.LawViewMainLawDataList.LawRevType = FrameWork.Com.LawRevType.None OrElse workspaceDataList.LawViewMainLawDataList.LawRevType = FrameWork.Com.LawRevType.Disuse Then
                workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.Honmun, Nothing).LawDataAdd(LwTitle, "본문1", True, "", klawServer, klawServer, FrameWork.Com.LawViewDataFileStateType.No, FrameWork.Com.LawViewDataFileType.Hwp, FrameWork.Com.LawRevPartType.None, "")
                Dim AdContent As Biz.[Structure].View.ADEditorBase = New Biz.[Structure].View.ADEditorBase(workspaceDataList.LawViewMainLawDataList)
                Dim contentXml As String = AdContent.ADBaseDocContentLoad()
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.Bucheck, Nothing).LawDataAdd(LwTitle, "부칙", True, contentXml, "", "", FrameWork.Com.LawViewDataFileStateType.No, FrameWork.Com.LawViewDataFileType.Hwp, FrameWork.Com.LawRevPartType.None, "")

                FrameWork.Com.LoadingHelper.LoadingClose()

                CType(ParentForm, frmMakingTypeSelect).workspaceDataList = workspaceDataList
                ParentForm.DialogResult = DialogResult.OK
                Return
            End If

            ' LawLawTypeEtcName is read by column position, not by name: index 2 for
            ' administrative rules and Etc, index 3 otherwise. The choice depends on the column
            ' order of the row's table.
            If workspaceDataList.LawViewMainLawDataList.LawType = FrameWork.Com.LawType.국가법령 Then
                Dim isAdmrulOrEtc As Boolean = klawType = "AdmrulAll" Or klawType = "Admrul" Or klawType = "Etc"

                If isAdmrulOrEtc Then
                    workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName = CStr(rowView.Item(2))
                Else
                    workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName = CStr(rowView.Item(3))
                End If
            End If

            Dim hwpFilePath As String = Nothing

            Dim isHwpServerSaved As Boolean = workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved
            If isHwpServerSaved Then
                '이미 서버에 작업중인 파일(style적용된 한글파일)이 있다면
                hwpFilePath = Util.Com.FileServerLoadUtil.downloadStyledHwpFromServer(workspaceDataList.LawViewMainLawDataList.LawTopType, klawID, klawRowID, klawEFYD, FrameWork.Com.LawMainDataWorkType.Normal)

                If hwpFilePath IsNot Nothing AndAlso hwpFilePath.Trim.Length > 0 Then
                    Dim text As String = FrameWork.HwpControl.UtilHwpCtrl.getHwpText(hwpFilePath)

                    ' Counts non-empty lines of the file's text after NTrim. A file with a title
                    ' and two article lines gives 3 and counts as empty, so the body is downloaded
                    ' instead; 4 or more lines keep the server copy.
                    Dim intCount As Integer = FrameWork.Com.UtilString.NTrim(text, False).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length

                    If intCount <= 3 Then
                        workspaceDataList.LawViewMainLawDataList.IsKlawDowload = True
                        workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False
                    Else
                        workspaceDataList.LawViewMainLawDataList.IsKlawDowload = False
                        workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = True
                    End If
                Else
                    ' An empty path from the server means no saved copy, so the method falls back
                    ' to downloading the body.
                    workspaceDataList.LawViewMainLawDataList.IsKlawDowload = True
                    workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False
                End If
            End If

            If klawType = "CurrentLawAll" Or klawType = "CurrentLaw" Then
                ' When this is True, hwpFilePath already holds the server file path and nothing is
                ' downloaded.
                If workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False Then
                    FrameWork.Com.UtilLog.DateLog(LwTitle & " - Klaw : " & klawServer)
                    ' Starts empty, so the test below always passes and this branch always
                    ' downloads.
                    Dim strKlawFileFullPath As String = ""

                    If (strKlawFileFullPath Is Nothing OrElse strKlawFileFullPath.Length = 0) OrElse (gv_checkUseNewKlawFile1 And gv_checkUseNewKlawFile2) Then

                        ' For LawId 1001, LSI_SEQ 7 and EF_YD 20200101 the URL is
                        ' "/lsi/BODY/1001_7_20200101".
                        sBodyUrl = "/lsi/BODY/" & klawID & "_" & klawRowID & "_" & klawEFYD
                        strKlawFileFullPath = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(klawServer, sBodyUrl, workspaceDataList.LawViewMainLawDataList.IsKlawDowload, Nothing)

                        '함부로 바꾸게 되면 모니터링 시 법령이 eflawdown으로 나옴.
                        '그래서 다운 안받아지면 eflaw로 바꾸어서 다시 시도해본다.
                        If klawServer.IndexOf("eflawdown") >= 0 AndAlso (strKlawFileFullPath Is Nothing OrElse strKlawFileFullPath.Trim.Length = 0) Then
                            klawServer = klawServer.Replace("eflawdown", "eflaw")
                            strKlawFileFullPath = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(klawServer, sBodyUrl, workspaceDataList.LawViewMainLawDataList.IsKlawDowload, Nothing)
                        End If

                        'klawID / 248613,248613
                        'klawRowID / 20151008,20151014
                        'klawType / 2
                        '/lsi/BODY/248613_20151014_0 KlawBodyDown - XML로 다운로드 됨.
                        '/lsi/BODY/248613_20151014_2.xml KlawBodyDown - 서버일 경우 똑같음.

                        If strKlawFileFullPath IsNot Nothing AndAlso strKlawFileFullPath.Length > 0 AndAlso strKlawFileFullPath.Trim.ToLower.EndsWith(".xml") Then
                            '이런 경우가 있다.
                            '→ 다운로드 경로가 eflawdown으로 되어있어도 xml이 내려올 수도 있다는 말.탈월법 예시 있음.
                            If klawServer.Contains("eflawdown") Then
                                klawServer = klawServer.Replace("eflawdown", "eflaw")
                                strKlawFileFullPath = FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(klawServer, sBodyUrl, workspaceDataList.LawViewMainLawDataList.IsKlawDowload, Nothing)
                            End If
                        End If
                    End If

                    ' The extension picks the conversion, and the comparison is case-sensitive,
                    ' unlike the lower-cased EndsWith above. An empty path gives "" and matches
                    ' neither branch, so hwpFilePath stays Nothing.
                    Dim strKlawFileExtension As String = System.IO.Path.GetExtension(strKlawFileFullPath)

                    If strKlawFileExtension = ".xml" Then
                        'strKlawFileFullPath = 파일의 전체경로. 한글로 저장된 것이므로 hwp로 open..하여. strContent를 얻어온다.
                        hwpFilePath = FrameWork.Com.UtilContents.XmlToString(strKlawFileFullPath)
                        ' XmlToString signals failure with the string "ERROR" instead of an
                        ' exception.
                        If hwpFilePath = "ERROR" Then
                            FrameWork.Com.LoadingHelper.LoadingClose()
                            FrameWork.Com.MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                            Exit Sub
                        End If
                    ElseIf strKlawFileExtension = ".hwp" Then
                        ' Using disposes the editor control even when Open or GetData throws; the
                        ' exception goes on to the caller.
                        Using hwp As New FrameWork.HwpControl.LEHwpEdit

                            Try
                                hwp.UtilHwp.Open(strKlawFileFullPath, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.ReadOnly, False) '110315
                                hwpFilePath = hwp.UtilHwp.GetData(False)

                            Catch ex As Exception
                                '110104 최초실행시 오류 관련. 한글 프로그램이 설치되지 않아,사용되지 않는 부분의 소스인 듯 하다.
                                Throw ex
                            End Try
                            'branch 110228 Zoomtext 문제로 변경(한글 작업중에 다른 프로그램 작동시)
                        End Using
                        If hwpFilePath = "ERROR" Then
                            FrameWork.Com.MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                            Exit Sub
                        End If
                    End If

                    ' The downloaded file is removed once its content has been read into
                    ' hwpFilePath.
                    If strKlawFileFullPath IsNot Nothing AndAlso strKlawFileFullPath.Trim.Length > 0 AndAlso System.IO.File.Exists(strKlawFileFullPath) Then
                        System.IO.File.Delete(strKlawFileFullPath)
                    End If
                End If

                FrameWork.Com.LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")

                ' The current-law body is registered with the Hwp file type, carrying either the
                ' server file path or the converted content.
                workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.Honmun, Nothing).LawDataAdd(LwTitle, "본문1", True, hwpFilePath, klawServer, klawServer, FrameWork.Com.LawViewDataFileStateType.No, FrameWork.Com.LawViewDataFileType.Hwp, FrameWork.Com.LawRevPartType.None, "")
            Else
                '국가별령과 달리 아예 사이트에서 자동으로 다운로드 해줌.
                If workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False Then
                    ' Administrative rules and Etc use the /adm/ path; every other type here uses
                    ' /ord/.
                    If klawType = "AdmrulAll" Or klawType = "Admrul" Or klawType = "Etc" Then
                        sBodyUrl = "/adm/BODY/" & klawID & "_" & klawRowID & "_" & klawEFYD
                    Else
                        sBodyUrl = "/ord/BODY/" & klawID & "_" & klawRowID & "_" & klawEFYD
                    End If
                    hwpFilePath = BODYDOWNLOAD(klawServer, sBodyUrl)

                    ' An empty 조문 element means the download holds no articles the editor can work
                    ' with.
                    If hwpFilePath.Contains("<조문></조문>") Then
                        FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다. " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
                        FrameWork.Com.LoadingHelper.LoadingClose()
                        Exit Sub
                    End If
                    ' The "ERROR" result from BODYDOWNLOAD ends the method without a message here.
                    If hwpFilePath = "ERROR" Then
                        Exit Sub
                    End If
                End If

                FrameWork.Com.LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")
                workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
                ' Unlike the current-law branch, this body is registered with the Xml file type.
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.Honmun, Nothing).LawDataAdd(LwTitle, "본문1", True, hwpFilePath, klawServer, klawServer, FrameWork.Com.LawViewDataFileStateType.No, FrameWork.Com.LawViewDataFileType.Xml, FrameWork.Com.LawRevPartType.None, "")
            End If
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Net.WebException
            ' Any WebException from the downloads is reported as a law the editor does not
            ' provide.
            FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
            FrameWork.Com.LoadingHelper.LoadingClose()
            Exit Sub
        Catch ex As Exception
            ' Other exceptions go to the handlers in BtnLwWrite_Click.
            Throw ex
        End Try

        '부칙 문서----------------------------------------
        '부칙문서 생성은 PART_List추가 기능과 REFRESH 기능에 걸쳐서 사용된다.**************************************
        '불러오는 문서는 부칙문서의 헤더에 해당하며, 그에 대한 세부항목은 UTIL_EXCEL_GRID 클래스의 PART_List(부칙문서 추가-행 추가 기능)을 사용하거나,
        'USER CONTROL(LAWVIEW_BUCHECK)에서 REFRESH 기능에서 세부항목을 추가.

        '******************로지크 처리, 부칙 첫째행 만들기 *****************************
        If workspaceDataList Is Nothing Then
            FrameWork.Com.LoadingHelper.LoadingClose()
            Exit Sub
        End If

        FrameWork.Com.LoadingHelper.ProgressBarPerformStep("부칙 문서를 가져오고 있습니다.")
        ' BasicADContent builds the first row of the addendum document from the assembled
        ' workspace.
        LawUtilCom.BasicADContent(workspaceDataList, Nothing)

        '본문문서---------------------------------------------------
        FrameWork.Com.LoadingHelper.ProgressBarPerformStep("작업할 법령 문서를 가져오고 있습니다.")

        '*************************로지크--화면 반영 처리***********************************
        AtAndFmAdd(klawID, klawRowID, klawEFYD, workspaceDataList.LawViewMainLawDataList, workspaceDataList)

        If workspaceDataList.IsTestData Then
            SetLawTestData(workspaceDataList)
        End If

        FrameWork.Com.LoadingHelper.LoadingClose()

        ' The parent form must be a frmMakingTypeSelect, or the cast fails and shows the generic
        ' error. Setting DialogResult closes the form when it was opened with ShowDialog.
        CType(ParentForm, frmMakingTypeSelect).workspaceDataList = workspaceDataList
        ParentForm.DialogResult = DialogResult.OK
    End Sub
End Class
