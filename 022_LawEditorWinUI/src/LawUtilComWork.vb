' Shared helpers that move law-document content between files, an HWP editing control, the server
' and the workspace model (LawViewMainList and its LawViewMainLawData). The central path is
' RevPlanParse. It cuts three blocks out of a document, reads the law kind, number, name and
' revision type from the 본문 block, searches the server for that law, replaces the caller's
' workspace with a new one, and fills it with the downloaded current text, the cut blocks and the
' attachment list. Other members convert a package file into workspace data, build the law-info
' XML (which also sends a usage log), split 별표 and 별지 pieces out of a document, extract sections
' between numbered headings, and decide button and date states. Content goes into the slots of the
' body entry returned by GetLawData(""), so that entry must be added before any slot is written.
' Methods that create their own editing controls dispose them in Finally blocks.
Imports System.Xml
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer

Public MustInherit Class LawUtilComWork


    ''' <summary>
    ''' Unpacks a package file into the temp LawConvert folder and copies the 개정대상법령 fields of its
    ''' lawinfo.xml into the workspace's main law data. It then rebuilds the workspace entries
    ''' through LawUtilNewCreate and fills the body entry from five HWP files in the package. It
    ''' returns False when extraction fails, or when an exception reaches the outer handler, which
    ''' logs it. Otherwise it returns True.
    ''' </summary>
    Public Shared Function LawFileNewConvert(ByVal sFilePath As String, ByVal workspaceDataList As LawViewMainList) As Boolean
        Dim LeHwpCtrl As LEHwpEdit
        Try
            ' Opens the shared loading dialog. The ProgressBarPerformStep calls below advance it
            ' once per finished piece, and LoadingClose ends it.
            Com.LoadingHelper.NowLoading("법령안 변환", System.String.Format("법령안편집기 -> {0} 형식으로 변환 중 입니다.", ProductData.PRODUCT_NAME), False, False)

            Dim sFileName As String = IO.Path.GetFileName(sFilePath)

            ' The working folder is a fixed path under the temp folder and is shared by every
            ' conversion, so each run wipes what the previous one left there.
            Dim sFoler As String = String.Format("{0}\LawConvert", UtilFolder.GetTmpFolder)
            Dim sCopyFile As String = String.Format("{0}\{1}", sFoler, sFileName)

            Dim sUpDataXml As String

            Dim LawInfoXmlDocument As New XmlDocument
            LeHwpCtrl = New LEHwpEdit

            Dim sHwpPath_cur_jo As String
            Dim sHwpPath_rvs_jo As String
            Dim sHwpPath_rvs As String
            Dim sHwpPath_table As String
            Dim sHwpTitle As String = ""

            Dim newCreateConvert As New LawUtilNewCreate(workspaceDataList)

            Dim LawViewMainLawDataList As LawViewMainLawData
            LawViewMainLawDataList = workspaceDataList.LawViewMainLawDataList

            ' Paths inside the extracted package: lawinfo.xml and lsb.hwp sit at its root, and
            ' four HWP files sit under its XML folder in CUR_LAW and LSB_LAW.
            Dim sLawinfoXml As String = String.Format("{0}\lawinfo.xml", sFoler)
            Dim sLsbHwp As String = String.Format("{0}\lsb.hwp", sFoler)
            sHwpPath_cur_jo = String.Format("{0}\XML\CUR_LAW\law_cur_jo.hwp", sFoler)
            sHwpPath_rvs_jo = String.Format("{0}\XML\LSB_LAW\law_rvs_jo.hwp", sFoler)
            sHwpPath_rvs = String.Format("{0}\XML\LSB_LAW\law_rvs.hwp", sFoler)
            sHwpPath_table = String.Format("{0}\XML\LSB_LAW\law_tbl.hwp", sFoler)

            Dim Hd_LawInfo As IO.DirectoryInfo = New IO.DirectoryInfo(sFoler)

            ' Clearing and recreating the folder keeps files from an earlier conversion from being
            ' read as part of this package.
            Try
                ' 작업 폴더가 없다면 
                If Hd_LawInfo.Exists = False Then

                    '폴더 만들기
                    Hd_LawInfo.Create()
                Else
                    '작업 폴더가 있다면 모두지우고 다시 만들기
                    Hd_LawInfo.Delete(True)
                    Hd_LawInfo.Create()
                End If

                ' The package is copied into the working folder first, because the extraction
                ' below runs on the copy and writes into that same folder. True overwrites a file
                ' of the same name.
                IO.File.Copy(sFilePath, sCopyFile, True)

                Dim TestResult As Boolean

                TestResult = UtilFile.TarExtract(sCopyFile, sFoler)

                ' On a failed extraction the dialog is closed here and False is returned. The
                ' Finally below still disposes the editing control.
                If TestResult = False Then
                    Com.LoadingHelper.LoadingClose()
                    Return False
                End If
                Com.LoadingHelper.ProgressBarPerformStep("")


                Dim LawInfoNodeList As XmlNodeList
                UtilContents.loadXml(LawInfoXmlDocument, sLawinfoXml)

                ' Only the first 개정대상법령 element is read. If that element or one of the named
                ' children is missing, Item returns Nothing and the InnerText access throws; the
                ' outer handler logs this and returns False.
                LawInfoNodeList = LawInfoXmlDocument.GetElementsByTagName("개정대상법령")

                LawViewMainLawDataList.LawLSID = LawInfoNodeList.Item(0).Item("법령ID").InnerText
                ' The sequence number and effective date are blanked here, and these blank values
                ' are what LawDataNewCreateConvert receives below.
                LawViewMainLawDataList.LawLSISeq = ""
                LawViewMainLawDataList.LawEFDate = ""
                LawViewMainLawDataList.LawName = LawInfoNodeList.Item(0).Item("법령명_한글").InnerText
                LawViewMainLawDataList.LawANCDate = LawInfoNodeList.Item(0).Item("공포일자").InnerText
                LawViewMainLawDataList.LawANCNO = LawInfoNodeList.Item(0).Item("공포번호").InnerText


                ' The same 법종구분 text gives both LawType, through an enum lookup by name, and
                ' LawTopType. 제개정구분 gives LawRevType through the same lookup.
                LawViewMainLawDataList.LawType = CType(UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(LawType), LawInfoNodeList.Item(0).Item("법종구분").InnerText), LawType)
                LawViewMainLawDataList.LawTopType = UtilLawTypeNameCode.GetLawTypeLawTopType(LawInfoNodeList.Item(0).Item("법종구분").InnerText)
                LawViewMainLawDataList.LawRevType = CType(UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(LawRevType), LawInfoNodeList.Item(0).Item("제개정구분").InnerText), LawRevType)

                ' The converter was built with workspaceDataList, so this rebuilds entries in the
                ' same workspace whose main law data was just filled. The reference is dropped
                ' because it is used only once.
                newCreateConvert.LawDataNewCreateConvert(LawViewMainLawDataList.LawLSID, LawViewMainLawDataList.LawLSISeq, LawViewMainLawDataList.LawEFDate)
                newCreateConvert = Nothing

                Com.LoadingHelper.ProgressBarPerformStep("")

                ' Each of the five pieces goes through the same cycle: open this template, insert
                ' the piece's file, read the whole document with GetData, store it, then Clear.
                ' Clearing means the next piece starts from the template alone.
                sHwpTitle = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)
                LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                LeHwpCtrl.UtilHwp.InsertDocument2(sHwpPath_rvs_jo)

                sUpDataXml = LeHwpCtrl.UtilHwp.GetData(False)

                ' The first piece creates the body entry under key 본문1. The four steps after it
                ' find that entry with GetLawData("") and overwrite single slots, so this add must
                ' come first.
                LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).LawDataAdd("본문", "본문1", True, sUpDataXml, "", "", LawViewDataFileStateType.원본, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")

                LeHwpCtrl.UtilHwp.Clear()
                Com.LoadingHelper.ProgressBarPerformStep("")

                LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                LeHwpCtrl.UtilHwp.InsertDocument2(sLsbHwp)
                sUpDataXml = LeHwpCtrl.UtilHwp.GetData(False)
                ' The 원본 slot of the body entry is set from lsb.hwp, after the entry was created
                ' from the law_rvs_jo piece.
                LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.원본).HwpData = sUpDataXml

                LeHwpCtrl.UtilHwp.Clear()
                Com.LoadingHelper.ProgressBarPerformStep("")

                LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                LeHwpCtrl.UtilHwp.InsertDocument2(sHwpPath_cur_jo)

                sUpDataXml = LeHwpCtrl.UtilHwp.GetData(False)
                ' The CUR_LAW piece fills the 현행법령 slot. The two remaining LSB_LAW pieces fill 개정문
                ' and 표 in the same way.
                LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.현행법령).HwpData = sUpDataXml
                LeHwpCtrl.UtilHwp.Clear()
                Com.LoadingHelper.ProgressBarPerformStep("")

                LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                LeHwpCtrl.UtilHwp.InsertDocument2(sHwpPath_rvs)

                sUpDataXml = LeHwpCtrl.UtilHwp.GetData(False)
                LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData = sUpDataXml
                LeHwpCtrl.UtilHwp.Clear()
                Com.LoadingHelper.ProgressBarPerformStep("")

                LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                LeHwpCtrl.UtilHwp.InsertDocument2(sHwpPath_table)

                sUpDataXml = LeHwpCtrl.UtilHwp.GetData(False)
                LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.표).HwpData = sUpDataXml
                LeHwpCtrl.UtilHwp.Clear()

            Catch ex1 As System.Threading.ThreadInterruptedException

            Catch ex2 As System.Threading.ThreadAbortException

            Catch ex As System.Exception
                ' Exceptions other than the two thread exceptions are passed on to the outer
                ' handler, which logs them and returns False. An absorbed
                ' ThreadInterruptedException lets the method go on to close the dialog and return
                ' True.
                Throw ex
            Finally
                ' Runs on every exit from the inner block, including the early Return False after
                ' a failed extraction.
                LeHwpCtrl.Dispose()
            End Try

            ' Moves the progress bar to its final value before the dialog closes.
            Com.LoadingHelper.ProgressBarPerformStep(100, "")
            Com.LoadingHelper.LoadingClose()
        Catch ex As System.Exception
            ' Logged under a fixed label. The caller sees only False.
            UtilLog.DateLog("LawFileNewConvert Error", ex)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Fills the law-info XML template at LawEditorProgramInfo.LawFilePathLawinfo with fixed edit
    ''' settings, the logged-in user's data and the given law's data. It then sends a usage log
    ''' through LawEditorLogSend and returns the whole document as trimmed OuterXml text. The
    ''' template is read fresh on each call, so nothing from an earlier call carries over.
    ''' </summary>
    Public Shared Function LawNewFileXmlCreate(ByVal MainLawData As LawViewMainLawData) As String

        Dim LawInfoXmlDocument As New XmlDocument
        Dim LawinfoXmlSetting As New XmlReaderSettings()
        ' The template is read with DTD processing allowed and DTD validation on. It must
        ' therefore carry a DTD that its content satisfies for Load to succeed.
        LawinfoXmlSetting.ProhibitDtd = False
        LawinfoXmlSetting.ValidationType = ValidationType.DTD
        Dim LawinfoXmlReader As XmlReader = XmlReader.Create(LawEditorProgramInfo.LawFilePathLawinfo, LawinfoXmlSetting)

        Dim pNode As XmlNode

        Try
            ' The reader is closed in Finally whether or not Load throws.
            LawInfoXmlDocument.Load(LawinfoXmlReader)
        Finally
            LawinfoXmlReader.Close()
        End Try

        pNode = Nothing
        ' Each field is written through FirstChild, the text node inside the element. Every
        ' element filled here must already hold text in the template, because an empty element has
        ' no FirstChild and the assignment throws.
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/편집지시/편집구분").FirstChild
        pNode.InnerText = "법령안"

        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기")
        ' Attributes.Item(0) is the element's first attribute in document order, so the template's
        ' attribute order decides which attribute gets the value.
        pNode.Attributes.Item(0).InnerText = "SE"

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/사용자이름").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.UserName

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/사용자ID").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.UserId

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/기관명").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.SelfOrgName

        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/기관명")
        ' The organisation code goes into the first attribute of 기관명, beside the name written as
        ' its text just above.
        pNode.Attributes.Item(0).InnerText = LawEditorProgramInfo.LawUserInfo.SelfOrgCode

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/직급").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.DutyName

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/사용자/부서").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.DeptName

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/발의구분").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.UserOrgKind

        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/발의구분")
        ' Each of the five listed org kinds writes a fixed code into the first attribute of 발의구분.
        ' Any other kind leaves the template's attribute value in place.
        Select Case LawEditorProgramInfo.LawUserInfo.UserOrgKind
            Case "중앙행정기관"
                pNode.Attributes.Item(0).InnerText = "300106"

            Case "지방자치단체"
                pNode.Attributes.Item(0).InnerText = "300102"

            Case "지방교육청"
                pNode.Attributes.Item(0).InnerText = "300105"
            Case "기타"
                pNode.Attributes.Item(0).InnerText = "300103"

            Case "정부 산하기관 및 위원회"
                pNode.Attributes.Item(0).InnerText = "300107"
        End Select

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/법종구분").FirstChild
        ' LawType is written twice: its name as element text and its numeric code as the first
        ' attribute. 제개정구분 below follows the same pattern with LawRevType.
        pNode.InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawType, LawTypeDataUtil.TypeStringType.LawName, True)

        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/법종구분")
        pNode.Attributes.Item(0).InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawType, LawTypeDataUtil.TypeStringType.LawDataNumeric, True)

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/법령명_한글").FirstChild
        pNode.InnerText = MainLawData.LawName

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/소관부처").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.EfThirdApparatus

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/제개정구분").FirstChild
        pNode.InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawRevType, LawTypeDataUtil.TypeStringType.LawName, True)

        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/제개정구분")
        pNode.Attributes.Item(0).InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawRevType, LawTypeDataUtil.TypeStringType.LawDataNumeric, True)

        pNode = Nothing
        ' The 알법여부 and 사전검토여부 flags are always written as N.
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/알법여부").FirstChild
        pNode.InnerText = "N"

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/사전검토여부").FirstChild
        pNode.InnerText = "N"

        pNode = Nothing
        ' The 개정대상법령 block repeats the main law's identity fields, so its ID, sequence, dates,
        ' number, name, type names and department match those of the same law data.
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령ID").FirstChild
        pNode.InnerText = MainLawData.LawLSID

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령일련번호").FirstChild
        pNode.InnerText = MainLawData.LawLSISeq


        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/공포일자").FirstChild
        pNode.InnerText = MainLawData.LawANCDate


        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/시행일자").FirstChild
        pNode.InnerText = MainLawData.LawEFDate

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/공포번호").FirstChild
        pNode.InnerText = MainLawData.LawANCNO

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령명_한글").FirstChild
        pNode.InnerText = MainLawData.LawName

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/제개정구분").FirstChild
        pNode.InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawRevType, LawTypeDataUtil.TypeStringType.LawName, True)

        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법종구분").FirstChild
        pNode.InnerText = UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawType, LawTypeDataUtil.TypeStringType.LawName, True)


        pNode = Nothing
        pNode = LawInfoXmlDocument.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/소관부처").FirstChild
        pNode.InnerText = LawEditorProgramInfo.LawUserInfo.EfThirdApparatus

        ' Every call sends a usage log, so each build of this XML produces one log request. An
        ' ExceptionLaw thrown by the log step reaches this method's caller.
        LawEditorLogSend(MainLawData)
        Return LawInfoXmlDocument.OuterXml.Trim
    End Function



    ''' <summary>
    ''' 별표 분리 (hwp 문서에서 별표를 찾아 데이타로 저장)
    ''' </summary>
    ''' <param name="HwpPaht">hwp문서경로</param>
    ''' <param name="LawViewMainLawData">데이타정보</param>
    ''' <returns>성공 실패 여부</returns>
    ''' <remarks></remarks>
    Public Shared Function SplitHWPData(ByVal HwpPaht As String, ByVal LawViewMainLawData As LawViewMainLawData, Optional ByVal no As String = "", Optional ByVal title As String = "", Optional ByVal gubun As Boolean = False) As Boolean
        ' Four controls share the work. TmpHwpCtrlLeft only reads the file and its page size;
        ' LeHwpCtrl holds a copy that shrinks as pieces are cut from its end; LeHwpCtrl2 holds a
        ' last control cut off ahead of the text; and LeHwpCtrl3 builds the piece that gets
        ' stored. Pieces are therefore taken from the end of the document toward its start.
        Dim TmpHwpCtrlLeft As New LEHwpEdit
        Dim Index As Integer = 0

        Dim LeHwpCtrl As New LEHwpEdit
        Dim LeHwpCtrl2 As New LEHwpEdit
        Dim LeHwpCtrl3 As New LEHwpEdit


        Dim PosParaStart As Integer
        Dim PosListStart As Integer
        Dim PosListEnd As Integer
        Dim PosCtrlStart As Integer
        Dim PosCtrlEnd As Integer
        Dim PosCtrlCaretInLine As Integer
        Dim shPosCtrlCaretInLine As Short
        Dim UpDataXml As String = ""
        Dim iPageWidth1 As Integer
        Dim iPageHeight1 As Integer
        Dim iPageLPage1 As Integer
        Dim iPageRPage1 As Integer
        Dim iPageTop1 As Integer
        Dim iPageBottom1 As Integer
        Dim iPageHead1 As Integer
        Dim iPageFoot1 As Integer
        Dim iPageHeight2 As Integer
        Dim HwpData As String
        Dim strLine As String
        Dim baddtitle As Boolean = True
        Dim ctrlstrLine As String = ""


        Dim haveData As Boolean = False
        Dim strstartnum As String = ""
        Dim strprovnm As String = ""
        Dim TempString As String

        Try
            TmpHwpCtrlLeft.UtilHwp.Open(HwpPaht, UtilHwpCtrl.OpenModeType.TOpenCur, False)

            HwpData = TmpHwpCtrlLeft.UtilHwp.GetData(False)
            If HwpData = "" Then
                Return False
            End If

            TmpHwpCtrlLeft.UtilHwp.getPageSizeInfo(iPageHeight1, iPageWidth1, iPageLPage1, iPageRPage1, iPageTop1, iPageBottom1, iPageHead1, iPageFoot1, iPageHeight2)



            LeHwpCtrl.UtilHwp.SetData(HwpData, False)
            ' Starting at the end makes each upward search find the last remaining "[별표" marker.
            LeHwpCtrl.UtilHwp.MoveToEnd()
            While (True)


                ' The remaining text is read again in every round, so once a piece is cut, the
                ' next marker up the document is the one found.
                strLine = LeHwpCtrl.UtilHwp.GetText(False)
                Index = Index + 1
                haveData = False
                ' At most 100 rounds run, so the loop ends even if a cut fails to remove the
                ' marker.
                If Index > 100 Then
                    Exit While
                End If

                '별표찾기

                If InStrRev(strLine, "[별표") > 0 Then
                    ' The clipboard is cleared before the Cut and Paste pairs below, which carry
                    ' content from LeHwpCtrl into the other controls.
                    UtilContents.ClipboardClearData()

                    ' Finds the last marker upward from the end and moves to the start of its
                    ' paragraph. KeyIndicator then reports on that spot, and of its outputs only
                    ' ctrlstrLine is used below.
                    LeHwpCtrl.UtilHwp.findText("[별표", UtilHwpCtrl.SEARCH_DIRECTION.UP, UtilHwpCtrl.SEARCH_SCOPE.Sc_finStr, "")
                    LeHwpCtrl.UtilHwp.MoveParaBegin()
                    LeHwpCtrl.UtilHwp.KeyIndicator(PosListStart, PosCtrlStart, PosCtrlCaretInLine, PosParaStart, PosListEnd, PosCtrlEnd, shPosCtrlCaretInLine, ctrlstrLine)
                    ' Page settings are read again each round from the shrinking copy and later
                    ' applied to the piece, so a stored piece keeps the document's page layout.
                    LeHwpCtrl.UtilHwp.getPageSizeInfo(iPageHeight1, iPageWidth1, iPageLPage1, iPageRPage1, iPageTop1, iPageBottom1, iPageHead1, iPageFoot1, iPageHeight2)



                    ' When ctrlstrLine contains ")", only the last control is cut, selected
                    ' backward from the end, and it is pasted as the whole piece. LeHwpCtrl2 is
                    ' emptied so nothing is appended to it later.
                    If InStr(ctrlstrLine, ")") > 0 Then
                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.SelectCtrlReverse()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl2.UtilHwp.Clear()
                        ' LeHwpCtrl3 is cleared before this paste, so nothing unsaved from an
                        ' earlier round stays with the new piece.
                        LeHwpCtrl3.UtilHwp.Clear()
                        LeHwpCtrl3.UtilHwp.MoveToBegin()
                        LeHwpCtrl3.UtilHwp.Paste()

                    Else


                        ' Otherwise the last control is cut into LeHwpCtrl2 first. Then the text
                        ' from the marker paragraph to the end is cut into LeHwpCtrl3, and the
                        ' control is added back at the piece's end further down.
                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.SelectCtrlReverse()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl2.UtilHwp.Clear()
                        LeHwpCtrl2.UtilHwp.Paste()



                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.findText("[별표", UtilHwpCtrl.SEARCH_DIRECTION.UP, UtilHwpCtrl.SEARCH_SCOPE.Sc_finStr, "")
                        LeHwpCtrl.UtilHwp.MoveParaBegin()
                        ' HwpRun("Select") starts a selection at the marker paragraph's start.
                        ' Moving to the end extends it, so the Cut takes everything from the
                        ' marker to the end of the document.
                        LeHwpCtrl.UtilHwp.HwpRun("Select")

                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl3.UtilHwp.Clear()
                        LeHwpCtrl3.UtilHwp.Paste()


                        ' The caret is left at the end of the second-to-last paragraph, and
                        ' haveData turns on the trailing-line trim below for this branch only.
                        LeHwpCtrl3.UtilHwp.MoveToEnd()
                        LeHwpCtrl3.UtilHwp.MovePrevPara()
                        LeHwpCtrl3.UtilHwp.MoveParaEnd()
                        haveData = True
                    End If

                    ' Trims trailing empty paragraphs: when the last line is empty, the span from
                    ' the end back to the end of the previous paragraph is deleted. For text
                    ' "A\r\nB\r\n", Split gives "A", "B" and "", so one empty paragraph goes. A
                    ' second one is removed only if at least three lines remain and the last is
                    ' empty again.
                    TempString = LeHwpCtrl3.UtilHwp.GetText(False)
                    Dim TempA As String()
                    TempA = Split(TempString, vbCrLf)

                    If TempA.Length - 1 >= 0 And haveData = True Then
                        If TempA(TempA.Length - 1) = "" Then
                            LeHwpCtrl3.UtilHwp.MoveToEnd()
                            LeHwpCtrl3.UtilHwp.HwpRun("Select")
                            LeHwpCtrl3.UtilHwp.MovePrevPara()
                            LeHwpCtrl3.UtilHwp.MoveParaEnd()
                            LeHwpCtrl3.UtilHwp.HwpRun("Delete")
                            TempString = LeHwpCtrl3.UtilHwp.GetText(False)
                            TempA = Split(TempString, vbCrLf)
                            If TempA.Length - 1 >= 2 Then
                                If TempA(TempA.Length - 1) = "" Then

                                    LeHwpCtrl3.UtilHwp.MoveToEnd()
                                    LeHwpCtrl3.UtilHwp.HwpRun("Select")
                                    LeHwpCtrl3.UtilHwp.MovePrevPara()
                                    LeHwpCtrl3.UtilHwp.MoveParaEnd()
                                    LeHwpCtrl3.UtilHwp.HwpRun("Delete")

                                End If
                            End If

                        End If
                    End If
                    ' Appends the control held in LeHwpCtrl2 after the piece, so the piece ends
                    ' with the same control the document ended with. An empty LeHwpCtrl2 adds
                    ' nothing.
                    If LeHwpCtrl2.UtilHwp.GetData(False) <> "" Then
                        LeHwpCtrl3.UtilHwp.MoveToEnd()
                        LeHwpCtrl3.UtilHwp.InsertData(LeHwpCtrl2.UtilHwp.GetData(False))
                    End If

                    ' Number and name are read from the piece only when the caller passed neither.
                    ' The number is the trimmed text between "[" and the next "]" on the first
                    ' line holding "[별표", so "[별표 3] …" gives "별표 3". The name is the first later
                    ' line longer than three characters, trimmed.
                    If no = "" And title = "" Then

                        Dim resultTitle As String = LeHwpCtrl3.UtilHwp.GetText(False)


                        strstartnum = ""
                        strprovnm = ""
                        Dim TempA1 As String()
                        TempA1 = Split(resultTitle, vbCrLf)
                        For i = 0 To TempA1.Length - 1
                            If strstartnum = "" Then
                                Dim TempIndex As Integer
                                TempIndex = InStr(TempA1(i), "[별표")
                                If TempIndex > 0 Then
                                    Dim TempIndex1 As Integer
                                    TempIndex1 = InStr(TempIndex, TempA1(i), "]")
                                    If TempIndex1 > 0 Then
                                        strstartnum = Mid(TempA1(i), TempIndex + 1, TempIndex1 - TempIndex - 1)
                                        strstartnum = strstartnum.Trim()
                                    End If
                                End If
                            Else
                                If TempA1(i).Length > 3 Then
                                    strprovnm = TempA1(i).Trim()

                                    Exit For
                                End If
                            End If

                        Next
                    Else
                        ' If either argument is given, both are used as passed, even when one of
                        ' them is empty.
                        strstartnum = no
                        strprovnm = title
                    End If

                    ' Pieces are stored only when gubun is False and both number and name are
                    ' non-empty. Otherwise the piece is still cut out of the document, and it is
                    ' dropped when the next round clears LeHwpCtrl3.
                    If gubun = False Then
                        If strstartnum <> "" And strprovnm <> "" Then
                            LeHwpCtrl3.UtilHwp.setPageSizeInfo(iPageHeight1, iPageWidth1, iPageLPage1, iPageRPage1, iPageTop1, iPageBottom1, iPageHead1, iPageFoot1, iPageHeight2, -1)
                            UpDataXml = LeHwpCtrl3.UtilHwp.GetData(False)

                            Dim sCont As String

                            '별표코드에 해당하는 body(tag)부분 찾기
                            Dim CurDocViewSub As LawViewMainLawDataSub
                            '별표찾기
                            CurDocViewSub = LawViewMainLawData.LawViewLawSubUtil(LawViewType.별표별지, Nothing).GetLawData(strstartnum)

                            If CurDocViewSub Is Nothing Then
                                sCont = LawViewMainLawData.LawViewLawSubUtil(LawViewType.별표별지, Nothing).LawDataAdd(strprovnm, strstartnum, True, UpDataXml, "", "", LawViewDataFileStateType.원본, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                            Else
                                CurDocViewSub.LawViewHwpData(LawWorkDetType.현행법령).HwpData = UpDataXml
                                CurDocViewSub.LawViewHwpData(LawWorkDetType.작업중).HwpData = UpDataXml
                            End If
                            ' LeHwpCtrl3 is emptied after a stored piece; the next round clears it
                            ' again before pasting anyway.
                            LeHwpCtrl3.UtilHwp.Clear()
                        End If
                    End If

                Else
                    ' Only a first round without a marker sets the result to False. So the method
                    ' returns False for a document with no "[별표" at all, and True when the loop
                    ' ends in a later round, including at the 100-round limit.
                    If Index = 1 Then
                        baddtitle = False
                    End If

                    Exit While
                End If
            End While

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            ' All four controls are disposed on every exit, including the early return for an
            ' empty document.
            LeHwpCtrl.Dispose()
            LeHwpCtrl2.Dispose()
            LeHwpCtrl3.Dispose()
            TmpHwpCtrlLeft.Dispose()
        End Try

        If baddtitle = True Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same split as SplitHWPData, for forms marked "[별지". The differences: the number is
    ''' normalised to "서식 …", no page size is applied, and pieces are saved only when gubun is True,
    ''' with the title optional.
    ''' </summary>
    Public Shared Function SplitHWPDataForm(ByVal HwpPaht As String, ByVal LawViewMainLawData As LawViewMainLawData, Optional ByVal no As String = "", Optional ByVal title As String = "", Optional ByVal gubun As Boolean = False) As Boolean
        ' As in SplitHWPData, the result is False only for empty data or when the first round
        ' finds no "[별지" marker, and the loop stops after 100 rounds.
        Dim TmpHwpCtrlLeft As New LEHwpEdit
        Dim Index As Integer = 0

        Dim LeHwpCtrl As New LEHwpEdit
        Dim LeHwpCtrl2 As New LEHwpEdit
        Dim LeHwpCtrl3 As New LEHwpEdit


        Dim PosParaStart As Integer
        Dim PosListStart As Integer
        Dim PosListEnd As Integer
        Dim PosCtrlStart As Integer
        Dim PosCtrlEnd As Integer
        Dim PosCtrlCaretInLine As Integer
        Dim shPosCtrlCaretInLine As Short
        Dim UpDataXml As String = ""
        Dim iPageWidth1 As Integer
        Dim iPageHeight1 As Integer
        Dim iPageLPage1 As Integer
        Dim iPageRPage1 As Integer
        Dim iPageTop1 As Integer
        Dim iPageBottom1 As Integer
        Dim iPageHead1 As Integer
        Dim iPageFoot1 As Integer
        Dim iPageHeight2 As Integer
        Dim HwpData As String
        Dim strLine As String
        Dim baddtitle As Boolean = True
        Dim ctrlstrLine As String = ""


        Dim haveData As Boolean = False
        Dim strstartnum As String = ""
        Dim strprovnm As String = ""
        Dim TempString As String

        Try
            TmpHwpCtrlLeft.UtilHwp.Open(HwpPaht, UtilHwpCtrl.OpenModeType.TOpenCur, False)

            HwpData = TmpHwpCtrlLeft.UtilHwp.GetData(False)
            If HwpData = "" Then
                Return False
            End If

            TmpHwpCtrlLeft.UtilHwp.getPageSizeInfo(iPageHeight1, iPageWidth1, iPageLPage1, iPageRPage1, iPageTop1, iPageBottom1, iPageHead1, iPageFoot1, iPageHeight2)

            LeHwpCtrl.UtilHwp.SetData(HwpData, False)
            LeHwpCtrl.UtilHwp.MoveToEnd()
            While (True)


                strLine = LeHwpCtrl.UtilHwp.GetText(False)
                Index = Index + 1
                haveData = False
                If Index > 100 Then
                    Exit While
                End If

                '별지찾기

                If InStrRev(strLine, "[별지") > 0 Then
                    UtilContents.ClipboardClearData()


                    LeHwpCtrl.UtilHwp.findText("[별지", UtilHwpCtrl.SEARCH_DIRECTION.UP, UtilHwpCtrl.SEARCH_SCOPE.Sc_finStr, "")
                    LeHwpCtrl.UtilHwp.MoveParaBegin()
                    LeHwpCtrl.UtilHwp.KeyIndicator(PosListStart, PosCtrlStart, PosCtrlCaretInLine, PosParaStart, PosListEnd, PosCtrlEnd, shPosCtrlCaretInLine, ctrlstrLine)
                    LeHwpCtrl.UtilHwp.getPageSizeInfo(iPageHeight1, iPageWidth1, iPageLPage1, iPageRPage1, iPageTop1, iPageBottom1, iPageHead1, iPageFoot1, iPageHeight2)


                    ' The ")" test on ctrlstrLine chooses between cutting only the last control
                    ' and cutting the marker-to-end text with that control moved after it.
                    If InStr(ctrlstrLine, ")") > 0 Then
                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.SelectCtrlReverse()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl2.UtilHwp.Clear()
                        LeHwpCtrl3.UtilHwp.Clear()
                        LeHwpCtrl3.UtilHwp.MoveToBegin()
                        LeHwpCtrl3.UtilHwp.Paste()

                    Else


                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.SelectCtrlReverse()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl2.UtilHwp.Clear()
                        LeHwpCtrl2.UtilHwp.Paste()



                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.findText("[별지", UtilHwpCtrl.SEARCH_DIRECTION.UP, UtilHwpCtrl.SEARCH_SCOPE.Sc_finStr, "")
                        LeHwpCtrl.UtilHwp.MoveParaBegin()
                        LeHwpCtrl.UtilHwp.HwpRun("Select")

                        LeHwpCtrl.UtilHwp.MoveToEnd()
                        LeHwpCtrl.UtilHwp.Cut()
                        LeHwpCtrl3.UtilHwp.Clear()
                        LeHwpCtrl3.UtilHwp.Paste()


                        LeHwpCtrl3.UtilHwp.MoveToEnd()
                        LeHwpCtrl3.UtilHwp.MovePrevPara()
                        LeHwpCtrl3.UtilHwp.MoveParaEnd()
                        haveData = True
                    End If

                    TempString = LeHwpCtrl3.UtilHwp.GetText(False)
                    Dim TempA As String()
                    TempA = Split(TempString, vbCrLf)

                    If TempA.Length - 1 >= 0 And haveData = True Then
                        If TempA(TempA.Length - 1) = "" Then
                            LeHwpCtrl3.UtilHwp.MoveToEnd()
                            LeHwpCtrl3.UtilHwp.HwpRun("Select")
                            LeHwpCtrl3.UtilHwp.MovePrevPara()
                            LeHwpCtrl3.UtilHwp.MoveParaEnd()
                            LeHwpCtrl3.UtilHwp.HwpRun("Delete")
                            TempString = LeHwpCtrl3.UtilHwp.GetText(False)
                            TempA = Split(TempString, vbCrLf)
                            If TempA.Length - 1 >= 2 Then
                                If TempA(TempA.Length - 1) = "" Then

                                    LeHwpCtrl3.UtilHwp.MoveToEnd()
                                    LeHwpCtrl3.UtilHwp.HwpRun("Select")
                                    LeHwpCtrl3.UtilHwp.MovePrevPara()
                                    LeHwpCtrl3.UtilHwp.MoveParaEnd()
                                    LeHwpCtrl3.UtilHwp.HwpRun("Delete")

                                End If
                            End If

                        End If
                    End If
                    If LeHwpCtrl2.UtilHwp.GetData(False) <> "" Then
                        LeHwpCtrl3.UtilHwp.MoveToEnd()
                        LeHwpCtrl3.UtilHwp.InsertData(LeHwpCtrl2.UtilHwp.GetData(False))
                    End If

                    If no = "" And title = "" Then

                        Dim resultTitle As String = LeHwpCtrl3.UtilHwp.GetText(False)


                        strstartnum = ""
                        strprovnm = ""
                        Dim TempA1 As String()
                        TempA1 = Split(resultTitle, vbCrLf)
                        For i = 0 To TempA1.Length - 1
                            If strstartnum = "" Then
                                Dim TempIndex As Integer
                                TempIndex = InStr(TempA1(i), "[별지")
                                If TempIndex > 0 Then
                                    Dim TempIndex1 As Integer
                                    TempIndex1 = InStr(TempIndex, TempA1(i), "]")
                                    If TempIndex1 > 0 Then
                                        strstartnum = Mid(TempA1(i), TempIndex + 1, TempIndex1 - TempIndex - 1)
                                        strstartnum = strstartnum.Trim()
                                        ' Normalises the number. For "[별지 제1호서식]", the inner text
                                        ' "별지 제1호서식" loses "별지 ", then "서식", then "제", then the
                                        ' spaces, giving "1호", which becomes "서식 1호".
                                        strstartnum = strstartnum.Replace("별지 ", "").Replace("서식", "").Replace("제", "").Replace(" ", "")
                                        strstartnum = "서식 " & strstartnum
                                    End If
                                End If
                            Else
                                If TempA1(i).Length > 3 Then
                                    strprovnm = TempA1(i).Trim()

                                    Exit For
                                End If
                                ' Runs for each following line of three characters or fewer,
                                ' before a name is found. Re-normalising gives the same text,
                                ' because "서식 1호" loses "서식" and the space and gets the prefix
                                ' back.
                                strstartnum = strstartnum.Replace("별지 ", "").Replace("서식", "").Replace("제", "").Replace(" ", "")
                                strstartnum = "서식 " & strstartnum
                            End If

                        Next
                    Else
                        strstartnum = no
                        strprovnm = title
                    End If

                    ' When gubun is True and a number was found, the piece is stored in the 서식
                    ' view even without a name. In that case the new entry gets an empty name.
                    If gubun = True Then
                        If strstartnum <> "" Then

                            Dim sCont As String

                            '서식코드에 해당하는 body(tag)부분 찾기
                            Dim CurDocViewSub As LawViewMainLawDataSub
                            '서식찾기
                            UpDataXml = LeHwpCtrl3.UtilHwp.GetData(False)
                            ' The lookup uses the normalised number, so "[별지 제1호서식]" and "[별지 1호
                            ' 서식]" both reach the entry "서식 1호".
                            CurDocViewSub = LawViewMainLawData.LawViewLawSubUtil(LawViewType.서식, Nothing).GetLawData(strstartnum)

                            If CurDocViewSub Is Nothing Then
                                sCont = LawViewMainLawData.LawViewLawSubUtil(LawViewType.서식, Nothing).LawDataAdd(strprovnm, strstartnum, True, UpDataXml, "", "", LawViewDataFileStateType.원본, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                            Else
                                CurDocViewSub.LawViewHwpData(LawWorkDetType.현행법령).HwpData = UpDataXml
                                CurDocViewSub.LawViewHwpData(LawWorkDetType.작업중).HwpData = UpDataXml
                            End If
                        End If
                    End If

                Else
                    If Index = 1 Then
                        baddtitle = False
                    End If

                    Exit While
                End If
            End While

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            LeHwpCtrl.Dispose()
            LeHwpCtrl2.Dispose()
            LeHwpCtrl3.Dispose()
            TmpHwpCtrlLeft.Dispose()
        End Try

        If baddtitle = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Sends one usage-log request with the law's name and type codes and the current user's and
    ''' organisation's fields. URI and network errors are swallowed, so a failed request of those
    ''' kinds does not stop the caller. Any other error is replaced by an ExceptionLaw with a fixed
    ''' message.
    ''' </summary>
    Public Shared Sub LawEditorLogSend(ByVal MainLawData As LawViewMainLawData)
        Try
            Dim HttpRequestObj As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SendServerLogDataInfo, HttpWebHelper.HttpWebServerType.ServerURL)

            HttpRequestObj.WebParameter.Add("LS_NM", MainLawData.LawName)        '법령명

            HttpRequestObj.WebParameter.Add("LAW_EDTR_TYPE_CD", UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawRevType, LawTypeDataUtil.TypeStringType.LawDataNumeric, True)) 'as int        '법령편집구분
            HttpRequestObj.WebParameter.Add("LAW_TYPE2_CD", UtilLawTypeNameCode.GetLawTypeData(MainLawData.LawType, LawTypeDataUtil.TypeStringType.LawDataNumeric, True))   'as int        '법종구분

            HttpRequestObj.WebParameter.Add("USR_ID", LawEditorProgramInfo.LawUserInfo.UserId)        'as string        '사용자ID
            HttpRequestObj.WebParameter.Add("USR_NM", LawEditorProgramInfo.LawUserInfo.UserName)        'as string        '사용자명

            ' Starts from a default code, which is also what an unlisted org kind sends.
            ' LawNewFileXmlCreate instead leaves its template value for such kinds.
            Dim UP_ORG_CD As String = "300106"
            Select Case LawEditorProgramInfo.LawUserInfo.UserOrgKind
                Case "중앙행정기관"
                    UP_ORG_CD = "300106"

                Case "지방자치단체"
                    UP_ORG_CD = "300102"

                Case "지방교육청"
                    UP_ORG_CD = "300105"

                Case "기타"
                    UP_ORG_CD = "300103"

                Case "정부 산하기관 및 위원회"
                    UP_ORG_CD = "300107"
            End Select

            HttpRequestObj.WebParameter.Add("UP_ORG_CD", UP_ORG_CD)        'as string    '기관구분
            HttpRequestObj.WebParameter.Add("ORG_CD", LawEditorProgramInfo.LawUserInfo.SelfOrgCode)        'as string        '부처ID
            HttpRequestObj.WebParameter.Add("ORG_NM", LawEditorProgramInfo.LawUserInfo.SelfOrgName)        'as string        '부처명
            HttpRequestObj.WebParameter.Add("USR_CPS_NM", LawEditorProgramInfo.LawUserInfo.DutyName)        'as string        '사용자직급

            ' The response is not read. Only sending the request matters here.
            HttpRequestObj.HttpWebRequestString(Nothing, "")

        Catch ex1 As System.UriFormatException

        Catch ex2 As System.Net.WebException

        Catch ex As System.Exception
            Throw New ExceptionLaw("본문(XML)을 로드하는데 실패하였습니다. 다시 시도하세요.")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the text of the body entry's 원본 from the paragraph where the 개정요약서문 section begins
    ''' up to the paragraph where the 개정요약부칙요약 section begins. Both positions are located by an
    ''' HwpRevisedLawPlan built from the main law's fields.
    ''' </summary>
    Public Shared Function GetLawContentString(ByVal workspaceDataList As LawViewMainList) As String

        Dim PositionStartIndex As Integer
        Dim PositionStartLine As Integer

        Dim PositionEndIndex As Integer
        Dim PositionEndLine As Integer

        Dim LeHwpCtrlTmp As New LEHwpEdit
        Dim Data As String
        Dim strContent As String


        ' This read is outside the Try, so the body entry must already exist in the workspace.
        Data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.원본).HwpData


        strContent = ""
        Try
            LeHwpCtrlTmp.UtilHwp.SetData(Data, False)
            ' strContent first holds the full text. That value, or "" before it is set, is what
            ' comes back if a thread interrupt is absorbed before the block is read.
            strContent = LeHwpCtrlTmp.UtilHwp.GetText(False)

            Dim PosCtrl As New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, workspaceDataList.LawViewMainLawDataList.LawName, workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType _
                        , workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawRevType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

            ' getContentsLocation leaves the found position in m_indi_para_pos. The second search
            ' overwrites it, so each result is copied right after its call.
            PosCtrl.getContentsLocation(LeHwpCtrlTmp, RevionPlanContextType.개정요약서문, "", False, -1)
            PositionStartIndex = PosCtrl.m_indi_list_pos
            PositionStartLine = PosCtrl.m_indi_para_pos

            PosCtrl.getContentsLocation(LeHwpCtrlTmp, RevionPlanContextType.개정요약부칙요약, "", False, -1)
            PositionEndIndex = PosCtrl.m_indi_list_pos
            PositionEndLine = PosCtrl.m_indi_para_pos


            ' Only paragraph indexes are used, with column 0 at both ends. The block therefore
            ' starts at the first section's paragraph and stops at the start of the second
            ' section's paragraph.
            LeHwpCtrlTmp.UtilHwp.SelectText(PositionStartLine, 0, PositionEndLine, 0)

            LeHwpCtrlTmp.UtilHwp.GetTextBlock(strContent)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            LeHwpCtrlTmp.Dispose()

        End Try
        Return strContent
    End Function

    ''' <summary>
    ''' Extracts a legacy package beside itself and takes the file from its XML\JDGLAW folder whose
    ''' path contains "_rvs_jo". That file becomes the new content of the body entry's 개정문 slot,
    ''' headed by a centred title line built from the main law's name and types. Returns True unless
    ''' an exception other than a thread exception is thrown.
    ''' </summary>
    Public Shared Function SetLawServerFileLoad(ByVal workspaceDataList As LawViewMainList, ByVal legacyLawContentPath As String, ByVal legacyPath As String) As Boolean
        Dim PosListEnd As Integer
        Dim PosParaEnd As Integer
        Dim PosCaretEnd As Integer
        Dim LeHwpCtrl As New LEHwpEdit

        Try
            ' The package is extracted into a folder beside it, named after the file without its
            ' extension: "…\a.tgz" extracts into "…\a".
            Dim sFolder As String = String.Format("{0}\{1}", IO.Path.GetDirectoryName(legacyPath), IO.Path.GetFileNameWithoutExtension(legacyPath))
            Dim sTblFile As String = "_tbl"
            Dim sRvsJoFile As String = "_rvs_jo"
            Dim sHwpData As String = ""
            Dim sHwpTitle As String = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)

            UtilFile.ExtractTGZ(legacyPath, sFolder)
            sFolder &= "\XML\JDGLAW"

            Dim sFiles As String() = IO.Directory.GetFiles(sFolder)
            ' Array.Find returns the first path containing the text, in the order GetFiles lists
            ' them.
            sTblFile = Array.Find(sFiles, Function(x) x.ToString.Contains(sTblFile))
            sRvsJoFile = Array.Find(sFiles, Function(x) x.ToString.Contains(sRvsJoFile))

            LeHwpCtrl.UtilHwp.Open(sHwpTitle, UtilHwpCtrl.OpenModeType.TOpenCur, False)

            sHwpData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData
            ' The 개정문 slot's current data is loaded, and then everything from the start to the end
            ' position is selected and deleted. The slot is therefore refilled, not appended to.
            LeHwpCtrl.UtilHwp.SetData(sHwpData, False)

            LeHwpCtrl.UtilHwp.MoveToEnd()
            LeHwpCtrl.UtilHwp.GetPos(PosListEnd, PosParaEnd, PosCaretEnd)
            LeHwpCtrl.UtilHwp.SelectText(0, 0, PosParaEnd, PosCaretEnd)
            LeHwpCtrl.UtilHwp.Delete()

            LeHwpCtrl.UtilHwp.InsertHWPFile(sRvsJoFile, True)
            LeHwpCtrl.UtilHwp.MoveToBegin()
            ' Two line breaks at the start push the inserted file down. Returning to the start
            ' then puts the title on the first line, with an empty line under it.
            LeHwpCtrl.UtilHwp.InsertText(vbCrLf)
            LeHwpCtrl.UtilHwp.InsertText(vbCrLf)
            LeHwpCtrl.UtilHwp.MoveToBegin()

            Dim sLawTypeAbbr As String = UtilContents.getLawTypeAbbrDesc(workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawRevType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            ' For a law named "도로법", the title is "도로법 " followed by the revision type's name, the
            ' abbreviation from getLawTypeAbbrDesc, and "안". TrimEnd first drops trailing spaces
            ' from the stored name.
            Dim sTitle As String = workspaceDataList.LawViewMainLawDataList.LawName.TrimEnd() & " " & UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawRevType, LawTypeDataUtil.TypeStringType.LawName, True) & sLawTypeAbbr & "안"

            LeHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            LeHwpCtrl.UtilHwp.InsertText(sTitle)

            sHwpData = LeHwpCtrl.UtilHwp.GetData(False)
            ' The whole rebuilt document replaces the slot's data.
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData = sHwpData

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            LeHwpCtrl.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Scans the paragraphs of the given control for numbered headings. It returns the first
    ''' heading that contains one of the titles listed for LawContentIndexType, or the heading
    ''' findAddIndex places after it. The scan moves the caret, so callers must position it again
    ''' afterwards.
    ''' </summary>
    Public Shared Function GetLawContentIndexString(ByVal planHwpCtrl As LEHwpEdit, ByVal LawContentIndexType As LawContentIndexType, Optional ByVal findAddIndex As Integer = 0) As String

        Dim TextList As New List(Of String)
        Dim ContentList As New List(Of String)

        ' Only 본문 and 제개정이유 have title lists. Any other type leaves ContentList empty, so nothing
        ' matches and "" is returned.
        Select Case LawContentIndexType
            Case LawContentIndexType.본문
                ContentList.AddRange(ContentsDefined.DOCUMENT_PLAN_TITLE_MAINCONTENTS)
            Case LawContentIndexType.제개정이유
                ContentList.AddRange(ContentsDefined.DOCUMENT_PLAN_TITLE_SUGGESTREASION)
        End Select

        Dim PositionEndIndex As Integer
        Dim PositionEndLine As Integer
        Dim PositionEndPos As Integer

        Dim PositionStartIndex As Integer
        Dim PositionStartLine As Integer
        Dim PositionStartPos As Integer

        ' The last paragraph's index is taken first and serves as the stop mark for the scan.
        planHwpCtrl.UtilHwp.MoveToEnd()
        planHwpCtrl.UtilHwp.GetPos(PositionEndIndex, PositionEndLine, PositionEndPos)

        planHwpCtrl.UtilHwp.MoveToBegin()

        While True

            Dim LineText As String = ""
            planHwpCtrl.UtilHwp.GetTextPara(LineText)

            Dim NextRecodeValue As Integer

            Dim TmpLine As String
            ' Paragraphs of two trimmed characters or fewer are skipped, which also keeps
            ' Substring(0, 2) below in range.
            If LineText.Trim = "" Then
                NextRecodeValue = 0
            ElseIf LineText.Trim.Length <= 2 Then
                NextRecodeValue = 0
            Else
                NextRecodeValue = 1
            End If

            If NextRecodeValue Then
                ' A heading is a paragraph whose first two characters include "." and whose first
                ' character is a digit. "1. X" and "3.X" qualify, but "12. X" does not, because
                ' its first two characters are "12".
                TmpLine = LineText.Trim.Substring(0, 2)
                If TmpLine.Contains(".") Then
                    TmpLine = LineText.Trim.Substring(0, 1)
                    If IsNumeric(TmpLine) Then
                        TextList.Add(LineText)
                    End If
                End If
            End If


            ' The paragraph is read before moving on. The loop stops once the new position reaches
            ' the last paragraph's index, so the last paragraph itself is not read.
            planHwpCtrl.UtilHwp.MoveNextPara()
            planHwpCtrl.UtilHwp.GetPos(PositionStartIndex, PositionStartLine, PositionStartPos)
            If PositionEndLine <= PositionStartLine Then
                Exit While
            End If

        End While

        For i = 0 To TextList.Count - 1

            Dim lineTextTmp As String = TextList(i).Trim

            ' Take headings "1. A", "2. B", "3. C" where only "2. B" contains a listed title.
            ' findAddIndex 0 returns "2. B" and findAddIndex 1 returns "3. C". When the offset
            ' runs past the list, the scan goes on to later matches and may end with "".
            If UtilString.contains(lineTextTmp, ContentList, False, False, -1) Then
                If findAddIndex > 0 Then
                    If (i + findAddIndex) < TextList.Count Then
                        Return TextList(i + findAddIndex).Trim
                    End If

                Else
                    Return TextList(i).Trim
                End If

            End If

        Next

        Return ""
    End Function


    ''' <summary>
    ''' Returns the text of one section in sData. It covers the paragraphs from the one after the
    ''' heading found with offset 0 to the one before the heading found with offset 1, which is the
    ''' next numbered heading.
    ''' </summary>
    Public Shared Function GetLawContentString2(ByVal sData As String, ByVal LawContentIndexType As LawContentIndexType) As String

        Dim LeHwpCtrl As New LEHwpEdit

        Dim strContent As String = ""
        Try
            LeHwpCtrl.UtilHwp.SetData(sData, False)

            ' Each heading lookup is followed by movePosToIndex, because the scan itself moves the
            ' caret. The start paragraph is saved with GetPos before the second scan runs.
            Dim strText As String = GetLawContentIndexString(LeHwpCtrl, LawContentIndexType, 0)
            HwpPositionController.movePosToIndex(LeHwpCtrl, strText, True, False)

            LeHwpCtrl.UtilHwp.MoveNextPara()
            Dim PosListStart As Integer
            Dim PosParaStart As Integer
            Dim PosCaretStart As Integer
            LeHwpCtrl.UtilHwp.GetPos(PosListStart, PosParaStart, PosCaretStart)


            strText = GetLawContentIndexString(LeHwpCtrl, LawContentIndexType, 1)
            HwpPositionController.movePosToIndex(LeHwpCtrl, strText, True, False)

            LeHwpCtrl.UtilHwp.MovePrevPara()

            Dim PosListEnd As Integer
            Dim PosParaEnd As Integer
            Dim PosCaretEnd As Integer
            LeHwpCtrl.UtilHwp.GetPos(PosListEnd, PosParaEnd, PosCaretEnd)

            ' SelectBlock takes paragraph indexes, so the block covers whole paragraphs.
            ' GetText(True) reads only that selection.
            LeHwpCtrl.UtilHwp.SelectBlock(PosParaStart, PosParaEnd)
            strContent = LeHwpCtrl.UtilHwp.GetText(True)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            LeHwpCtrl.Dispose()

        End Try
        Return strContent
    End Function

    ''' <summary>
    ''' Returns True only for a non-empty value that, trimmed and lower-cased, does not end with
    ''' .law, .law3 or .law3x and does not name an existing file. "x.LAW " gives False. A text that
    ''' is neither a file nor such a name gives True.
    ''' </summary>
    Public Shared Function isLawServerLink(ByVal LawStartLawPath As String) As Boolean
        If LawStartLawPath Is Nothing OrElse LawStartLawPath = "" _
            OrElse LawStartLawPath.ToLower.Trim.EndsWith(".law") _
            OrElse LawStartLawPath.ToLower.Trim.EndsWith(".law3") _
            OrElse LawStartLawPath.ToLower.Trim.EndsWith(".law3x") _
            OrElse System.IO.File.Exists(LawStartLawPath) Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Sets the save and open button states from the link kind, the main law's ID and top type, the
    ''' user's type fields and the network type. A workspace of kind 법률 overrides both states at the
    ''' end.
    ''' </summary>
    Public Shared Sub isServerBtnEnabled(ByVal isLawServerLink As Boolean, ByRef bSaveEnabled As Boolean, ByRef bOpenEnabled As Boolean, ByVal workspaceDataList As LawViewMainList)

        If isLawServerLink = True Then
            bSaveEnabled = True
        Else
            ' Without a server link, saving needs a law ID. With one, 법률 needs a central user on
            ' the 내부 network, 대통령령 needs a central user on any network, and every other top type
            ' disables saving.
            If String.IsNullOrEmpty(workspaceDataList.LawViewMainLawDataList.LawLSID) Then
                '법령조문 관리에 아직 올라가지 않은 법령
                bSaveEnabled = False
            Else
                Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                    Case LawEditor.FrameWork.Com.LawTopType.법률
                        ' A user counts as central when usrTpNm or UserOrgKind equals either 중앙부처
                        ' or 중앙행정기관.
                        If (LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관") And LawComGlobal.LawNetType = LawNetType.내부 Then
                            bSaveEnabled = True
                        Else
                            bSaveEnabled = False
                        End If
                    Case LawEditor.FrameWork.Com.LawTopType.대통령령
                        If (LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관") Then
                            bSaveEnabled = True
                        Else
                            bSaveEnabled = False
                        End If

                    Case LawEditor.FrameWork.Com.LawTopType.총리부령
                        bSaveEnabled = False
                    Case Else
                        bSaveEnabled = False
                End Select
            End If
        End If

        Select Case LawEditorProgramInfo.LawUserInfo.usrTpNm
            Case "중앙부처", "중앙행정기관"
                bOpenEnabled = True
            Case Else
                bOpenEnabled = False
        End Select


        ' This Select assigns bOpenEnabled in every case, so the open state ends up decided by
        ' UserOrgKind alone, whatever the usrTpNm check above set.
        Select Case LawEditorProgramInfo.LawUserInfo.UserOrgKind
            Case "중앙부처", "중앙행정기관"
                bOpenEnabled = True
            Case Else
                bOpenEnabled = False
        End Select

        ' A 법률 workspace always gets both buttons enabled, whatever was decided above.
        If workspaceDataList.LawMainDataType = LawMainDataWorkType.법률 Then
            bSaveEnabled = True
            bOpenEnabled = True

        End If

    End Sub

    ''' <summary>
    ''' Forwards to the overload for the list's main law data. A Nothing list is ignored.
    ''' </summary>
    Public Shared Sub SetLawANCScheduleDate(ByRef workspaceDataList As LawViewMainList, ByVal AddMonThs As Integer)
        If workspaceDataList Is Nothing = False Then
            SetLawANCScheduleDate(workspaceDataList.LawViewMainLawDataList, AddMonThs)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the announcement schedule date at today or later, stored as text in "yyyy. M. d."
    ''' form. An empty value becomes today, a stored date earlier than now is reset to today, and
    ''' future dates are kept.
    ''' </summary>
    Public Shared Sub SetLawANCScheduleDate(ByRef LawViewMainLawDataList As LawViewMainLawData, ByVal AddMonThs As Integer)

        ' Comparing a String with Nothing by = is also True for "", so an empty date takes this
        ' branch.
        If LawViewMainLawDataList.LawANCScheduleDate = Nothing Then
            Dim TmpDate As Date = Date.Now
            LawViewMainLawDataList.LawANCScheduleDate = TmpDate.ToString("yyyy. M. d.")
        Else
            Dim TmpDate As String = LawViewMainLawDataList.LawANCScheduleDate
            Dim LawANCScheduleDateString() As String

            ' Splitting on "." gives year, month, day and an empty tail. Each part is trimmed and
            ' converted to an integer for the DateTime constructor, so a value not in this form
            ' throws here.
            LawANCScheduleDateString = TmpDate.Split(".")
            Dim LawANCScheduleDate As DateTime = New DateTime(LawANCScheduleDateString(0).Trim, LawANCScheduleDateString(1).Trim, LawANCScheduleDateString(2).Trim)

            Dim currentDate As DateTime = DateTime.Now
            ' DateTime.Now carries the time of day, so a stored date equal to today, at midnight,
            ' is also earlier and is rewritten to the same text.
            If LawANCScheduleDate < currentDate Then
                Dim TmpDate1 As DateTime = Date.Now
                LawViewMainLawDataList.LawANCScheduleDate = TmpDate1.ToString("yyyy. M. d.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces each srcWords(i) with dstWords(i) in the control and colours the inserted words,
    ''' for i from 1. Element 0 of both arrays is never used, so arrays of length one or less do
    ''' nothing. dstWords needs at least as many elements as srcWords.
    ''' </summary>
    Public Shared Sub replStringLehwp(ByRef tmpLEhwp As LawEditor.FrameWork.HwpControl.LEHwpEdit, ByVal srcWords() As String, ByVal dstWords() As String)
        If srcWords.Length <= 1 Then
            Return
        End If

        Dim happenCount As Integer = 0
        For i As Integer = 1 To srcWords.Length - 1
            ' Each word is searched downward from the start of the document, and the positions
            ' already handled for that word are kept in srcList.
            tmpLEhwp.UtilHwp.MoveToBegin()
            Dim srcList As New List(Of String)()
            While True
                If tmpLEhwp.UtilHwp.findText(srcWords(i), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DOWN, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.Sc_finStr, "") = True Then
                    Dim posListId As Integer
                    Dim posListPara As Integer
                    Dim posListPos As Integer

                    tmpLEhwp.UtilHwp.GetPos(posListId, posListPara, posListPos)
                    ' A hit at an already recorded position means the search has come back around,
                    ' which ends this word's loop.
                    If srcList.Contains(posListPara & "_" & posListPos) = True Then
                        Exit While
                    End If
                    tmpLEhwp.UtilHwp.InsertText(dstWords(i))
                    ' After the insert, the caret is set back from the recorded position by the
                    ' inserted word's length, and that word is coloured blue, RGB(0, 0, 255).
                    tmpLEhwp.UtilHwp.SetPos(posListId, posListPara, posListPos - dstWords(i).Length)
                    tmpLEhwp.UtilHwp.setFontColor(RGB(0, 0, 255), dstWords(i), False)
                    srcList.Add(posListPara & "_" & posListPos)
                Else
                    Exit While
                End If

                ' happenCount is not reset between words, so the 1000 cap applies to the whole
                ' call. Once it is passed, each remaining word gets at most one replacement before
                ' its loop exits.
                happenCount += 1
                If happenCount > 1000 Then
                    Exit While
                End If
            End While
        Next
    End Sub


    ''' <summary>
    ''' Recolours every occurrence of Words(i) with clr, for i from 1, by replacing each word with
    ''' itself through replaceAllColor. Element 0 is never used.
    ''' </summary>
    Public Shared Sub colorringLehwp(ByRef tmpLEhwp As LawEditor.FrameWork.HwpControl.LEHwpEdit, ByVal Words() As String, ByVal clr As Long)
        If Words.Length <= 1 Then
            Return
        End If

        For i As Integer = 1 To Words.Length - 1
            tmpLEhwp.UtilHwp.replaceAllColor(Words(i), Words(i), clr)

        Next
    End Sub

    ''' <summary>
    ''' Re-parses the body's 원본 as a new draft, then splits its revision commands. RevPlanParse may
    ''' replace workspaceDataList, and since both parameters are ByRef, the steps below and the
    ''' caller see the new workspace. After a Cancel, the steps below are skipped.
    ''' </summary>
    Public Shared Sub RevPlanParseTool(ByVal frmMainNew As LawEditor.WinUI.frmMain, ByRef workspaceDataList As LawViewMainList)
        ' The body's 원본 text is taken from the workspace as it is before RevPlanParse, which may
        ' replace that workspace.
        Dim CurDocDataText As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.원본).HwpData

        If Not Windows.Forms.DialogResult.OK.Equals(RevPlanParse(workspaceDataList, CurDocDataText, False)) Then
            Return
        End If

        ' Works on the workspace RevPlanParse handed back through ByRef and splits the revision
        ' commands of its main law data.
        Dim RevCmdUtil = New RevisionCommandUtil(workspaceDataList, workspaceDataList.LawViewMainLawDataList)
        RevCmdUtil.DivisionAllRevisionCommand()

        Dim CurDocDataTextPlan As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.현행법령).HwpData

        Dim CurDocDataText2 As String = HwpControl.UtilHwpCtrl.getHwpText(CurDocDataTextPlan)
        ' When the 현행법령 slot's text, after NTrim and Trim, does not start with the main law's
        ' name, LawFileAnalyzer runs on the 개정문 data with LawWorkDetType 작업중.
        If UtilString.NTrim(CurDocDataText2, False).Trim.StartsWith(workspaceDataList.LawViewMainLawDataList.LawName) = False Then
            Dim LawPlanAnalyzer As New LawFileAnalyzer(frmMainNew, LawAnalyzerType.개정문, workspaceDataList, workspaceDataList.LawViewMainLawDataList, LawViewType.개정조문, LawWorkDetType.작업중)

            LawPlanAnalyzer.AnalyzerWorkStart()
        End If


    End Sub

    ''' <summary>
    ''' Parses the document in sData and, on success, replaces workspaceDataList with a new
    ''' workspace built for the law the document names. It cuts three blocks by section type and
    ''' reads the law kind, number, name and revision type from the 본문 block. It then searches the
    ''' server by kind and name, fills the new workspace from the first result and the downloaded
    ''' current text, and stores the blocks and the attachment list. Returns DialogResult.OK as an
    ''' Object on success, or Cancel after a message on each handled failure.
    ''' </summary>
    Public Shared Function RevPlanParse(ByRef workspaceDataList As LawViewMainList, ByVal sData As String, Optional ByVal IsTestData As Boolean = False) As Object
        Dim DialogResultCancel As Object = Windows.Forms.DialogResult.Cancel

        Com.LoadingHelper.NowLoading("법령안 작성", "작업을 진행중입니다...", False, False)
        ' The progress bar is set up for 12 steps, advanced by the PerformStep calls along the
        ' way.
        Com.LoadingHelper.ProgressBarInitSecond(0, 12, 1)

        Com.LoadingHelper.ProgressBarPerformStep("법령내용을 분석합니다.")

        Dim LeHwpCtrl As LEHwpEdit
        Dim RevPLanAdJoContent As String
        Dim RevPlanContent As String
        Dim LawRevTitleNo As String

        Dim LawRevTitleName As String = ""
        LawRevTitleNo = ""
        Dim LawRevTitleNumber As String = ""
        Dim NewLawRevType As LawRevType = LawRevType.알수없음

        RevPLanAdJoContent = ""
        RevPlanContent = ""
        Dim LawClause As String = ""

        LeHwpCtrl = New LEHwpEdit
        Try
            Dim selectPara As Integer
            Dim NCount As Integer

            LeHwpCtrl.UtilHwp.SetData(sData, False)

            Dim ContentClauseStartPos As Integer
            Dim ContentClauseEndPos As Integer
            Dim ContentParaEndPos As Integer
            Dim ContentCacelPosPara As Integer

            Dim sData1 As String
            sData1 = LeHwpCtrl.UtilHwp.GetText(False)

            ' A document with no text at all, once all whitespace is removed, is rejected before
            ' any parsing.
            If String.IsNullOrEmpty(UtilString.TrimAll(sData1)) = True Then
                Windows.Forms.MessageBox.Show("공포내용이 없습니다.", "법령안 파일 분석")
                LeHwpCtrl.Dispose()
                Return DialogResultCancel
            End If

            ''문서의 끝으로 커서를 옮긴다
            LeHwpCtrl.UtilHwp.MovePos(3)


            Dim enter As Boolean = False
            ''마지막 문단의 위치를 세팅한다
            LeHwpCtrl.UtilHwp.GetPos(0, selectPara, 0)


            ' Walks paragraphs from the last toward the first and inserts an empty paragraph
            ' between two neighbouring paragraphs that both contain objects. enter records whether
            ' the paragraph visited just before, the next one in the document, held an object. If
            ' paragraphs 3 and 4 hold objects, an empty paragraph goes after 3 and the old 4
            ' becomes 5.
            While selectPara > 0
                LeHwpCtrl.UtilHwp.GetPos(0, selectPara, 0)
                If LeHwpCtrl.UtilHwp.hasObjectInLine(selectPara) = True Then
                    If enter = True Then
                        LeHwpCtrl.UtilHwp.MoveParaEnd()
                        LeHwpCtrl.UtilHwp.InsertEnter(True)
                        LeHwpCtrl.UtilHwp.MovePrevPara()
                    End If
                    enter = True
                Else
                    enter = False
                End If
                LeHwpCtrl.UtilHwp.MovePrevPara()
            End While
            ContentClauseStartPos = -1
            ContentClauseEndPos = -1

            ContentParaEndPos = -1
            ContentCacelPosPara = -1
            NCount = 0


            ' Declared As Object, so the members read from it below are bound at run time. A new
            ' locator is made for each search, so no state carries over from the previous one.
            Dim TmpPlanContextData As Object

            TmpPlanContextData = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, "", Nothing, Nothing, "", Nothing, "")
            ' NCount, passed to the 부칙 search, is used below as the end paragraph whenever a found
            ' block's start and end fields are equal.
            TmpPlanContextData.moveContents(LeHwpCtrl, RevionPlanContextType.부칙, 0, NCount)

            TmpPlanContextData = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, "", Nothing, Nothing, "", Nothing, "")
            ' ContentCacelPosPara above 0 means the 개정요약부칙요약 section was found, and it becomes the
            ' block's start. The end is m_cont_para_end, or NCount when the start and end fields
            ' are equal. If a 개정요약개정문 section is then found, that section's end is used instead,
            ' by the same rule.
            TmpPlanContextData.moveContents(LeHwpCtrl, RevionPlanContextType.개정요약부칙요약, ContentParaEndPos, ContentCacelPosPara)
            If ContentCacelPosPara > 0 Then
                ContentClauseStartPos = TmpPlanContextData.g_cont_para_start
                ContentClauseStartPos = ContentCacelPosPara
                ContentClauseEndPos = TmpPlanContextData.m_cont_para_end
                If TmpPlanContextData.g_cont_para_start = TmpPlanContextData.m_cont_para_end Then
                    ContentClauseEndPos = NCount
                Else
                    Dim AdClauseStartPos As Integer
                    Dim AdClauseEndPos As Integer
                    Dim AdPlanContextData As HwpRevisedLawPlan

                    AdClauseStartPos = -1
                    AdClauseEndPos = -1
                    ContentParaEndPos = -1
                    ContentCacelPosPara = -1

                    AdPlanContextData = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, "", Nothing, Nothing, "", Nothing, "")
                    AdPlanContextData.moveContents(LeHwpCtrl, RevionPlanContextType.개정요약개정문, ContentParaEndPos, ContentCacelPosPara)
                    If ContentCacelPosPara > 0 Then
                        AdClauseStartPos = AdPlanContextData.m_cont_para_beg
                        AdClauseStartPos = ContentCacelPosPara
                        AdClauseEndPos = AdPlanContextData.m_cont_para_end
                        If AdPlanContextData.m_cont_para_beg = AdPlanContextData.m_cont_para_end Then
                            AdClauseEndPos = NCount
                        End If
                        ContentClauseEndPos = AdClauseEndPos
                    End If
                End If
                ' Cancel drops any selection left by the searches before SelectBlock, and
                ' GetData(True) returns only the selected paragraphs. This block is stored later
                ' as the 부칙 entry and appended to the 개정문.
                LeHwpCtrl.UtilHwp.Cancel()
                LeHwpCtrl.UtilHwp.SelectBlock(ContentClauseStartPos, ContentClauseEndPos)
                RevPLanAdJoContent = LeHwpCtrl.UtilHwp.GetData(True)
                If String.IsNullOrEmpty(RevPLanAdJoContent) Then
                    RevPLanAdJoContent = ""
                End If
            End If
            Com.LoadingHelper.ProgressBarPerformStep("")

            ContentClauseStartPos = -1
            ContentClauseEndPos = -1

            ContentParaEndPos = -1
            ContentCacelPosPara = -1


            TmpPlanContextData = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, "", Nothing, Nothing, "", Nothing, "")

            TmpPlanContextData.moveContents(LeHwpCtrl, RevionPlanContextType.개정요약부칙, ContentParaEndPos, ContentCacelPosPara)
            ' This block needs both outputs above 0. It is stored later in the body entry's 표
            ' slot.
            If ContentCacelPosPara > 0 And ContentParaEndPos > 0 Then
                ContentClauseStartPos = TmpPlanContextData.g_cont_para_start
                ContentClauseStartPos = ContentCacelPosPara
                ContentClauseEndPos = TmpPlanContextData.g_cont_para_end
                If TmpPlanContextData.g_cont_para_start = TmpPlanContextData.g_cont_para_end Then
                    ContentClauseEndPos = NCount
                End If
                LeHwpCtrl.UtilHwp.Cancel()
                LeHwpCtrl.UtilHwp.SelectBlock(ContentClauseStartPos, ContentClauseEndPos)
                RevPlanContent = LeHwpCtrl.UtilHwp.GetData(True)
                If String.IsNullOrEmpty(RevPlanContent) Then
                    RevPlanContent = ""
                End If
            End If


            ' 본문
            Com.LoadingHelper.ProgressBarPerformStep("")
            ContentClauseStartPos = -1
            ContentClauseEndPos = -1

            ContentParaEndPos = -1
            ContentCacelPosPara = -1

            TmpPlanContextData = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, "", Nothing, Nothing, "", Nothing, "")
            TmpPlanContextData.moveContents(LeHwpCtrl, RevionPlanContextType.본문, ContentParaEndPos, ContentCacelPosPara)
            ' The 본문 block needs only a start of 0 or more and a non-Nothing end. Without it, the
            ' method ends further down with the 개정지시문 message.
            If ContentCacelPosPara >= 0 And TmpPlanContextData.g_cont_para_end IsNot Nothing Then
                ContentClauseStartPos = TmpPlanContextData.g_cont_para_start
                ContentClauseStartPos = ContentCacelPosPara
                ContentClauseEndPos = TmpPlanContextData.g_cont_para_end
                LeHwpCtrl.UtilHwp.Cancel()
                LeHwpCtrl.UtilHwp.SelectBlock(ContentClauseStartPos, ContentClauseEndPos)

                LawClause = LeHwpCtrl.UtilHwp.GetData(True)

                ' The 본문 block is parsed in a separate control, so the cuts already made in
                ' LeHwpCtrl are not affected.
                Dim hwp As New LEHwpEdit
                Try
                    hwp.UtilHwp.SetData(LawClause, False)
                    Dim strLine As String
                    Dim currPage As Integer
                    Dim currCol As Integer
                    Dim currLine_1 As Integer
                    Dim currLine_2 As Integer
                    Dim startLine As Integer

                    strLine = ""
                    ' The positions after MovePos(3) and MovePos(2) bound the paragraph loop
                    ' below. The loop reads paragraphs in turn until both the law number and the
                    ' title are known.
                    hwp.UtilHwp.MovePos(3)
                    hwp.UtilHwp.GetPos(currPage, currLine_1, currCol)
                    hwp.UtilHwp.MovePos(2)
                    hwp.UtilHwp.GetPos(currPage, currLine_2, currCol)
                    startLine = currLine_2
                    For i = currLine_2 To currLine_1
                        hwp.UtilHwp.GetTextPara(strLine)
                        strLine = UtilString.TrimAll(strLine)
                        If strLine.Length > 0 Then
                            If LawRevTitleNumber.Length = 0 Then
                                ' The first match of a kind word followed by "제", a number and "호"
                                ' gives the kind and the number. For "국토교통부령 제100호", the kind is
                                ' the text before the last "제", "국토교통부령", and the number is the
                                ' text between that "제" and the last "호", "100". A number ending
                                ' with "-" is cleared.
                                Dim RegExpLawRevTitle As String = UtilString.RegExpReturnSubMatch("\w*?(법률|대통령령|총리령|부령|훈령|예규|고시|공고|조례|규칙|령|영|법)\s+?제((\d{4}-)?(\d|\s)+?)호", strLine, 0, True).Trim

                                If RegExpLawRevTitle.Length > 0 Then

                                    LawRevTitleNumber = Trim(RegExpLawRevTitle.Substring(0, RegExpLawRevTitle.LastIndexOf("제")))
                                    Dim LawTitle As String = RegExpLawRevTitle.Substring(RegExpLawRevTitle.LastIndexOf("제") + 1)
                                    LawRevTitleNo = Trim(LawTitle.Substring(0, LawTitle.LastIndexOf("호")))
                                    If LawRevTitleNo.EndsWith("-") Then
                                        LawRevTitleNo = ""
                                    End If
                                End If
                            End If


                            ' The first line ending in "안" is taken as the title. With "안"
                            ' removed, suffixes made of a revision word plus a kind word are tried
                            ' in list order while NewLawRevType stays -1. For "도로법 일부개정법률안", the
                            ' 일부개정 and 법률 pair matches, giving 일부개정 and the name "도로법". The 시행 row
                            ' and the empty pairs map to 일부개정 and keep the whole title as the
                            ' name.
                            If (strLine.Length > 0 And LawRevTitleName.Length = 0) Then
                                If strLine.EndsWith("안") Then
                                    Dim revTitle As String = strLine.Substring(0, strLine.Length - 1)
                                    Dim StrTypeList As New List(Of String) From {"전부개정", "일부개정", "폐지", "제정", "시행", ""}
                                    Dim tlist As New List(Of String) From {"령", "규칙", "법률", ""}
                                    Dim tstr As String = ""
                                    Dim tmp As Integer = 0
                                    For Each str As String In StrTypeList
                                        tstr = ""
                                        For Each tls As String In tlist
                                            tstr = str + tls
                                            If revTitle.EndsWith(tstr) Then
                                                tmp = StrTypeList.IndexOf(str)
                                                Select Case tmp
                                                    Case 0
                                                        NewLawRevType = LawRevType.전부개정
                                                    Case 1
                                                        NewLawRevType = LawRevType.일부개정
                                                    Case 2
                                                        NewLawRevType = LawRevType.폐지
                                                    Case 3
                                                        NewLawRevType = LawRevType.제정
                                                    Case Else
                                                        NewLawRevType = LawRevType.일부개정
                                                End Select
                                                Exit For
                                            End If
                                        Next
                                        If NewLawRevType <> -1 Then
                                            Exit For
                                        End If
                                    Next
                                    If NewLawRevType = -1 Then
                                        NewLawRevType = LawRevType.제정
                                    End If
                                    If tmp < 4 Then

                                        LawRevTitleName = Trim(revTitle.Substring(0, revTitle.LastIndexOf(tstr)))
                                    Else
                                        LawRevTitleName = revTitle
                                    End If
                                    ' The title line becomes the start of the block kept below, so
                                    ' lines above the title are dropped from the 본문 content.
                                    startLine = i
                                End If
                            End If
                            If LawRevTitleNumber.Length > 0 And LawRevTitleName.Length > 0 Then
                                Exit For
                            End If
                        End If
                        hwp.UtilHwp.MoveNextPara()

                    Next
                    hwp.UtilHwp.SelectBlock(startLine, currLine_1)
                    LawClause = hwp.UtilHwp.GetData(True)

                Catch ex1 As System.Threading.ThreadInterruptedException
                Catch ex2 As System.Threading.ThreadAbortException
                Catch ex As System.Exception
                    Throw ex
                Finally
                    hwp.Dispose()
                End Try

                Dim bAnalyzeFail As Boolean = False
                ' Both the kind with its number and the title are required. Missing either ends
                ' the parse with a failure message and Cancel, before any server call.
                If LawRevTitleNumber.Length <= 0 Then
                    bAnalyzeFail = True
                ElseIf LawRevTitleName.Length <= 0 Then
                    bAnalyzeFail = True
                End If

                If bAnalyzeFail Then
                    LeHwpCtrl.Dispose()
                    LawEditor.FrameWork.Com.MessageHelper.openMessageBox("법령안 분석에 실패하였습니다.")
                    Com.LoadingHelper.LoadingClose()
                    Return DialogResultCancel
                End If

                Dim HttpRequestObj As HttpWebHelper
                Dim aDTable As DataTable
                Dim LawSearchXmlCode As String
                Dim aDRow As DataRow

                Com.LoadingHelper.ProgressBarPerformStep("현행법령을 검색합니다.")
                '''현행 법령 조문에 대한 확인 체크

                If LawRevTitleNumber = Nothing Then
                    LawRevTitleNumber = ""
                End If

                Dim OldLawTitle As String


                OldLawTitle = ""

                LawSearchXmlCode = ""

                ' Maps the kind to the class label sent as LS_CLS_NM and to a search service. The
                ' exact 헌법기관 rule names are tested before the general "규칙" ending, so "대법원규칙"
                ' becomes 헌법기관규칙, while another name ending in 규칙 goes to the Ordin search. An
                ' unlisted kind searches all laws with an empty class label.
                If LawRevTitleNumber = "법률" Then
                    OldLawTitle = "법률"
                    LawSearchXmlCode = "CurrentLaw"
                ElseIf LawRevTitleNumber = "대통령령" Then
                    OldLawTitle = "대통령령"
                    LawSearchXmlCode = "CurrentLaw"
                ElseIf LawRevTitleNumber = "총리령" Or LawRevTitleNumber.EndsWith("부령") Then
                    OldLawTitle = "총리령/부령"
                    LawSearchXmlCode = "CurrentLaw"
                ElseIf LawRevTitleNumber = "대법원규칙" Or LawRevTitleNumber = "중앙선거관리위원회규칙" _
                    Or LawRevTitleNumber = "헌법재판소규칙" Or LawRevTitleNumber = "국회규칙" _
                    Or LawRevTitleNumber = "대법원규칙" Or LawRevTitleNumber = "감사원규칙" Then
                    OldLawTitle = "헌법기관규칙"
                    LawSearchXmlCode = "CurrentLaw"
                ElseIf LawRevTitleNumber.EndsWith("훈령") Then
                    OldLawTitle = "훈령"
                    LawSearchXmlCode = "Admrul"
                ElseIf LawRevTitleNumber.EndsWith("예규") Then
                    OldLawTitle = "예규"
                    LawSearchXmlCode = "Admrul"
                ElseIf LawRevTitleNumber.EndsWith("고시") Then
                    OldLawTitle = "고시"
                    LawSearchXmlCode = "Admrul"
                ElseIf LawRevTitleNumber.EndsWith("공고") Then
                    OldLawTitle = "공고"
                    LawSearchXmlCode = "Admrul"
                ElseIf LawRevTitleNumber.EndsWith("조례") Then
                    OldLawTitle = "조례"
                    LawSearchXmlCode = "Ordin"
                ElseIf LawRevTitleNumber.EndsWith("규칙") Then
                    OldLawTitle = "규칙"
                    LawSearchXmlCode = "Ordin"
                Else
                    OldLawTitle = "법령(전체)"
                    LawSearchXmlCode = "CurrentLawAll"
                End If

                Dim lsId As String = ""
                Dim lsSeq As String = ""
                Dim lsNm As String = ""
                Dim lsEfYd As String = ""
                Dim lsCptOfiNm As String = ""
                Dim lsAncNo As String = ""

                Dim lsClsNm As String = ""
                Dim lsAncNoDesc As String = ""

                Dim lsAncYdView As String = ""
                Dim lsEfYdView As String = ""
                Dim lsDocPath As String = ""

                Dim sLsCls As String = ""


                Com.LoadingHelper.ProgressBarPerformStep("")

                Try


                    If LawSearchXmlCode = "CurrentLawAll" Or LawSearchXmlCode = "AdmrulAll" _
                    Or LawSearchXmlCode = "OrdinAll" Then
                        sLsCls = ""
                    ElseIf LawSearchXmlCode = "CurrentLaw" Or LawSearchXmlCode = "Admrul" _
                    Or LawSearchXmlCode = "Ordin" Then
                        sLsCls = OldLawTitle
                    End If


                    HttpRequestObj = Nothing
                    If LawSearchXmlCode = "CurrentLawAll" Or LawSearchXmlCode = "CurrentLaw" Then ''현행법령 전체 검색
                        HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SendLawFileName, HttpWebHelper.HttpWebServerType.ServerURL)
                    ElseIf LawSearchXmlCode = "AdmrulAll" Or LawSearchXmlCode = "Admrul" Then ''행정규칙 전체 검색
                        HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SendAdmrulName, HttpWebHelper.HttpWebServerType.ServerURL)
                    ElseIf LawSearchXmlCode = "OrdinAll" Or LawSearchXmlCode = "Ordin" Then ''자치법규 전체 검색
                        HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SendOrdinName, HttpWebHelper.HttpWebServerType.ServerURL)
                    End If

                    ' The search sends the class label and the law name taken from the title.
                    HttpRequestObj.WebParameter.Add("LS_CLS_NM", sLsCls)        '법령종류 
                    HttpRequestObj.WebParameter.Add("LAW_NAME", LawRevTitleName)        '법령명

                    aDTable = HttpRequestObj.HttpWebRequest

                    Com.LoadingHelper.ProgressBarPerformStep("")

                    ' A missing or empty result table ends with the 검색 결과가 없습니다 message and
                    ' Cancel.
                    If aDTable Is Nothing Then
                        LeHwpCtrl.Dispose()
                        Com.LoadingHelper.LoadingClose()


                        LawEditor.FrameWork.Com.MessageHelper.openMessageBox("검색 결과가 없습니다.")
                        Return DialogResultCancel
                    End If

                    If aDTable.Rows.Count = 0 Then
                        LeHwpCtrl.Dispose()
                        Com.LoadingHelper.LoadingClose()

                        LawEditor.FrameWork.Com.MessageHelper.openMessageBox("검색 결과가 없습니다.")
                        Return DialogResultCancel
                    End If

                    If aDTable.Rows.Count >= 1 Then
                        ' Only the first row is used, so when several laws match the name, the
                        ' server's first one is taken. Admrul results carry no effective date, so
                        ' those two fields stay empty.
                        aDRow = aDTable.Rows(0)

                        lsId = CType(aDRow("LS_ID"), String)
                        lsNm = CType(aDRow("LS_NM"), String)
                        lsAncNo = CType(aDRow("ANC_NO"), String)

                        lsClsNm = CType(aDRow("LS_CLS_NM"), String)
                        lsAncNoDesc = CType(aDRow("ANC_NO_DESC"), String)
                        lsAncYdView = CType(aDRow("ANC_YD_VIEW"), String)

                        If LawSearchXmlCode = "AdmrulAll" Or LawSearchXmlCode = "Admrul" Then
                            lsEfYd = ""
                            lsEfYdView = ""
                        Else
                            lsEfYd = CType(aDRow("EF_YD"), String)
                            lsEfYdView = CType(aDRow("EF_YD_VIEW"), String)
                        End If
                        lsDocPath = CType(aDRow("FILE_PATH"), String)
                        lsCptOfiNm = CType(aDRow("CPT_OFI_NM"), String)
                        lsSeq = CType(aDRow("LSI_SEQ"), String)
                    End If

                Catch ex1 As System.Threading.ThreadAbortException
                Catch ex2 As System.Threading.ThreadInterruptedException
                Catch ex3 As System.NullReferenceException
                    ' A NullReferenceException while reading the result is reported as no result.
                    ' Any other error shows the server-not-working message. Both end with Cancel.
                    LeHwpCtrl.Dispose()
                    Com.LoadingHelper.LoadingClose()
                    LawEditor.FrameWork.Com.MessageHelper.openMessageBox("검색 결과가 없습니다.")
                    Return DialogResultCancel

                Catch ex4 As System.Exception

                    LeHwpCtrl.Dispose()
                    Com.LoadingHelper.LoadingClose()
                    LawEditor.FrameWork.Com.MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex4)
                    Return DialogResultCancel
                End Try

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                workspaceDataList = New LawViewMainList

                ' workspaceDataList now refers to a new workspace. Because it is ByRef, the caller
                ' sees this new object even if a later step returns Cancel.
                workspaceDataList.LawMainDataType = LawMainDataWorkType.기본
                workspaceDataList.IsTestData = IsTestData
                workspaceDataList.LawViewMainLawDataList.LawName = LawRevTitleName
                workspaceDataList.LawViewMainLawDataList.LawANCNO = LawRevTitleNo

                ' The new workspace's schedule date is set to today when empty, or moved up to
                ' today when it lies in the past.
                SetLawANCScheduleDate(workspaceDataList, 3)

                Com.LoadingHelper.ProgressBarPerformStep("현행법령을 가져오고 있습니다.")

                Try
                    ' The download folder is emptied. The Finally recreates it even when the
                    ' delete throws, so the downloads below have a folder to write into.
                    If IO.Directory.Exists(UtilFolder.GetTmpLawDataDownloadFolder()) Then
                        IO.Directory.Delete(UtilFolder.GetTmpLawDataDownloadFolder(), True)
                    End If

                Catch ex1 As System.Threading.ThreadInterruptedException
                Catch ex2 As System.Threading.ThreadAbortException
                Catch ex3 As System.Exception
                    Throw ex3
                Finally
                    IO.Directory.CreateDirectory(UtilFolder.GetTmpLawDataDownloadFolder())
                End Try


                Com.LoadingHelper.ProgressBarPerformStep("작업할 법령 정보를 가져오고 있습니다.")


                Dim lctvc As New LawPGUtilComWork

                Dim lsHistoryLawDocumentXml As String = Nothing

                Try
                    ' The fields are copied from the first result row. LawTopType is fixed per
                    ' search service, not per kind: 법률 for CurrentLaw, 대통령령 for Admrul and 총리부령
                    ' for Ordin. The Admrul branch stores an empty effective date.
                    Select Case LawSearchXmlCode
                        Case "CurrentLawAll", "CurrentLaw"
                            '임시 자료 임으로 자세한 값은 아래에서 가져온다.
                            workspaceDataList.LawViewMainLawDataList.LawLSID = lsId
                            workspaceDataList.LawViewMainLawDataList.LawName = lsNm
                            workspaceDataList.LawViewMainLawDataList.LawType = lctvc.GetLawType(lsClsNm)      'as LAW_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.법률      'as LAW_TOP_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawRevType = NewLawRevType      'as LAW_REV_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawANCDate = lsAncYdView      'as ANC_YN_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawEFDate = lsEfYdView     'as EF_YD_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawANCNO = lsAncNoDesc     'as ANC_NO_DESC
                            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = lsCptOfiNm     'as CPT_OFI_NM
                            workspaceDataList.LawViewMainLawDataList.LawLSISeq = lsSeq     'as LSI_SEQ

                        Case "AdmrulAll", "Admrul"
                            '임시 자료 임으로 자세한 값은 아래에서 가져온다.
                            workspaceDataList.LawViewMainLawDataList.LawLSID = lsId      'as LS_ID
                            workspaceDataList.LawViewMainLawDataList.LawName = lsNm     'as LS_NM
                            workspaceDataList.LawViewMainLawDataList.LawType = lctvc.GetLawType(lsClsNm)     'as LAW_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.대통령령     'as LAW_TOP_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawRevType = NewLawRevType      'as LAW_REV_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawANCDate = lsAncYdView     'as ANC_YN_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawEFDate = String.Empty     'as EF_YD_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawANCNO = lsAncNoDesc     'as ANC_NO_DESC
                            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = lsCptOfiNm     'as CPT_OFI_NM
                            workspaceDataList.LawViewMainLawDataList.LawLSISeq = lsSeq     'as LSI_SEQ


                        Case "OrdinAll", "Ordin"
                            '임시 자료 임으로 자세한 값은 아래에서 가져온다.
                            workspaceDataList.LawViewMainLawDataList.LawLSID = lsId      'as LS_ID
                            workspaceDataList.LawViewMainLawDataList.LawName = lsNm      'as LS_NM
                            workspaceDataList.LawViewMainLawDataList.LawType = lctvc.GetLawType(lsClsNm)      'as LAW_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.총리부령      'as LAW_TOP_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawRevType = NewLawRevType      'as LAW_REV_TYPE
                            workspaceDataList.LawViewMainLawDataList.LawANCDate = lsAncYdView      'as ANC_YN_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawEFDate = lsEfYdView      'as EF_YD_VIEW
                            workspaceDataList.LawViewMainLawDataList.LawANCNO = lsAncNoDesc      'as ANC_NO_DESC
                            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = lsCptOfiNm      'as CPT_OFI_NM
                            workspaceDataList.LawViewMainLawDataList.LawLSISeq = lsSeq     'as LSI_SEQ

                    End Select
                    ' For 제정 and 폐지제정, no current text is fetched. The info XML is built, the body
                    ' entry is added with empty data and the result's path, and OK returns at
                    ' once, so the 부칙, 표, 개정문 and attachment steps below do not run.
                    If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.제정 OrElse workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.폐지제정 Then
                        workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)

                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).LawDataAdd(lsNm, "본문1", True, "", lsDocPath, lsDocPath, LawViewDataFileStateType.원본, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")

                        LeHwpCtrl.Dispose()
                        Com.LoadingHelper.LoadingClose()

                        DialogResultCancel = Windows.Forms.DialogResult.OK

                        Return Windows.Forms.DialogResult.OK
                    End If


                    If LawSearchXmlCode = "CurrentLawAll" Or LawSearchXmlCode = "CurrentLaw" Then

                        Dim bLoadingFile As Boolean
                        UtilLog.DateLog(lsNm & " - " & lsDocPath)
                        bLoadingFile = True
                        ' Downloads the current law to a local file and returns its path. The
                        ' file's extension chooses the branch below.
                        Dim lsHistoryLawDocumentXmlPath As String = UtilHttpWeb.HttpKlawFileDownLoad(lsDocPath, Nothing, bLoadingFile, Nothing)

                        ' The extension of the saved file decides the branch: .xml is stored as
                        ' TEXT_H and .hwp as TEXT. Any other extension cancels the parse.
                        Dim exeName As String = IO.Path.GetExtension(lsHistoryLawDocumentXmlPath)
                        If exeName = ".xml" Then
                            ' For XML results whose path contains "eflawdown", the file is
                            ' downloaded again from the path with "eflaw" in its place, and that
                            ' second file is the one read.
                            If lsDocPath.Contains("eflawdown") Then
                                lsDocPath = lsDocPath.Replace("eflawdown", "eflaw")
                                bLoadingFile = True
                                lsHistoryLawDocumentXmlPath = UtilHttpWeb.HttpKlawFileDownLoad(lsDocPath, Nothing, bLoadingFile, Nothing)
                            End If
                            lsHistoryLawDocumentXml = UtilContents.XmlToString(lsHistoryLawDocumentXmlPath)
                            ' "ERROR" from XmlToString marks a failed read and ends the parse with
                            ' a message and Cancel.
                            If lsHistoryLawDocumentXml = "ERROR" Then
                                LeHwpCtrl.Dispose()
                                Com.LoadingHelper.LoadingClose()
                                LawEditor.FrameWork.Com.MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                                Return DialogResultCancel
                            End If

                            Com.LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")

                            ' The info XML, and with it the usage log, is built only after the
                            ' body text was read, so a failed download sends no log.
                            workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)
                            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).LawDataAdd(lsNm, "본문1", True, lsHistoryLawDocumentXml, lsDocPath, lsDocPath, LawViewDataFileStateType.원본, LawViewDataFileType.TEXT_H, LawRevPartType.카텍고리없음, "")

                        ElseIf exeName = ".hwp" Then

                            Dim LeHwpCtrl1 As New LEHwpEdit
                            Try
                                LeHwpCtrl1.UtilHwp.Open(lsHistoryLawDocumentXmlPath, UtilHwpCtrl.OpenModeType.TOpenCur, False)
                                lsHistoryLawDocumentXml = LeHwpCtrl1.UtilHwp.GetData(False)
                            Finally
                                LeHwpCtrl1.Dispose()
                            End Try
                            If lsHistoryLawDocumentXml = "ERROR" Then
                                LeHwpCtrl.Dispose()
                                Com.LoadingHelper.LoadingClose()
                                LawEditor.FrameWork.Com.MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                                Return DialogResultCancel
                            End If

                            Com.LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")
                            workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)

                            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).LawDataAdd(lsNm, "본문1", True, lsHistoryLawDocumentXml, lsDocPath, lsDocPath, LawViewDataFileStateType.원본, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")

                        Else
                            LeHwpCtrl.Dispose()
                            Com.LoadingHelper.LoadingClose()
                            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
                            Return DialogResultCancel
                        End If


                    Else

                        Dim lsNewLawDocumentXml As String = Nothing
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Try

                            ' Admrul and Ordin texts are fetched directly by GET with a timeout of
                            ' 300000 milliseconds. An "ERROR" reply is turned into an XmlException
                            ' so that it takes the same message path as a parse failure.
                            lsNewLawDocumentXml = UtilHttpWeb.HttpWebRequest(lsDocPath, UtilHttpWeb.HttpWebMethodType.GET, "", 300000, True)

                            If lsNewLawDocumentXml = "ERROR" Then
                                Throw New System.Xml.XmlException
                            End If
                        Catch ex1 As System.Threading.ThreadAbortException
                        Catch ex2 As System.Threading.ThreadInterruptedException
                        Catch ex3 As System.Xml.XmlException

                            LeHwpCtrl.Dispose()
                            Com.LoadingHelper.LoadingClose()
                            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
                            Return DialogResultCancel

                        Catch ex4 As System.Exception

                            LeHwpCtrl.Dispose()
                            Com.LoadingHelper.LoadingClose()
                            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
                            Return DialogResultCancel
                        End Try
                        lsHistoryLawDocumentXml = lsNewLawDocumentXml

                        ' A text whose 조문 element is empty is refused with the not-supported
                        ' message and Cancel.
                        If lsHistoryLawDocumentXml.Contains("<조문></조문>") Then
                            LeHwpCtrl.Dispose()
                            Com.LoadingHelper.LoadingClose()
                            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다. " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")

                            Return DialogResultCancel
                        ElseIf lsHistoryLawDocumentXml = "ERROR" Then
                            Return DialogResultCancel
                        End If


                        Com.LoadingHelper.ProgressBarPerformStep("별표/서식 목록을 가져오고 있습니다.")
                        workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = LawNewFileXmlCreate(workspaceDataList.LawViewMainLawDataList)

                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).LawDataAdd(lsNm, "본문1", True, lsHistoryLawDocumentXml, lsDocPath, lsDocPath, LawViewDataFileStateType.원본, LawViewDataFileType.TEXT_H, LawRevPartType.카텍고리없음, "")

                    End If

                Catch ex1 As System.Threading.ThreadAbortException

                Catch ex2 As System.Threading.ThreadInterruptedException

                Catch ex3 As System.Net.WebException

                    ' A WebException anywhere in the loading step above ends with the
                    ' not-supported message and Cancel. Other exceptions go on to the outer
                    ' handler.
                    LeHwpCtrl.Dispose()
                    Com.LoadingHelper.LoadingClose()
                    LawEditor.FrameWork.Com.MessageHelper.openMessageBox("편집기가 제공하지 않는 법령입니다.  " & vbCrLf & "국가법령정보센터에서 한글파일을 다운로드 후 PC에서 불러오기 기능을 사용하십시오.")
                    Return DialogResultCancel

                Catch ex4 As System.Exception

                    Throw ex4
                End Try

                If workspaceDataList Is Nothing Then
                    LeHwpCtrl.Dispose()
                    Com.LoadingHelper.LoadingClose()
                    Return DialogResultCancel
                End If

                Com.LoadingHelper.ProgressBarPerformStep("부칙 문서를 가져오고 있습니다.")

                ' The original document is stored as the body's 원본, which RevPlanParseTool reads
                ' back when it parses again.
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.원본).HwpData = sData
                If RevPLanAdJoContent.Length > 0 Then
                    ' The 부칙 block gets the 작업중 style and becomes its own entry keyed 부칙. Without
                    ' a block, BasicADContent supplies default 부칙 content.
                    RevPLanAdJoContent = LawUtil.LawAdStyle(RevPLanAdJoContent, LawWorkDetType.작업중, "", False)       ''부칙 문서 스타일 
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.부칙, Nothing).LawDataAdd("", "부칙", True, RevPLanAdJoContent, "", "", LawViewDataFileStateType.없음, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")

                Else

                    LawUtilCom.BasicADContent(workspaceDataList, Nothing)
                End If
                If RevPlanContent.Length > 0 Then
                    ' The 개정요약부칙 block, when found, fills the body entry's 표 slot.
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.표).HwpData = RevPlanContent
                End If

                If LawClause.Length > 0 Then
                    Dim TmpAdcmHwp As New LEHwpEdit
                    Try
                        ' The 본문 block is rebuilt in a template at paper width 180 with style 9
                        ' applied to all of it. The styled 부칙 block is then appended after a
                        ' paragraph break. The result becomes the 개정문 slot, and StyleFactory
                        ' styles that slot in the workspace.
                        TmpAdcmHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.TOpenCur, False)

                        TmpAdcmHwp.UtilHwp.SetHwpPaperWidth(180)

                        TmpAdcmHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
                        TmpAdcmHwp.UtilHwp.InsertData(LawClause)

                        TmpAdcmHwp.UtilHwp.SelectAll()
                        TmpAdcmHwp.UtilHwp.ApplyStyle(9, False)
                        LawClause = TmpAdcmHwp.UtilHwp.GetData(False)
                        If RevPLanAdJoContent.Length > 0 Then
                            ' Cancel clears the select-all before the caret moves to the end for
                            ' the append.
                            TmpAdcmHwp.UtilHwp.Cancel()
                            TmpAdcmHwp.UtilHwp.MovePos(3)
                            TmpAdcmHwp.UtilHwp.InsertEnter(True)
                            TmpAdcmHwp.UtilHwp.InsertData(RevPLanAdJoContent)
                        End If

                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.개정문).HwpData = TmpAdcmHwp.UtilHwp.GetData(False)

                        Dim classNew As New StyleFactory(LawViewType.개정조문, LawWorkDetType.개정문, workspaceDataList, OutDocumentType.전체, False)
                        classNew.onStyle()
                    Catch ex As System.Exception
                        Throw ex
                    Finally
                        TmpAdcmHwp.Dispose()
                    End Try
                End If


                Com.LoadingHelper.ProgressBarPerformStep("작업할 법령 문서를 가져오고 있습니다.")
                '작업중인 데이터에서 조문 가져오기
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                Dim ArrJoData As New Dictionary(Of String, String)


                Try
                    Dim FilserverList As New FileServerLoadUtil(workspaceDataList)

                    Dim aDTableAtFmInfo As DataTable
                    ' Attachments are listed by law ID, sequence and effective date. Only their
                    ' labels, keys and file paths are stored; their data is left empty.
                    aDTableAtFmInfo = FilserverList.GetAtFmInfoList(lsId, lsSeq, lsEfYd)

                    If Not aDTableAtFmInfo Is Nothing Then
                        For Each aDRowAtFmInfo As DataRow In aDTableAtFmInfo.Rows

                            Dim lsBylNodeDesc As String
                            lsBylNodeDesc = UtilString.getBylNodesc(CType(aDRowAtFmInfo("BYL_TABLE_YN"), String), CType(aDRowAtFmInfo("BYL_NO"), String), CType(aDRowAtFmInfo("BYL_CLS_NM"), String))

                            ' BYL_TABLE_YN "Y" puts the row in the 별표별지 view, and any other value
                            ' puts it in the 서식 view. ORI_DOC_YN "Y" gives the state 작업중 and "N"
                            ' gives 없음; rows with any other value are not added.
                            Select Case aDRowAtFmInfo("BYL_TABLE_YN")
                                Case "Y"

                                    Dim strFilPathBeforeTable As String
                                    Dim strFilPathTable As String
                                    Dim ftabcurDocViewSubLabel As String
                                    Dim ftabcurDocViewSubIsOriginal

                                    strFilPathBeforeTable = CType(aDRowAtFmInfo("FILE_PATH_BEFORE"), String)
                                    strFilPathTable = CType(aDRowAtFmInfo("FILE_PATH"), String)
                                    ftabcurDocViewSubLabel = CType(aDRowAtFmInfo("BYL_NM"), String)
                                    ftabcurDocViewSubIsOriginal = aDRowAtFmInfo("ORI_DOC_YN")

                                    If ftabcurDocViewSubIsOriginal = "Y" Then
                                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.별표별지, Nothing).LawDataAdd(ftabcurDocViewSubLabel, lsBylNodeDesc, True, "", strFilPathBeforeTable, strFilPathTable, LawViewDataFileStateType.작업중, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                                    ElseIf ftabcurDocViewSubIsOriginal = "N" Then
                                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.별표별지, Nothing).LawDataAdd(ftabcurDocViewSubLabel, lsBylNodeDesc, True, "", strFilPathBeforeTable, strFilPathTable, LawViewDataFileStateType.없음, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                                    End If

                                Case Else

                                    Dim strFilPathBeforeFm As String
                                    Dim strFilPathFm As String
                                    Dim ftabcurDocViewSubLabel As String
                                    Dim ftabcurDocViewSubIsOriginal

                                    strFilPathBeforeFm = CType(aDRowAtFmInfo("FILE_PATH_BEFORE"), String)
                                    strFilPathFm = CType(aDRowAtFmInfo("FILE_PATH"), String)
                                    ftabcurDocViewSubLabel = CType(aDRowAtFmInfo("BYL_NM"), String)
                                    ftabcurDocViewSubIsOriginal = aDRowAtFmInfo("ORI_DOC_YN")

                                    If ftabcurDocViewSubIsOriginal = "Y" Then
                                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.서식, Nothing).LawDataAdd(ftabcurDocViewSubLabel, lsBylNodeDesc, True, "", strFilPathBeforeFm, strFilPathFm, LawViewDataFileStateType.작업중, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                                    ElseIf ftabcurDocViewSubIsOriginal = "N" Then
                                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.서식, Nothing).LawDataAdd(ftabcurDocViewSubLabel, lsBylNodeDesc, True, "", strFilPathBeforeFm, strFilPathFm, LawViewDataFileStateType.없음, LawViewDataFileType.TEXT, LawRevPartType.카텍고리없음, "")
                                    End If
                            End Select
                        Next

                    End If

                Catch ex1 As System.NullReferenceException

                Catch ex2 As System.Threading.ThreadAbortException

                Catch ex3 As System.Threading.ThreadInterruptedException
                Catch ex4 As System.Exception
                    ' A NullReferenceException while listing attachments is absorbed silently.
                    ' Other errors show the server message. In both cases the method carries on
                    ' and still returns OK.
                    LeHwpCtrl.Dispose()
                    Com.LoadingHelper.LoadingClose()
                    LawEditor.FrameWork.Com.MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex4)
                End Try

                ' In test mode, SetLawTestData then loads server data into the body entry's 현행법령
                ' and 개정문 slots.
                If workspaceDataList.IsTestData = True Then
                    SetLawTestData(workspaceDataList)
                End If

                Com.LoadingHelper.LoadingClose()
                DialogResultCancel = Windows.Forms.DialogResult.OK
                Return Windows.Forms.DialogResult.OK
            End If

            ' Reached only when the 본문 block was not found.
            LeHwpCtrl.Dispose()
            Com.LoadingHelper.LoadingClose()
            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("개정지시문을 찾을 수 없습니다.")
            Return DialogResultCancel

        Catch ex1 As System.Threading.ThreadInterruptedException

        Catch ex2 As System.Threading.ThreadAbortException

        Catch ex As System.Exception
            Throw ex
        Finally
            ' Also runs after every return above, so the loading dialog is closed and the control
            ' disposed on all paths.
            LeHwpCtrl.Dispose()
            Com.LoadingHelper.LoadingClose()
        End Try

        ' Reached after an absorbed thread interrupt and returns Cancel.
        Return DialogResultCancel
    End Function

    ''' <summary>
    ''' Loads server data into the body entry for test use. The current law text goes into the 현행법령
    ''' slot and the revision text into the 개정문 slot, each stored as both HwpData and HwpDataORG.
    ''' The request services are chosen by the three LawTopType values handled here.
    ''' </summary>
    Public Shared Sub SetLawTestData(ByVal workspaceDataList As LawViewMainList)
        Dim LeHwpCtrlTest As New LEHwpEdit
        Try

            Dim TestData As LawViewMainLawDataSub
            TestData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.개정조문, Nothing).GetLawData("")

            Dim HttpRequestObj As HttpWebHelper
            ' The current-law service follows the main law's top type and is queried by law ID and
            ' announcement date.
            Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                Case LawTopType.법률
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlLaw, HttpWebHelper.HttpWebServerType.ServerURL)
                Case LawTopType.대통령령
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlSiRyung, HttpWebHelper.HttpWebServerType.ServerURL)
                Case LawTopType.총리부령
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlBuRyung, HttpWebHelper.HttpWebServerType.ServerURL)
            End Select

            HttpRequestObj.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)
            HttpRequestObj.WebParameter.Add("ANC_YD", workspaceDataList.LawViewMainLawDataList.LawANCDate)

            Dim aDTable As DataTable

            aDTable = HttpRequestObj.HttpWebRequest

            Dim LsDocPath As String
            If aDTable Is Nothing = False Then
                ' The first cell of the first row is the document path. Its download is handled as
                ' in RevPlanParse, with .xml marking the slot TEXT_H and .hwp marking it TEXT.
                LsDocPath = aDTable.Rows(0).Item(0)
                Dim bLoadingFile As Boolean
                Dim lsHistoryLawDocumentXml As String
                bLoadingFile = True
                Dim lsHistoryLawDocumentXmlPath As String = UtilHttpWeb.HttpKlawFileDownLoad(LsDocPath, Nothing, bLoadingFile, Nothing)

                Dim exeName As String = IO.Path.GetExtension(lsHistoryLawDocumentXmlPath)
                If exeName = ".xml" Then
                    If LsDocPath.Contains("eflawdown") Then
                        LsDocPath = LsDocPath.Replace("eflawdown", "eflaw")
                        bLoadingFile = True
                        lsHistoryLawDocumentXmlPath = UtilHttpWeb.HttpKlawFileDownLoad(LsDocPath, Nothing, bLoadingFile, Nothing)
                    End If


                    lsHistoryLawDocumentXml = UtilContents.XmlToString(lsHistoryLawDocumentXmlPath)
                    If lsHistoryLawDocumentXml = "ERROR" Then
                        LawEditor.FrameWork.Com.MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                        Exit Sub
                    End If
                    TestData.LawViewHwpData(LawWorkDetType.현행법령).LawViewDataFileType = LawViewDataFileType.TEXT_H
                ElseIf exeName = ".hwp" Then
                    LeHwpCtrlTest.UtilHwp.Open(lsHistoryLawDocumentXmlPath, UtilHwpCtrl.OpenModeType.TOpenCur, False)

                    lsHistoryLawDocumentXml = LeHwpCtrlTest.UtilHwp.GetData(False)
                    TestData.LawViewHwpData(LawWorkDetType.현행법령).LawViewDataFileType = LawViewDataFileType.TEXT
                End If
                ' The current data and its ORG copy get the same text.
                TestData.LawViewHwpData(LawWorkDetType.현행법령).HwpData = lsHistoryLawDocumentXml
                TestData.LawViewHwpData(LawWorkDetType.현행법령).HwpDataORG = lsHistoryLawDocumentXml

            End If

            Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                Case LawTopType.법률
                    ' A second service, also chosen by top type, returns the revision text for the
                    ' law ID and sequence in its first cell.
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlLawGubun, HttpWebHelper.HttpWebServerType.ServerURL)
                Case LawTopType.대통령령
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlSiRyungGubun, HttpWebHelper.HttpWebServerType.ServerURL)
                Case LawTopType.총리부령
                    HttpRequestObj = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawXmlBuRyungGubun, HttpWebHelper.HttpWebServerType.ServerURL)
            End Select

            HttpRequestObj.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)
            HttpRequestObj.WebParameter.Add("LSI_SEQ", workspaceDataList.LawViewMainLawDataList.LawLSISeq)

            Dim aDtableJ As DataTable
            aDtableJ = HttpRequestObj.HttpWebRequest

            Dim strJdData As String
            strJdData = aDtableJ.Rows(0).Item(0)
            ' LF line ends become CRLF before the text is inserted into the template as plain
            ' text.
            strJdData = strJdData.Replace(vbLf, vbCrLf)

            LeHwpCtrlTest.UtilHwp.Clear()
            LeHwpCtrlTest.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.TOpenCur, False)
            LeHwpCtrlTest.UtilHwp.InsertText(strJdData)

            Dim lawRevPlanAnalyzer As New LawEditor.Biz.Structure.RevCommandParser

            Dim PosListEnd As Integer
            Dim PosParaEnd As Integer
            Dim PosCaretEnd As Integer
            LeHwpCtrlTest.UtilHwp.MoveToEnd()

            LeHwpCtrlTest.UtilHwp.GetPos(PosListEnd, PosParaEnd, PosCaretEnd)
            LeHwpCtrlTest.UtilHwp.MoveToBegin()

            Dim PosListStart2 As Integer
            Dim PosParaStart2 As Integer
            Dim PosCaretStart2 As Integer

            strJdData = LeHwpCtrlTest.UtilHwp.GetText(False)
            ' Paragraphs are read from the start until RevCommandParser classifies one as Normal,
            ' and everything before it is deleted so the text starts at that paragraph. With
            ' paragraphs 0 and 1 not Normal and paragraph 2 Normal, the block 0..1 is removed.
            While (PosParaEnd <> PosParaStart2)

                Dim currPargraphString2 As String = ""
                LeHwpCtrlTest.UtilHwp.GetTextPara(currPargraphString2)
                Dim cmdtype3 As RevCommandDescType = lawRevPlanAnalyzer.getCommandType(currPargraphString2, Nothing)
                If cmdtype3 = RevCommandDescType.Normal Then
                    LeHwpCtrlTest.UtilHwp.SelectBlock(0, PosParaStart2 - 1)
                    LeHwpCtrlTest.UtilHwp.Delete()

                    Exit While
                Else
                    LeHwpCtrlTest.UtilHwp.MoveNextPara()
                    LeHwpCtrlTest.UtilHwp.GetPos(PosListStart2, PosParaStart2, PosCaretStart2)
                End If
            End While
            Dim revisedCmd As New HwpRevisedCommand(workspaceDataList.LawViewMainLawDataList.LawName, workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawRevType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            ' updateCommandTitle works on the trimmed text, using the main law's name and types,
            ' before the data is stored.
            revisedCmd.updateCommandTitle(LeHwpCtrlTest)
            strJdData = LeHwpCtrlTest.UtilHwp.GetData(False)
            TestData.LawViewHwpData(LawWorkDetType.개정문).HwpData = strJdData
            TestData.LawViewHwpData(LawWorkDetType.개정문).HwpDataORG = strJdData


            ' StyleFactory styles the 개정문 slot inside the workspace. The styled text is read back
            ' from TestData and written to both the data and its ORG copy.
            Dim classNew As New StyleFactory(LawViewType.개정조문, LawWorkDetType.개정문, workspaceDataList, OutDocumentType.전체, True)
            classNew.onStyle()
            strJdData = TestData.LawViewHwpData(LawWorkDetType.개정문).HwpData

            TestData.LawViewHwpData(LawWorkDetType.개정문).HwpData = strJdData
            TestData.LawViewHwpData(LawWorkDetType.개정문).HwpDataORG = strJdData

            LeHwpCtrlTest.UtilHwp.SetData(strJdData, False)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
            LeHwpCtrlTest.Dispose()
        End Try

    End Sub

End Class
