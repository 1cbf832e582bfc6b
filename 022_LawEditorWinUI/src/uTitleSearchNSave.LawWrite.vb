' Builds law documents inside HWP editor controls from downloaded law data, as part of a save
' screen. LawWriteBODY gets the law body from the file server or over HTTP and parses it with
' KlawDocParser. It moves the result into the target control through a temporary control, then
' adds the promulgation line and department contacts above it. LawWriteAD and LawWriteATFM append
' addenda and attachment content to the controls they are given. The cb_LawType selection picks
' which web endpoint every request uses, and savePathCreate sets m_file_path. The save button runs
' HwpSave directly or through ThreadHelper.
Imports LawEditor.FrameWork.Resource

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.web

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Diff

Partial Public Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Fills docx_body with one law body, a title heading when the body begins at an article, and
    ''' header lines. It uses a temporary LEHwpEdit, which is always disposed in Finally.
    ''' Progress-window closing and rethrowing are handled here, except for
    ''' ThreadInterruptedException.
    ''' </summary>
    Private Sub LawWriteBODY(ByRef docx_body As LEHwpEdit, ByVal LS_NM As String, _
                              ByVal LS_ID As String, ByVal LSI_SEQ As String, _
                              ByVal EF_YD As String, ByVal FILE_PATH As String, _
                              ByVal ANC_INFO As String, ByVal odoc_type As OutDocumentType, _
                              ByVal minLoadingRate As Integer, ByVal maxLoadingRate As Integer)


        Dim str_all_body_doc As String = ""
        Dim LawBodyStr As String = ""

        '부칙
        Dim RevTemp As RevCoreData = New RevCoreData(m_wspc_data_list)

        ' Gives this parse its own empty workspace list instead of the list passed to the
        ' RevCoreData constructor.
        RevTemp.workspaceDataList = New LawViewMainList()

        Dim ADHwpCtrl As LEHwpEdit = New LEHwpEdit()
        Try

            Dim isMoving As Boolean = False
            Dim bodyFilePath As String = ""
            Try
                ' The file server is tried first. isMoving records that it returned a path, which
                ' later stops the XML branch from downloading again.
                bodyFilePath = FileServerLoadUtil.downloadLEOriginalBodyDownload(LawTopType.LawEditorProduct, LS_ID, LSI_SEQ, EF_YD)
                If bodyFilePath Is Nothing OrElse bodyFilePath.Length = 0 Then
                    Dim fileGbn As Boolean = True
                    ' An empty or missing path from the file server falls back to an HTTP download
                    ' of FILE_PATH.
                    bodyFilePath = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , fileGbn)
                Else
                    isMoving = True
                End If
            Catch ex As Exception
                ' When the first download throws, retry once with the efYd value emptied and any
                ' later parameters kept. For example, "...&efYd=N&x=1" becomes "...&efYd=&x=1". If
                ' "&efYd=" is missing or at index 0, no retry is made, bodyFilePath stays empty and
                ' neither format branch below runs.
                Dim nPos As Integer = FILE_PATH.IndexOf("&efYd=")
                If nPos > 0 Then
                    Dim tempFILE_PATH As String = FILE_PATH.Substring(nPos + 5)
                    FILE_PATH = FILE_PATH.Substring(0, nPos) & "&efYd="
                    If tempFILE_PATH.Contains("&") Then FILE_PATH += tempFILE_PATH.Substring(tempFILE_PATH.IndexOf("&"))
                    Dim fileGbn As Boolean = True
                    bodyFilePath = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , fileGbn)
                End If
            End Try
            RevTemp.workspaceDataList.LawMainDataType = LawMainDataWorkType.MeregeLawDoc
            RevTemp.m_rev_type = LawRevType.Current_Law_Sogan
            RevTemp.m_doc_name = LS_NM


            Dim oTempParser As KlawDocParser = New KlawDocParser(RevTemp, LawWorkDetType.NONE, LawViewType.NONE, _
                                                                 odoc_type, 0, 100)

            ' The downloaded file's extension picks the loader. Any extension other than .xml,
            ' .hwp or .hwpx leaves LawBodyStr empty, and the parser still runs on that empty text.
            Dim sfileNm As String = Path.GetExtension(bodyFilePath)
            If sfileNm = ".xml" Then
                '20160217 수정(eflaw -> eflawdown)
                'OpenApi에는 eflawdown Full URL Data 필요
                If Not isMoving And FILE_PATH.Contains("eflawdown") Then
                    ' This applies only to a body that came over HTTP. The URL is rewritten from
                    ' eflawdown to eflaw and the body is fetched again.
                    FILE_PATH = FILE_PATH.Replace("eflawdown", "eflaw")
                    Dim fileGbn As Boolean = True
                    bodyFilePath = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , fileGbn)
                End If

                Dim oLawXml As New Xml.XmlDocument
                Try

                    Call UtilContents.loadXml(oLawXml, bodyFilePath)
                    'xmldocment loadxml하면 일부 특수문자 버그 발생
                Catch ArgEx As Xml.XmlException
                    ' A malformed or empty XML file is reported as a law exception with a
                    ' missing-body message. Other load errors are rethrown unchanged.
                    Throw New ExceptionLaw("본문이 존재 하지 않습니다.")
                Catch ex As Exception
                    Throw ex
                End Try
                LawBodyStr = oLawXml.OuterXml
            ElseIf sfileNm = ".hwp" OrElse sfileNm = ".hwpx" Then
                '20141027 hwp파일에서 로딩
                ADHwpCtrl.UtilHwp.Open(bodyFilePath, UtilHwpCtrl.OpenModeType.binary)
                LawBodyStr = ADHwpCtrl.UtilHwp.GetData
            End If
            ' The parser turns the raw text into styled HWP data. That data is held in
            ' m_style_hwpd_ori and loaded into the temporary control below.
            Call oTempParser.parseDocument(LawBodyStr, True)
            str_all_body_doc = oTempParser.m_style_hwpd_ori
            RevTemp.workspaceDataList.LawMainDataType = LawMainDataWorkType.CurrentLawData

            ADHwpCtrl.UtilHwp.SetData(str_all_body_doc)

            ADHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MoveType.TopOfFile)

            ' Looks for the first non-blank paragraph, reading at most 12 times because idx runs
            ' from 0 until it exceeds 10. When that text starts with "제1", the document opens
            ' directly at an article. The law name and three line breaks are then inserted at the
            ' top as a heading.
            Dim idx As Integer = 0
            Dim templine As String = ""
            While (True)
                ADHwpCtrl.UtilHwp.GetTextPara(templine)
                If templine.Trim().Length > 0 Or idx > 10 Then
                    If templine.Trim().StartsWith("제1") Then
                        ADHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MoveType.TopOfFile)
                        ADHwpCtrl.UtilHwp.InsertText(LS_NM)
                        ADHwpCtrl.UtilHwp.InsertText(vbNewLine)
                        ADHwpCtrl.UtilHwp.InsertText(vbNewLine)
                        ADHwpCtrl.UtilHwp.InsertText(vbNewLine)
                    End If
                    Exit While
                End If
                idx += 1
                ADHwpCtrl.UtilHwp.MoveFileTop()
            End While

            ADHwpCtrl.UtilHwp.SelectAll()

            ' Content holding embedded objects goes through the clipboard copy path. If PasteClip
            ' reports failure, the plain Copy and Paste pair on docx_body is used instead.
            Dim temColorPasteYn As Boolean = False
            '20160215테두리 붙여넣기 추가
            If ADHwpCtrl.UtilHwp.hasObject Then
                temColorPasteYn = True
                ADHwpCtrl.UtilHwp.CopyClip()
            Else
                ADHwpCtrl.UtilHwp.Copy()
            End If
            docx_body.UtilHwp.InsertText(vbNewLine)
            If temColorPasteYn Then
                If Not docx_body.UtilHwp.PasteClip() Then
                    docx_body.UtilHwp.Copy()
                    docx_body.UtilHwp.Paste()
                End If
            Else
                docx_body.UtilHwp.Paste()
            End If

            docx_body.UtilHwp.MovePos(UtilHwpCtrl.MoveType.TopOfFile)
            docx_body.UtilHwp.SelectBlock(0, 0, 1, 0)
            docx_body.UtilHwp.Delete()

            docx_body.UtilHwp.MovePos(UtilHwpCtrl.MoveType.BottomOfFile)

            ' The constructor value is the default, so any combo item other than the three listed
            ' queries the law title list.
            Dim hp As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleLawList)
            Select Case Me.cb_LawType.SelectedItem.ToString()
                Case "법령"
                    hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleLawList)
                Case "행정규칙"
                    hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleRuleList)
                Case "자치법규"
                    hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TitleJachiList)
            End Select
            hp.WebParameter.Add("LS_ID", LS_ID)
            Dim ds_LawInfo As DataTable = hp.HttpWebRequest()

            Dim addInfoString As String = ""
            If ds_LawInfo IsNot Nothing Then
                For Each row As DataRow In ds_LawInfo.Rows
                    If addInfoString.Length > 0 Then addInfoString = addInfoString & vbCrLf
                    ' Builds one contact line per row as "ORG_NM(DPT_NM), TEL_NO", or "DPT_NM,
                    ' TEL_NO" when ORG_NM is blank. For example, rows X/Y/1 and blank/Z/2 give
                    ' "X(Y), 1" and "Z, 2", joined by CRLF.
                    addInfoString = addInfoString & _
                                    IIf(Trim(row("ORG_NM")).Length > 0, _
                                        row("ORG_NM") & "(" & row("DPT_NM") & ")", _
                                        row("DPT_NM")) & _
                                    ", " & row("TEL_NO")
                Next
            End If
            addInfoString = LawEditor.FrameWork.Com.UtilString.NTrim(addInfoString)

            ' The first paragraph is styled as the title: style 11, black, font size 12. ANC_INFO
            ' then goes on a new paragraph, which gets style 12, blue, centred, at size 10.
            docx_body.UtilHwp.MovePos(UtilHwpCtrl.MoveType.TopOfFile)
            docx_body.UtilHwp.MoveParaBegin()
            docx_body.UtilHwp.SelectPara()
            docx_body.UtilHwp.ApplyStyle(11, False)
            docx_body.UtilHwp.setFontColor(RGB(0, 0, 0))
            docx_body.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2)
            docx_body.UtilHwp.MoveParaEnd()
            docx_body.UtilHwp.InsertEnter()
            docx_body.UtilHwp.InsertText(ANC_INFO)

            docx_body.UtilHwp.MoveParaBegin()
            docx_body.UtilHwp.SelectPara()
            docx_body.UtilHwp.ApplyStyle(12, False)
            docx_body.UtilHwp.setFontColor(RGB(0, 0, 255))
            docx_body.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.aligCenter)
            docx_body.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2)

            ' The contact block is added only when at least one non-blank line was built. It goes
            ' two paragraphs below the promulgation line, right-aligned, in style 13.
            If addInfoString IsNot Nothing AndAlso addInfoString.Trim().Length > 0 Then
                docx_body.UtilHwp.MoveParaEnd()
                docx_body.UtilHwp.InsertEnter()
                docx_body.UtilHwp.InsertEnter()
                docx_body.UtilHwp.ApplyStyle(13, False)
                docx_body.UtilHwp.setFontColor(RGB(0, 0, 0))
                docx_body.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.aligRight)
                docx_body.UtilHwp.InsertText(UtilString.NTrim(addInfoString, True))
            End If

            docx_body.UtilHwp.MoveParaEnd()
            docx_body.UtilHwp.InsertEnter()

            ' Moves past the header and removes the line break left there, so the body follows the
            ' header block.
            docx_body.UtilHwp.MoveNextPara()
            docx_body.UtilHwp.DeleteCrLf(0)

            ' Walks at most 11 paragraphs. An addenda paragraph is centred and ends the walk. Once
            ' a paragraph starting "제" with a digit at its untrimmed index 1 has been seen, later
            ' paragraphs are left-aligned when GetPara() is above zero. The walk stops at the
            ' first item-level paragraph whose type lies between ITEM_Gana_Han and ADITEM_EUI_Han.
            Dim isFirstJo As Boolean = False
            For i As Integer = 0 To 10
                Dim contentsText As String = docx_body.UtilHwp.GetParaText()
                Dim partType As LawPartType = IndexParser.ITEM_LIST_TYPE(contentsText)
                If partType = LawPartType.BUCHIK_ITEM Then
                    docx_body.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.aligCenter)
                    docx_body.UtilHwp.MoveNextPara()
                    Exit For
                End If
                '20160308수정 첫번째 부만 0style 이후 첫번째 조 모두 0
                If contentsText.Length > 2 AndAlso contentsText.Trim().IndexOf("제") = 0 AndAlso IsNumeric(contentsText.Substring(1, 1)) Then
                    isFirstJo = True
                End If
                If isFirstJo Then
                    If partType >= LawPartType.ITEM_Gana_Han And partType <= LawPartType.ADITEM_EUI_Han Then
                        Exit For
                    Else
                        If docx_body.UtilHwp.GetPara() > 0 Then
                            docx_body.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.aligLeft)
                        End If
                    End If
                End If
                docx_body.UtilHwp.MoveNextPara()
            Next
            ' Left-aligns the paragraph where the walk stopped. It then ends the document with a
            ' blank paragraph and returns the cursor to the top.
            docx_body.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.aligLeft)
            docx_body.UtilHwp.MovePos(UtilHwpCtrl.MoveType.BottomOfFile)
            docx_body.UtilHwp.MoveParaEnd()
            docx_body.UtilHwp.InsertEnter()
            docx_body.UtilHwp.MovePos(UtilHwpCtrl.MoveType.TopOfFile)
        Catch ThreadInterruEx As ThreadInterruptedException

        Catch ThreadAbortEx As ThreadAbortException
            Call LoadingHelper.LoadingClose()
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Throw ex
        Finally
            ADHwpCtrl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Appends addenda text for LS_ID to ADHwpCtrl. isIncAD picks the list endpoint over the detail
    ''' endpoint for the selected law type. Empty LSI_SEQ and anc_no are still sent as parameters.
    ''' The outer handlers close the progress window and never rethrow, so failures here, including
    ''' ones rethrown by the inner block, do not reach the caller.
    ''' </summary>
    Private Sub LawWriteAD(ByVal ADHwpCtrl As LEHwpEdit, ByVal isIncAD As Boolean, ByVal LS_ID As String, Optional ByVal LSI_SEQ As String = "", Optional ByVal anc_no As String = "")

        Try
            Dim hp As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikList_Statue)
            Select Case ((Me.cb_LawType.SelectedItem).ToString())
                Case "법령"
                    If isIncAD Then
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikList_Statue)
                    Else
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikDetaile_Statue)
                    End If
                Case "행정규칙"
                    If isIncAD Then
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikList_Admrul)
                    Else
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikDetaile_Admrul)
                    End If
                Case "자치법규"
                    If isIncAD Then
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikList_Ordin)
                    Else
                        hp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikDetaile_Ordin)
                    End If
            End Select
            hp.WebParameter.Add("LS_ID", LS_ID)
            hp.WebParameter.Add("LSI_SEQ", LSI_SEQ)
            hp.WebParameter.Add("ANC_NO", anc_no)

            Dim Bukchi_List As DataTable = hp.HttpWebRequest()
            Dim adString As String = ""
            Dim docStr As String = ""
            If Bukchi_List IsNot Nothing Then
                Try
                    Dim RowCnt As DataRow
                    ' The second progress bar is sized to the row count only when the loading
                    ' window has already been shown.
                    If LoadingHelper.bFirstShow = True Then
                        Call LoadingHelper.ProgressBarInitSecond(0, Bukchi_List.Rows.Count, 1)
                        Call LoadingHelper.LoadingMessage("", "부칙을 다운로드하고 파일로 저장합니다.")
                    End If

                    For Each RowCnt In Bukchi_List.Rows
                        ' Each row's AR_CTS has bare LF turned into newlines and is trimmed. It is
                        ' followed by three line breaks in docStr, so the addenda stay apart for
                        ' the parser.
                        Dim tempString As String = UtilString.NTrim(Replace(RowCnt.Item("AR_CTS").ToString(), vbLf, vbNewLine)) & vbNewLine & vbNewLine
                        docStr = docStr & tempString & vbNewLine
                    Next
                    Dim RevTemp As RevCoreData = New RevCoreData(m_wspc_data_list)
                    RevTemp.m_rev_type = LawRevType.Current_Law_Sogan
                    ' The text is parsed in the addenda view with no output document type. The
                    ' styled result is appended to ADHwpCtrl rather than replacing its content.
                    Dim tmpKlawParser As KlawDocParser = New KlawDocParser(RevTemp, LawWorkDetType.NONE, LawViewType.BUCHIK, OutDocumentType.NONE, 0, 100)
                    tmpKlawParser.parseDocument(docStr, True)
                    ADHwpCtrl.UtilHwp.appendHwpData(tmpKlawParser.m_style_hwpd_ori)

                Catch ThreadAbortEx As ThreadAbortException
                    Call LoadingHelper.LoadingClose()
                Catch ex As Exception
                    Call LoadingHelper.LoadingClose()
                    Throw ex
                Finally
                End Try
            End If

        Catch ThreadInterruEx As ThreadInterruptedException
            Call LoadingHelper.LoadingClose()
        Catch ThreadAbortEx As ThreadAbortException
            Call LoadingHelper.LoadingClose()
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' Appends the attachment at rowCnt's FILE_PATH only when the row's BYL_TABLE_YN flag matches
    ''' isBylClass. And binds tighter than OrElse, so a "Y" row is kept when isBylClass is True, and
    ''' any other row when it is False.
    ''' </summary>
    Private Sub LawWriteATFM(ByVal ATFMHwpCtrl As LEHwpEdit, ByVal isBylClass As Boolean, ByVal rowCnt As DataRow)
        Dim FilePath As String = rowCnt("FILE_PATH")
        If rowCnt("BYL_TABLE_YN").Equals("Y") And isBylClass OrElse (Not rowCnt("BYL_TABLE_YN").Equals("Y") And Not isBylClass) Then
            Dim xmlStr As String = ""
            Try
                Dim fileGbn As Boolean = True
                ' A failed download is retried once with the same path. If the retry also fails,
                ' the first exception is rethrown and the retry's error is dropped.
                xmlStr = UtilHttpWeb.HttpKlawFileDownLoad(FilePath, , fileGbn)
            Catch ex As Exception
                Try
                    Dim fileGbn As Boolean = True
                    xmlStr = UtilHttpWeb.HttpKlawFileDownLoad(FilePath, , fileGbn)
                Catch ex2 As Exception
                    Throw ex
                End Try
            End Try
            ATFMHwpCtrl.UtilHwp.appendTemplete(xmlStr, True)
        End If
    End Sub
    Private Function GetSaveFileName(ByVal Item As DataRowView)
        ' With LawTitle "A", lsClsNm "B", anc_no "7", anc_yd "x" and EF_YD "y", this returns "A(B
        ' 7, x, y 시행)".
        Return Item("LawTitle") & "(" & Item("lsClsNm") & " " & Item("anc_no") & ", " & Item("anc_yd") & ", " & Item("EF_YD") & " 시행)"

    End Function

    ''' <summary>
    ''' Maps combo index 0, 1 or 2 to the search type codes. Any other index returns an empty
    ''' string.
    ''' </summary>
    Private Function fn_lawTypeChk(ByVal index As Integer)

        Dim strSearchType As String = ""

        Select Case index
            Case 0 : strSearchType = "CurrentLaw"
            Case 1 : strSearchType = "Admrul"
            Case 2 : strSearchType = "Ordin"
        End Select

        Return strSearchType

    End Function

    ''' <summary>
    ''' Returns True and stores the chosen folder with a trailing backslash in m_file_path. Returns
    ''' False when the dialog is cancelled, leaving m_file_path unchanged.
    ''' </summary>
    Private Function savePathCreate()

        If folder.ShowDialog() = DialogResult.OK Then
            m_file_path = folder.SelectedPath + "\"
            Return True
        End If
        Return False
    End Function

    Private Sub bt_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_save.Click

        Try
            ' Without thread support HwpSave runs on the UI thread. Otherwise ThreadHelper runs it
            ' with IsThreadWait set. Errors other than thread aborts are shown in a message box,
            ' and the progress window is closed in every case.
            If Not LawEditorProgramInfo.isPossibletoUseThread Then
                Call HwpSave()
            Else
                Dim th As ThreadHelper = New ThreadHelper(ParentForm, AddressOf HwpSave)
                th.IsThreadWait = True
                th.AnalyzerWorkStart()
            End If
        Catch ThreadAbortEx As ThreadAbortException
        Catch ex As Exception
            MessageBox.Show(ex.Message, "법령안편집기")
        Finally
            Call LoadingHelper.LoadingClose()
        End Try
    End Sub

End Class
