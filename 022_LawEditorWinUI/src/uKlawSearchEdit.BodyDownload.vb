' Builds the working data for a law picked in the search grid and fetches that law's text from the
' servers. RevisionDataInput copies the focused grid row and the revision-type radio choice into a
' fresh workspaceDataList. SetLawTestData takes such a list and uses its IDs and dates to download
' the body file (XML or HWP) and the revised title. It stores each result in the main-law sub
' data, using a hidden HWP editor to convert and style the text. BODYDOWNLOAD is a shared helper
' that fetches a file by URL and falls back to a generated law-making file when the first fetch
' fails. BodyAdd appends an XML body file to the same workspace list.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Xml
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.Threading

Partial Public Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

    Private Sub SetLawTestData(workspaceDataList As LawViewMainList)
        Dim lehwpctrl As LEHwpEdit = New LEHwpEdit
        Dim webHelper As HttpWebHelper
        Dim strContent As String
        Try
            ' The sub data fetched with an empty key receives every result of this method, in its
            ' Law and RevisedTitle HwpData entries.
            Dim lawDataSub As LawViewMainLawDataSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("")

            ' The body request is chosen by top type and keyed by the list's LS_ID and
            ' promulgation date (ANC_YD).
            Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                Case LawTopType.Law
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLawTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
                Case LawTopType.Admrul
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetAdmruleTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
                Case LawTopType.Ordin
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetOrdinTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
            End Select
            webHelper.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)
            webHelper.WebParameter.Add("ANC_YD", workspaceDataList.LawViewMainLawDataList.LawANCDate)

            Dim resultDataTable As System.Data.DataTable = webHelper.HttpWebRequest

            If (resultDataTable IsNot Nothing) Then

                ' The first cell of the first row is taken as the download path, and the
                ' downloader returns the local file name.
                Dim FinalFileDownLoadPath As String = CStr(resultDataTable.Rows(0).Item(0))
                Dim FinalFileName As String = UtilHttpWeb.HttpKlawFileDownLoad(FinalFileDownLoadPath, Nothing, True, Nothing)
                Dim strExtension As String = System.IO.Path.GetExtension(FinalFileName)
                ' The file's format is judged by the downloaded file's extension. XML is read into
                ' a string, while HWP is opened read-only in the hidden editor and its data read
                ' back.
                If strExtension = ".xml" Then
                    ' When the path contains "eflawdown", the same path with "eflaw" in its place
                    ' is downloaded again, and that second file is the one read.
                    If FinalFileDownLoadPath.Contains("eflawdown") Then
                        FinalFileDownLoadPath = FinalFileDownLoadPath.Replace("eflawdown", "eflaw")
                        FinalFileName = UtilHttpWeb.HttpKlawFileDownLoad(FinalFileDownLoadPath, Nothing, True, Nothing)
                    End If
                    strContent = UtilContents.XmlToString(FinalFileName)
                    ' An "ERROR" result shows a message and leaves the method before anything is
                    ' stored, so the Law entry keeps its previous data.
                    If strContent = "ERROR" Then
                        MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                        Exit Sub
                    End If
                    lawDataSub.LawViewHwpData(LawWorkDetType.Law).LawViewDataFileType = LawViewDataFileType.Xml
                ElseIf strExtension = ".hwp" Then
                    lehwpctrl.UtilHwp.Open(FinalFileName, UtilHwpCtrl.OpenModeType.Read, False)
                    strContent = lehwpctrl.UtilHwp.GetData(False)
                    lawDataSub.LawViewHwpData(LawWorkDetType.Law).LawViewDataFileType = LawViewDataFileType.hwp
                End If
                ' HwpData and HwpDataORG receive the same content, so the working copy starts
                ' equal to the stored original.
                lawDataSub.LawViewHwpData(LawWorkDetType.Law).HwpData = strContent
                lawDataSub.LawViewHwpData(LawWorkDetType.Law).HwpDataORG = strContent
            End If

            ' A second request fetches the revised-title text, keyed this time by LS_ID and
            ' LSI_SEQ rather than the date.
            Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                Case LawTopType.Law
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleGetLawTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
                Case LawTopType.Admrul
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleGetAdmruleTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
                Case LawTopType.Ordin
                    webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleGetOrdinTextInfo, HttpWebHelper.HttpWebServerType.StyleFileServer)
            End Select
            webHelper.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)
            webHelper.WebParameter.Add("LSI_SEQ", workspaceDataList.LawViewMainLawDataList.LawLSISeq)

            resultDataTable = webHelper.HttpWebRequest

            ' The editor is cleared and the template file from the doc folder is opened, so the
            ' title text is inserted into that template.
            lehwpctrl.UtilHwp.Clear()
            lehwpctrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.Read, False)

            If (resultDataTable IsNot Nothing) AndAlso (resultDataTable.Rows.Count > 0) Then
                strContent = CStr(resultDataTable.Rows(0).Item(0))
                ' Line feeds from the server are turned into vbNewLine pairs before insertion.
                strContent = strContent.Replace(vbLf, vbNewLine)
                lehwpctrl.UtilHwp.InsertText(strContent)
            End If

            Dim revChkWork As RevCommandParser = New RevCommandParser
            Dim currentLine As Integer
            Dim nline As Integer
            Dim xPos As Integer
            Dim yPos As Integer


            ' yPos is read at the end of the document as the loop's stop value, and then the
            ' cursor returns to the start for the paragraph walk.
            lehwpctrl.UtilHwp.MoveToEnd()
            lehwpctrl.UtilHwp.GetPos(xPos, yPos, nline)
            lehwpctrl.UtilHwp.MoveToBegin()

            strContent = lehwpctrl.UtilHwp.GetText(False)

            ' Each paragraph is parsed for a revision command. On TitleEnd, the block from 0 to
            ' currentLine - 1 is selected and deleted, removing the text ahead of it. For example,
            ' TitleEnd found when currentLine is 3 selects 0 to 2. If TitleEnd is never found, the
            ' walk stops once currentLine reaches yPos and nothing is deleted.
            While (yPos <> currentLine)
                Dim currentLineStr As String = ""
                lehwpctrl.UtilHwp.GetTextPara(currentLineStr)

                Dim currentLineCommand = revChkWork.getCommandType(currentLineStr, Nothing)

                If currentLineCommand = RevCommandDescType.TitleEnd Then
                    lehwpctrl.UtilHwp.SelectBlock(0, currentLine - 1)
                    lehwpctrl.UtilHwp.Delete()
                    Exit While
                Else
                    lehwpctrl.UtilHwp.MoveNextPara()
                    lehwpctrl.UtilHwp.GetPos(xPos, currentLine, nline)
                End If
            End While

            ' The title command is built from the list's name, top type, law type, CPT_OFI_NM,
            ' revision type and etc name, and updateCommandTitle writes it into the editor.
            Dim revisedCommand As New HwpRevisedCommand(workspaceDataList.LawViewMainLawDataList.LawName,
                        workspaceDataList.LawViewMainLawDataList.LawTopType,
                        workspaceDataList.LawViewMainLawDataList.LawType,
                        workspaceDataList.LawViewMainLawDataList.LawCPTOFINM,
                        workspaceDataList.LawViewMainLawDataList.LawRevType,
                        workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            revisedCommand.updateCommandTitle(lehwpctrl)

            ' The editor result is stored as RevisedTitle before the StyleFactory runs.
            ' StyleFactory is given the workspace list and the RevisedTitle type, and its output
            ' is read back from that entry afterwards.
            strContent = lehwpctrl.UtilHwp.GetData(False)

            lawDataSub.LawViewHwpData(LawWorkDetType.RevisedTitle).HwpData = strContent
            lawDataSub.LawViewHwpData(LawWorkDetType.RevisedTitle).HwpDataORG = strContent

            Dim styleFac As StyleFactory = New StyleFactory(LawViewType.MainLaw, LawWorkDetType.RevisedTitle, workspaceDataList, OutDocumentType.Default, True)
            styleFac.onStyle()

            strContent = lawDataSub.LawViewHwpData(LawWorkDetType.RevisedTitle).HwpData

            lawDataSub.LawViewHwpData(LawWorkDetType.RevisedTitle).HwpData = strContent
            lawDataSub.LawViewHwpData(LawWorkDetType.RevisedTitle).HwpDataORG = strContent

            ' The styled data is loaded back into the hidden editor.
            lehwpctrl.UtilHwp.SetData(strContent, False)

        Catch tex As ThreadInterruptedException
        Catch tabex As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' Disposal runs on every path, including the early exit on an XML error. Thread abort
            ' and interrupt end the method silently, while other exceptions go to the caller.
            lehwpctrl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' FILE_PATH is ByRef and is overwritten with the location actually used when the fallback
    ''' succeeds. The return value is the fetched content.
    ''' </summary>
    Public Shared Function BODYDOWNLOAD(ByRef FILE_PATH As String, Optional ByVal alter_lawmk_url As String = Nothing) As String
        Dim rst_CONTENT As String = Nothing
        Try
            Try
                ' The GET request is sent with 300000 passed as its timeout argument.
                rst_CONTENT = UtilHttpWeb.HttpWebRequest(FILE_PATH, UtilHttpWeb.HttpWebMethodType.Get, "", 300000, True)

                ' A literal "ERROR", or a response beginning with an HTML doctype (also with a
                ' "???" prefix), counts as a failed fetch.
                If rst_CONTENT = "ERROR" Or rst_CONTENT.Trim.StartsWith("<!DOCTYPE html") Or rst_CONTENT.Trim.StartsWith("???<!DOCTYPE html") Then
                    ' With no alternate URL, the XmlException is caught at the Catch below,
                    ' rethrown there, and ends in the message box. The method then returns
                    ' "ERROR".
                    If String.IsNullOrEmpty(alter_lawmk_url) Then
                        rst_CONTENT = "ERROR"
                        Throw New XmlException
                    End If

                    Try
                        ' The fallback asks the style file server to create a law-making file from
                        ' alter_lawmk_url, and an empty answer counts as failure.
                        Dim lawhelper2 As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.CurrentLawMakingFileCreate, HttpWebHelper.HttpWebServerType.StyleFileServer)
                        lawhelper2.WebParameter.Add("FILE_PATH", alter_lawmk_url)
                        rst_CONTENT = UtilHttpWeb.HttpWebRequest(lawhelper2.GetURL(lawhelper2.GetParameter(True), Nothing), UtilHttpWeb.HttpWebMethodType.Get, "", 300000, True)

                        If rst_CONTENT = "" Then
                            rst_CONTENT = "ERROR"
                            Throw New XmlException
                        End If

                        ' On this path FILE_PATH becomes the generated request URL.
                        FILE_PATH = lawhelper2.GetURL(lawhelper2.GetParameter(True), Nothing)
                    Catch ex As Exception
                        rst_CONTENT = "ERROR"
                        Throw New XmlException
                    End Try

                End If


            Catch ex As System.Exception

                ' This handler is also reached when the first request throws. With no alternate
                ' URL, that original exception goes to the outer handlers, and the result stays
                ' Nothing.
                If String.IsNullOrEmpty(alter_lawmk_url) Then
                    Throw ex
                End If

                Try
                    Dim lawhelper2 As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.CurrentLawMakingFileCreate, HttpWebHelper.HttpWebServerType.StyleFileServer)
                    lawhelper2.WebParameter.Add("FILE_PATH", alter_lawmk_url)
                    rst_CONTENT = UtilHttpWeb.HttpWebRequest(lawhelper2.GetURL(lawhelper2.GetParameter(True), Nothing), UtilHttpWeb.HttpWebMethodType.Get, "", 300000, True)

                    If rst_CONTENT = "" Then
                        rst_CONTENT = "ERROR"
                        Throw New XmlException
                    End If

                    FILE_PATH = alter_lawmk_url
                Catch ex2 As System.Exception
                    Throw ex2
                End Try
            End Try

        Catch AbortEx As ThreadAbortException
        Catch InterruptEx As ThreadInterruptedException
        Catch XmlEx As XmlException
            ' XmlException and other exceptions show the same message and close the loading
            ' indicator. The method then returns whatever rst_CONTENT last held, which is "ERROR"
            ' after an empty fallback answer.
            MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbNewLine & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
            LoadingHelper.LoadingClose()
        Catch ex As Exception
            MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbNewLine & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
            LoadingHelper.LoadingClose()
        End Try

        Return rst_CONTENT

    End Function

    ''' <summary>
    ''' The workspace list is replaced, not reused. The parent form must be a frmMakingTypeSelect,
    ''' since both work type and test flag are cast from it.
    ''' </summary>
    Public Sub RevisionDataInput()

        workspaceDataList = New LawViewMainList
        workspaceDataList.LawMainDataType = CType(Me.ParentForm, frmMakingTypeSelect).MainDataWorkType
        workspaceDataList.IsTestData = CType(Me.ParentForm, frmMakingTypeSelect).IsTestData

        ' The selected item's ID indexes CboLwType_chk to get a type key compared as a string
        ' below.
        Dim lwTypeValue As Object = Me.CboLwType_chk(CInt(Me.CboLwType.SelectedItem.ID))

        ' The keys map onto three top types, and "Etc" counts as Admrul. For a key matching none
        ' of them, the law fields stay as the new list set them.
        Dim isLawCurrent As Boolean = If(lwTypeValue = "CurrentLawAll" OrElse lwTypeValue = "CurrentLaw", True, False)
        Dim isAdmrul As Boolean = If(lwTypeValue = "AdmrulAll" OrElse lwTypeValue = "Admrul" OrElse lwTypeValue = "Etc", True, False)
        Dim isOrdin As Boolean = If(lwTypeValue = "OrdinAll" OrElse lwTypeValue = "Ordin", True, False)

        If isLawCurrent Then
            workspaceDataList.LawViewMainLawDataList.LawLSID = Me.GridView2.GetFocusedRowCellValue("LawId")
            ' Only the current-law branch strips line breaks from the name.
            workspaceDataList.LawViewMainLawDataList.LawName = Me.GridView2.GetFocusedRowCellValue("LawName").ToString.Replace(vbNewLine, "")
            workspaceDataList.LawViewMainLawDataList.LawType = UtilContents.getLawType(Me.GridView2.GetFocusedRowCellValue("Type"))
            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.Law
            workspaceDataList.LawViewMainLawDataList.LawRevType = GetLawRevType(Me.RdoRevType.SelectedIndex)
            workspaceDataList.LawViewMainLawDataList.LawANCDate = Me.GridView2.GetFocusedRowCellValue("DateOfPromulgation")
            workspaceDataList.LawViewMainLawDataList.LawEFDate = Me.GridView2.GetFocusedRowCellValue("EnforcementDate")
            workspaceDataList.LawViewMainLawDataList.LawANCNO = Me.GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = Me.GridView2.GetFocusedRowCellValue("CPT_OFI_NM")
            workspaceDataList.LawViewMainLawDataList.LawLSISeq = Me.GridView2.GetFocusedRowCellValue("LSI_SEQ")

        ElseIf isAdmrul Then
            workspaceDataList.LawViewMainLawDataList.LawLSID = Me.GridView2.GetFocusedRowCellValue("LawId")
            workspaceDataList.LawViewMainLawDataList.LawName = Me.GridView2.GetFocusedRowCellValue("LawName")
            workspaceDataList.LawViewMainLawDataList.LawType = UtilContents.getLawType(Me.GridView2.GetFocusedRowCellValue("Type"))
            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.Admrul
            workspaceDataList.LawViewMainLawDataList.LawRevType = GetLawRevType(Me.RdoRevType.SelectedIndex)
            workspaceDataList.LawViewMainLawDataList.LawANCDate = Me.GridView2.GetFocusedRowCellValue("DateOfPromulgation")
            ' Administrative rules get an empty enforcement date instead of the grid value.
            workspaceDataList.LawViewMainLawDataList.LawEFDate = String.Empty
            workspaceDataList.LawViewMainLawDataList.LawANCNO = Me.GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = Me.GridView2.GetFocusedRowCellValue("CPT_OFI_NM")
            workspaceDataList.LawViewMainLawDataList.LawLSISeq = Me.GridView2.GetFocusedRowCellValue("LSI_SEQ")

        ElseIf isOrdin Then
            workspaceDataList.LawViewMainLawDataList.LawLSID = Me.GridView2.GetFocusedRowCellValue("LawId")
            workspaceDataList.LawViewMainLawDataList.LawName = Me.GridView2.GetFocusedRowCellValue("LawName")
            workspaceDataList.LawViewMainLawDataList.LawType = UtilContents.getLawType(Me.GridView2.GetFocusedRowCellValue("Type"))
            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.Ordin
            workspaceDataList.LawViewMainLawDataList.LawRevType = GetLawRevType(Me.RdoRevType.SelectedIndex)
            workspaceDataList.LawViewMainLawDataList.LawANCDate = Me.GridView2.GetFocusedRowCellValue("DateOfPromulgation")
            workspaceDataList.LawViewMainLawDataList.LawEFDate = Me.GridView2.GetFocusedRowCellValue("EnforcementDate")
            workspaceDataList.LawViewMainLawDataList.LawANCNO = Me.GridView2.GetFocusedRowCellValue("NumberOfPromulgation")
            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = Me.GridView2.GetFocusedRowCellValue("CPT_OFI_NM")
            workspaceDataList.LawViewMainLawDataList.LawLSISeq = Me.GridView2.GetFocusedRowCellValue("LSI_SEQ")
        End If
        ' The Default plan type is kept unless the law type is Private or Donghyang. In that case,
        ' a Normal or Ministry user plan becomes Ministry when the user's organization kind equals
        ' the fixed value, or Normal otherwise, and any other user plan type is copied as is.
        workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.Default

        If workspaceDataList.LawViewMainLawDataList.LawType = LawType.Private Or workspaceDataList.LawViewMainLawDataList.LawType = LawType.Donghyang Then
            If LawEditorProgramInfo.LawUserInfo.planPageType = LawContentPlanType.Normal Or LawEditorProgramInfo.LawUserInfo.planPageType = LawContentPlanType.Ministry Then
                If LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" Then
                    workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.Ministry
                Else
                    workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.Normal
                End If
            Else
                workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawEditorProgramInfo.LawUserInfo.planPageType
            End If
        End If

    End Sub


    ''' <summary>
    ''' Maps the radio index 0, 1, 2, 3 to PartRev, AllRev, CompleteRev and None. Any other index
    ''' returns the enum's default value from New.
    ''' </summary>
    Public Function GetLawRevType(ByVal LawRevType As Integer) As LawRevType
        Dim lawRevTypeEnum As New LawRevType
        Select Case LawRevType
            Case 0
                lawRevTypeEnum = LawEditor.FrameWork.Com.LawRevType.PartRev
            Case 1
                lawRevTypeEnum = LawEditor.FrameWork.Com.LawRevType.AllRev
            Case 2
                lawRevTypeEnum = LawEditor.FrameWork.Com.LawRevType.CompleteRev
            Case 3
                lawRevTypeEnum = LawEditor.FrameWork.Com.LawRevType.None
        End Select
        Return lawRevTypeEnum
    End Function

    ''' <summary>
    ''' Reads the XML file at FinalFileDownLoadPath into a string and adds it to the main-law sub
    ''' data. It uses the focused row's name and the fixed key "본문1", passes FILE_PATH for both path
    ''' arguments, and marks the entry Newly and Xml.
    ''' </summary>
    Public Sub BodyAdd(FILE_PATH As String, FinalFileDownLoadPath As String)
        Dim rst_ChangeLaw_CONTENT As String = UtilContents.XmlToString(FinalFileDownLoadPath)
        Dim titleName As String = Me.GridView2.GetFocusedRowCellValue("LawName")
        Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(titleName, "본문1", True, rst_ChangeLaw_CONTENT, FILE_PATH, FILE_PATH, LawViewDataFileStateType.Newly, LawViewDataFileType.Xml, LawRevPartType.MainLaw, "")
    End Sub
End Class
