' Builds a new law draft by filling one shared LawViewMainLawData with the body text, the law's
' detail fields, an info XML string, the addenda, and the attached tables and forms. The
' constructor binds LawMainData to the workspace list's LawViewMainLawDataList, so every Set
' method writes into that same object. LawDataNewCreate runs these steps in order: body, details,
' info XML, addenda, then tables and forms. It opens and closes a loading dialog only when none
' was already showing. LawDataNewCreateConvert skips the body and detail steps and works with
' whatever the shared data already holds.
Imports System
Imports System.IO
Imports System.Xml
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com

Public Class LawUtilNewCreate
    Public Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList
    ''' <summary>
    ''' Used only as the prefix of the start and end log lines.
    ''' </summary>
    Protected m_class_name As String
    ''' <summary>
    ''' Captured once in the constructor, so assigning workspaceDataList afterwards does not change
    ''' the object these methods write to.
    ''' </summary>
    Private LawMainData As LawViewMainLawData


    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList
        Me.LawMainData = workspaceDataList.LawViewMainLawDataList
        Me.m_class_name = "LawUtilNewCreate"
    End Sub

    ''' <summary>
    ''' 법령안 생성
    ''' </summary>
    ''' <param name="LS_ID"></param>
    ''' <param name="LSI_SEQ"></param>
    ''' <param name="EF_YD"></param>
    ''' <param name="File_Path"></param>
    ''' <remarks></remarks>
    Public Sub LawDataNewCreate(ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String, Optional ByVal File_Path As String = "")
        UtilLog.DateLog(Me.m_class_name & "::LawDataNewCreate() 작업 시작...")
        ' When a dialog is already visible, the caller that opened it owns it, so this method only
        ' advances its progress bar and never closes it.
        Dim bLoad As Boolean = LoadingHelper.Visible
        If bLoad = False Then LoadingHelper.NowLoading("법령안 오픈", "법령을 생성합니다.")
        Try

        '법령의 본문을 가져온다.
        LoadingHelper.ProgressBarPerformStep("법령 본문 데이터를 불러옵니다.")
        ' The body is stored under the LawName held before SetLawDataInfo runs, because that call
        ' later replaces LawName with the server's name.
        Me.SetLawData(LS_ID, LSI_SEQ, EF_YD, File_Path)

        '법령의 기본 데이터를 가져온다.
        LoadingHelper.ProgressBarPerformStep("법령 상세 정보를 불러옵니다.")
        Me.SetLawDataInfo()

        LoadingHelper.ProgressBarPerformStep("법령 상세(XML)을 생성합니다.")
        ' Built after SetLawDataInfo, so the XML reflects the refreshed name, type, dates and
        ' promulgation number.
        LawMainData.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(LawMainData)

        '법령의 부칙을 생성한다.
        LoadingHelper.ProgressBarPerformStep("법령 부칙을 생성합니다.")
        Me.SetADData()

        '법령의 별표서시을 생성한다
        LoadingHelper.ProgressBarPerformStep("법령 별표/서식을 생성합니다.")
        Me.SetATFMData(LS_ID, LSI_SEQ)

        LoadingHelper.ProgressBarPerformStep("법령 생성 완료")

        Finally
        If bLoad = False Then
            LoadingHelper.ProgressBarPerformStep(100, "")
            LoadingHelper.LoadingClose()
        End If
        End Try
        UtilLog.DateLog(Me.m_class_name & "::LawDataNewCreate() 작업 종료...")
    End Sub
    Public Sub LawDataNewCreateConvert(ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String)
        UtilLog.DateLog(Me.m_class_name & "::LawDataNewCreateConvert() 작업 시작...")
        Dim bLoad As Boolean = LoadingHelper.Visible
        If bLoad = False Then LoadingHelper.NowLoading("법령안 오픈", "법령을 생성합니다.")

        LoadingHelper.ProgressBarPerformStep("법령 상세 정보를 불러옵니다.")

        LoadingHelper.ProgressBarPerformStep("법령 상세(XML)을 생성합니다.")
        ' When IsServerExec is True, the existing LawinfoXmlString is kept as is and not rebuilt.
        If workspaceDataList.LawViewMainLawDataList.IsServerExec = False Then LawMainData.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(LawMainData)

        '법령의 부칙을 생성한다.
        LoadingHelper.ProgressBarPerformStep("법령 부칙을 생성합니다.")
        Me.SetADData()

        '법령의 별표서시을 생성한다
        LoadingHelper.ProgressBarPerformStep("법령 별표/서식을 생성합니다.")
        Me.SetATFMData(LS_ID, LSI_SEQ)

        LoadingHelper.ProgressBarPerformStep("법령 생성 완료")
        If bLoad = False Then
            LoadingHelper.ProgressBarPerformStep(100, "")
            LoadingHelper.LoadingClose()
        End If

        UtilLog.DateLog(Me.m_class_name & "::LawDataNewCreateConvert() 작업 종료...")
    End Sub
    ''' <summary>
    ''' 법령의 본문을 가져온다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetLawData(ByVal innn_law_id As String, ByVal innn_law_seq As String, ByVal innn_enfr_date As String, ByVal file_path As String)
        UtilLog.DateLog(Me.m_class_name & "::SetLawData() 작업 시작...")
        Dim FINAL_DOWN_PATH As String
        Dim FINAL_File As String
        Try
            ' A temp HWP name is preset here and is replaced when the file server or the Klaw
            ' download returns a path.
            FINAL_File = UtilFile.GetTempFileName(UtilFile.FileType.HWP)
            Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawFileDownload)

            Dim strResult As New XmlDocument
            Dim lawData As String = ""
            ' A blank or "0" sequence means there is no existing law text, so an empty "본문1" body
            ' is added and the method returns.
            If innn_law_seq.Trim = "" Or innn_law_seq.Trim = "0" Then
                Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).LawDataAdd(Me.LawMainData.LawName, "본문1", True, lawData)
                Exit Sub
            End If
            Dim dt As DataTable
            dt = Nothing
            '새창에서 한번 더 실행되서 경로 넘어올때 변경
            If file_path = "" Then
                helper.WebParameter.Add("LSI_SEQ", innn_law_seq)
                helper.WebParameter.Add("EF_YD", innn_enfr_date)
                dt = helper.HttpWebRequest()

                If Not dt Is Nothing Then
                    ' The download path is the first column of the first row; if no table comes
                    ' back, the path stays unset and the check below exits.
                    FINAL_DOWN_PATH = dt.Rows(0)(0)
                End If
            Else
                FINAL_DOWN_PATH = file_path
            End If

            ' Leaving here adds no body entry at all, unlike the empty body added for a zero
            ' sequence.
            If String.IsNullOrEmpty(FINAL_DOWN_PATH) Then Exit Sub

            ' The file server is asked for the original body only when the ID, sequence and date
            ' all have content.
            If innn_law_id.hasContents And innn_law_seq.hasContents And innn_enfr_date.hasContents Then FINAL_File = FileServerLoadUtil.downloadLEOriginalBodyDownload(Me.LawMainData.LawTopType, innn_law_id, innn_law_seq, innn_enfr_date)
            ' The Klaw download into "/liclaw/<id>" is used only when the file server call
            ' returned an empty path.
            If (String.IsNullOrEmpty(FINAL_File) = True) Then
                FINAL_File = UtilHttpWeb.HttpKlawFileDownLoad(FINAL_DOWN_PATH, "/liclaw/" & innn_law_id, True)
            End If
            '원본 파일 경로가 있을경우
            If Path.GetExtension(FINAL_File) = ".hwp" Then
                Using HwpPrve As New LEHwpEdit
                    Try
                        HwpPrve.UtilHwp.Open(FINAL_File, UtilHwpCtrl.OpenModeType.ReadOnly, False)
                        lawData = HwpPrve.UtilHwp.GetData(False)
                    Catch ex1 As Threading.ThreadInterruptedException
                    Catch ex As Threading.ThreadAbortException
                    Catch ex As Exception
                        ' Thread interrupts and aborts are swallowed here, which leaves lawData
                        ' empty; all other errors are rethrown.
                        Throw ex
                    Finally
                    End Try
                End Using
                Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).LawDataAdd(Me.LawMainData.LawName, "본문1", True, lawData)
            Else
                If FINAL_DOWN_PATH.Contains("eflawdown") = True Then
                    '기본 url이 변경되서 변경된 url이 아니면 변경해준다.
                    FINAL_DOWN_PATH = FINAL_DOWN_PATH.Replace("eflawdown", "eflaw")
                End If
                ' The XML is downloaded again from the rewritten URL, not taken from the file
                ' found above.
                FINAL_File = UtilHttpWeb.HttpKlawFileDownLoad(FINAL_DOWN_PATH, "/liclaw/" & innn_law_id, True)
                UtilContents.loadXml(strResult, FINAL_File)
                lawData = strResult.OuterXml
                ' Only this branch tags the entry as Xml; the HWP branch keeps the default file
                ' type.
                Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).LawDataAdd(Me.LawMainData.LawName, "본문1", True, lawData, File_Type:=LawViewDataFileType.Xml)
            End If

        Catch ex As Exception
            ' Any failure in this method reaches the caller as this fixed message, and the
            ' original exception is dropped.
            Throw New LawEditor.FrameWork.Com.ExceptionLaw("본문(XML)을 로드하는데 실패하였습니다. 다시 시도하세요.")
        End Try

        UtilLog.DateLog(Me.m_class_name & "::SetLawData() 작업 완료...")
    End Sub
    ''' <summary>
    ''' This overload loads the body from a given URL only while the law list has no body yet, so
    ''' repeated calls do not add duplicates.
    ''' </summary>
    Public Sub SetLawData(ByVal FILE_PATH As String)
        Dim LawNm As String = Me.LawMainData.LawName
        Dim strContents As String = Nothing
        If Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).GetLawData("") Is Nothing Then
            Dim FinalFileDownLoadPath As String = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , True)
            If String.IsNullOrEmpty(FinalFileDownLoadPath) Then Throw New ExceptionLaw("본문 다운로드 데이터 오류입니다.")

            ' Extensions other than .xml and .hwp add nothing, and the method returns with no
            ' error.
            Select Case Path.GetExtension(FinalFileDownLoadPath)
                Case ".xml"
                    ' A URL still using "eflawdown" is rewritten and downloaded a second time, and
                    ' the first download is discarded.
                    If FILE_PATH.Contains("eflawdown") = True Then
                        FILE_PATH = FILE_PATH.Replace("eflawdown", "eflaw")
                        FinalFileDownLoadPath = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , True)
                    End If
                    strContents = XmlToString(FinalFileDownLoadPath)
                    ' The source URL is passed as both the before path and the after path of the
                    ' entry.
                    Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).LawDataAdd(LawNm, "본문1", True, strContents, FILE_PATH, FILE_PATH, File_Type:=LawViewDataFileType.Xml)
                Case ".hwp"
                    Using HwpPrve As New LEHwpEdit
                        Try
                            HwpPrve.UtilHwp.Open(FinalFileDownLoadPath, UtilHwpCtrl.OpenModeType.ReadOnly, False)
                            strContents = HwpPrve.UtilHwp.GetData(False)
                        Catch ex1 As Threading.ThreadInterruptedException
                        Catch ex As Threading.ThreadAbortException
                        Catch ex As Exception
                            Throw ex
                        Finally
                        End Try
                    End Using
                    Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.Law).LawDataAdd(LawNm, "본문1", True, strContents, FILE_PATH, FILE_PATH)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' 법령 상세 정보를 가져온다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetLawDataInfo()
        ' Without an LS ID there is nothing to query, so the current detail fields are kept.
        If LawMainData.LawLSID.Trim.Length = 0 Then Exit Sub
        Try
            Dim helper As HttpWebHelper = Nothing
            Dim dt As DataTable = Nothing

            helper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawViewSmly)
            helper.WebParameter.Add("LS_ID", LawMainData.LawLSID)
            helper.WebParameter.Add("LSI_SEQ", LawMainData.LawLSISeq)
            helper.WebParameter.Add("EF_YD", LawMainData.LawEFDate)
            helper.WebParameter.Add("ANC_NO", LawMainData.LawANCNO)
            dt = helper.HttpWebRequest()

            '정상적인 데이터 인지 확인
            If dt Is Nothing Then Throw New ExceptionLaw("법령 상세 정보 생성 에러 : 관리자에게 문의 하세요.")

            ' Every detail field is overwritten from the first returned row, including LawLSISeq
            ' and LawEFDate, which were sent as parameters.
            LawMainData.LawLSID = dt.Rows(0)("LS_ID")
            ' Line breaks are stripped so that a name wrapped by the server becomes a single line.
            LawMainData.LawName = dt.Rows(0)("LS_NM_KO").ToString().Replace(vbNewLine, "")
            Dim typeName As String = dt.Rows(0)("LS_CLS_NM")

            ' The law type is mapped only from a non-empty class name.
            If typeName.Length > 0 Then LawMainData.LawType = UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(LawType), typeName)
            ' LawTopType is set only when the mapped type is not Undefine, so an unknown class
            ' name leaves the previous top type in place.
            If typeName.Length > 0 And LawMainData.LawType <> LawType.Undefine Then LawMainData.LawTopType = UtilLawTypeNameCode.GetLawTypeLawTopType(typeName)
            LawMainData.LawANCDate = dt.Rows(0)("ANC_YD_VIEW")
            LawMainData.LawEFDate = dt.Rows(0)("EF_YD_VIEW")
            LawMainData.LawANCNO = dt.Rows(0)("ANC_NO_DESC") '제개정구분/공포번호
            LawMainData.LawCPTOFINM = dt.Rows(0)("CPT_OFI_NM")
            LawMainData.LawLSISeq = dt.Rows(0)("LSI_SEQ")
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Sub SetADData()
        If Not Me.LawMainData Is Nothing Then
            ' The loader is built from the workspace list's object, which is the same instance as
            ' LawMainData unless workspaceDataList was reassigned.
            Dim MajAD As New ADEditorBase(workspaceDataList.LawViewMainLawDataList)
            Dim strContents As String = MajAD.ADBaseDocContentLoad

            ' The addendum entry has an empty name, is labelled "부칙", and is marked Create.
            Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.AD).LawDataAdd("", "부칙", True, strContents, "", "", LawViewDataFileStateType.Create)
        End If
    End Sub

    Public Sub SetATFMData(ByVal LS_ID As String, ByVal LSI_SEQ As String)
        Dim aInfoList As DataTable

        Dim clsComm As New FileServerLoadUtil(workspaceDataList)
        ' A missing info table means the law has no tables or forms, and the method returns
        ' without adding anything.
        aInfoList = clsComm.GetAtFmInfoList(LS_ID, LSI_SEQ)
        Dim strBYL_CLS_NM As String ' '별지 구분
        Dim strBYL_Line_Desc As String

        If aInfoList Is Nothing Then Exit Sub
        Dim drRow As DataRow
        For Each drRow In aInfoList.Rows '별표/서식
            strBYL_CLS_NM = drRow("BYL_CLS_NM")
            ' The display label is built from the table flag, the number and the class name.
            strBYL_Line_Desc = UtilString.getBylNodesc(drRow("BYL_TABLE_YN"), drRow("BYL_NO"), strBYL_CLS_NM)

            ' Rows flagged "Y" go to the ATFM list and rows flagged "N" go to the AFFM list; any
            ' other flag value is skipped.
            Select Case drRow("BYL_TABLE_YN")
                Case "Y"
                    Dim strFILE_PATH_BEFORE As String = drRow("FILE_PATH_BEFORE")
                    Dim strFILE_PATH As String = drRow("FILE_PATH")
                    Dim strBYL_NM As String = drRow("BYL_NM")

                    ' ORI_DOC_YN "Y" marks an entry Match and "N" marks it Create; entries get no
                    ' content here, only their before and after file paths.
                    Select Case drRow("ORI_DOC_YN")
                        Case "Y"
                            Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.ATFM).LawDataAdd(strBYL_NM, strBYL_Line_Desc, True, "", strFILE_PATH_BEFORE, strFILE_PATH, LawViewDataFileStateType.Match)
                        Case "N"
                            Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.ATFM).LawDataAdd(strBYL_NM, strBYL_Line_Desc, True, "", strFILE_PATH_BEFORE, strFILE_PATH, LawViewDataFileStateType.Create)
                    End Select
                Case "N"
                    Dim strFILE_PATH_BEFORE As String = drRow("FILE_PATH_BEFORE")
                    Dim strFILE_PATH As String = drRow("FILE_PATH")
                    Dim strBYL_NM As String = drRow("BYL_NM")

                    Select Case drRow("ORI_DOC_YN")
                        Case "Y"
                            Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.AFFM).LawDataAdd(strBYL_NM, strBYL_Line_Desc, True, "", strFILE_PATH_BEFORE, strFILE_PATH, LawViewDataFileStateType.Match)
                        Case "N"
                            Call Me.LawMainData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.AFFM).LawDataAdd(strBYL_NM, strBYL_Line_Desc, True, "", strFILE_PATH_BEFORE, strFILE_PATH, LawViewDataFileStateType.Create)
                    End Select
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads a downloaded XML file and returns its OuterXml; a malformed or absent document becomes
    ''' ExceptionLaw, while other exceptions propagate unchanged.
    ''' </summary>
    Private Function XmlToString(ByVal FinalFileDownLoadPath As String) As String
        Dim strContents As String = ""
        Dim xmlDoc As New XmlDocument

        Try
            UtilContents.loadXml(xmlDoc, FinalFileDownLoadPath)
        Catch ex As XmlException
            Throw New LawEditor.FrameWork.Com.ExceptionLaw("본문이 존재 하지 않습니다.")
        End Try

        strContents = xmlDoc.OuterXml

        Return strContents
    End Function
End Class
