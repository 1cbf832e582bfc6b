' Moves law documents between the file server and the local PC. Server-relative paths are built
' from the law type and the work type. Downloads are saved to a local file, read either through an
' LEHwpEdit control or as UTF-8 text, and the local copy is then deleted. Uploads go the other
' way: content is saved under Application.StartupPath\tmp, posted with an UPLOAD_2 request, and
' then updateStyledHwpCompleted tells the server which styled file now exists. The path helpers
' are shared by every download and upload, so changing them moves where all of these files are
' read and written. Many methods log exceptions through UtilLog.DateLog instead of throwing, so
' their callers get an empty string or Nothing when something fails.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Only GetAtFmInfoList uses the workspace list passed to the constructor. Every other member is
''' Shared and can be called without an instance.
''' </summary>
Public Class FileServerLoadUtil
    '20140313 LawMainData를 LawViewMainList 로 변경
    Private workspaceDataList As LawViewMainList

    Sub New(ByVal workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList
    End Sub

    '법령 개정이유 부칙 데이타
    Public Function GetAtFmInfoList(ByVal LS_ID As String, ByVal LSI_SEQ As String, _
                                    Optional ByVal EF_YD As String = Nothing) As DataTable

        ' Requests the attachment-from info for one law version and returns it as a DataTable.
        ' LAW_TYPE holds the law type description, and it is an empty string when no workspace or
        ' law data list was supplied. EF_YD is sent only when the caller passes one. TEST_YN is Y
        ' only for workspace test data and N in every other case, including a missing workspace.
        Dim wh_www As HttpWebHelper
        Dim sLawType As String = ""

        If workspaceDataList IsNot Nothing AndAlso _
        workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
            sLawType = UtilContents.getLawTopTypeDesc(workspaceDataList.LawViewMainLawDataList.LawTopType)
        End If

        wh_www = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_ATCH_FROM_INFO_NON_TEST, HttpWebHelper.HttpWebServerType.LE_WAS)
        wh_www.WebParameter.Add("LS_ID", LS_ID)
        wh_www.WebParameter.Add("LSI_SEQ", LSI_SEQ)
        wh_www.WebParameter.Add("LAW_TYPE", sLawType)

        If EF_YD IsNot Nothing Then
            wh_www.WebParameter.Add("EF_YD", EF_YD)
        End If

        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.IsTestData Then
            wh_www.WebParameter.Add("TEST_YN", "Y")
        Else
            wh_www.WebParameter.Add("TEST_YN", "N")
        End If
        ' The table is returned as received, with no check for Nothing or for zero rows. No Try
        ' wraps the request, so a request error reaches the caller.
        Dim userData As DataTable = wh_www.HttpWebRequest()

        Return userData
    End Function

    ''' <summary>
    ''' 파일서버에 저장될 문서의 타입에 따른 디렉토리 경로를 반환한다.
    ''' </summary>
    ''' <param name="lawType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getStyleSavedFilePath(ByVal lawType As LawEditor.FrameWork.Com.LawTopType, _
                                                 ByVal workType As LawEditor.FrameWork.Com.LawMainDataWorkType) As String
        ' Any work type other than File or PG, including the default 0 of callers, maps to
        ' plan/. For example, PG with AL gives "pg/adm/".
        Dim sPath As String = ""
        ' The work-type folder comes first and the law-type folder is appended after it. The
        ' result therefore always has two segments ending in a slash, such as file/lsi/, and
        ' callers append the file name directly.
        If workType = LawMainDataWorkType.File Then
            sPath = "file/"
        ElseIf workType = LawMainDataWorkType.PG Then
            sPath = "pg/"
        Else
            sPath = "plan/"
        End If

        sPath &= getStyleSavedLawType(lawType)
        Return sPath
    End Function

    ''' <summary>
    ''' 생성된 법령 문서타입을 반환한다.
    ''' </summary>
    ''' <param name="lawType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getStyleSavedLawType(ByVal lawType As LawEditor.FrameWork.Com.LawTopType) As String
        ' Callers prepend either a work-type folder or style/bpart/ to this value.
        Dim sLawType As String = ""
        ' Any law type other than AL or ADR maps to lsi/. The result always ends in a slash so
        ' that a file name can be appended directly.
        If lawType = LawTopType.AL Then
            sLawType &= "adm/"
        ElseIf lawType = LawTopType.ADR Then
            sLawType &= "ord/"
        Else
            sLawType &= "lsi/"
        End If

        Return sLawType
    End Function


    '''<summary>
    ''' 기존 LE 의 법령, 행정규칙, 자치법규에 대한 법령 파일 서버 다운로드 주소를 반환한다.
    ''' 2014.08.13
    ''' </summary>
    ''' <param name="lawType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getLEOriginalLawtypePath(ByVal lawType As LawEditor.FrameWork.Com.LawTopType) As String
        ' Same mapping as getStyleSavedLawType but without the trailing slash, e.g. ADR gives
        ' "ord", which callers join with "/".
        Dim sLawType As String = "lsi"
        If lawType = LawTopType.AL Then
            sLawType = "adm"
        ElseIf lawType = LawTopType.ADR Then
            sLawType = "ord"
        End If
        Return sLawType
    End Function

    ''' <summary>
    ''' Downloads the original body of one law version to a local file and returns that local path.
    ''' The .hwp file is tried first. The .xml file is tried only when the first download returns
    ''' Nothing or an empty path. For example, LS_ID 100, LSI_SEQ 2 and EF_YD 3 for an AL law try
    ''' original/adm/BODY/100_2_3.hwp and then original/adm/BODY/100_2_3.xml. Unlike the other
    ''' download methods, this one neither reads nor deletes the local file, so the caller owns it.
    ''' </summary>
    Public Shared Function downloadLEOriginalBodyDownload(ByVal lawType As LawEditor.FrameWork.Com.LawTopType, ByVal LS_ID As String, _
                                                    ByVal LSI_SEQ As String, ByVal EF_YD As String) As String

        Dim sDirPath = "original/" & getLEOriginalLawtypePath(lawType) & "/" & "BODY"
        Dim sFileName = LS_ID & "_" & LSI_SEQ & "_" & EF_YD

        Dim fileName As String = ""

        Try

            fileName = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sDirPath & "/" & sFileName & ".hwp", Nothing, Nothing)

            If fileName Is Nothing OrElse fileName.Length = 0 Then
                fileName = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sDirPath & "/" & sFileName & ".xml", Nothing, Nothing)
            End If

        Catch ex As Exception
            ' A failure in either download is logged, and the path obtained so far is returned,
            ' which may be empty.
            UtilLog.DateLog(ex)
        End Try

        Return fileName
    End Function

    '법령,행정규칙,자치법규 파일포맷 문서 다운로드(hwp)
    'WorkTyple 에 관련 없음. 법령 원본에 대한 html  다운로드
    Public Shared Function downloadHwpFromServer(ByVal args As Hashtable, ByVal rspn As String) As String
        ' Downloads the file described by args and rspn, opens it read-only in a throwaway
        ' LEHwpEdit, and returns its content from GetData(False). An empty string is returned when
        ' the download gives no file or any step fails.
        Dim sTxt As String = ""
        Dim hwpEditor As LEHwpEdit = Nothing
        Dim fileName As String = ""
        Try
            hwpEditor = New LEHwpEdit

            fileName = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(args, rspn)
            If fileName.Length > 0 Then

                hwpEditor.UtilHwp.Open(fileName, UtilHwpCtrl.OpenModeType.modeReadOnly, False)

                ' The paper width is set before GetData, so the returned data carries that width.
                ' The HWP reads in downloadLEOriginalBodyContents and downloadStyledHwpFromServer
                ' set the same value.
                Call hwpEditor.UtilHwp.SetHwpPaperWidth(180)

                sTxt = hwpEditor.UtilHwp.GetData(False)

                Call hwpEditor.UtilHwp.Clear()
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            ' The Finally runs on success, on failure and on an early exit. It disposes the editor
            ' and removes the local downloaded copy, so no downloaded file is left on disk.
            If hwpEditor IsNot Nothing Then hwpEditor.Dispose()

            If System.IO.File.Exists(fileName) Then
                System.IO.File.Delete(fileName)
            End If
        End Try
        Return sTxt
    End Function


    '기본 LE2 정보 문서 다운로드
    Public Shared Function downloadLEOriginalBodyContents(ByVal lawType As LawEditor.FrameWork.Com.LawTopType, ByVal LS_ID As String, _
                                                    ByVal LSI_SEQ As String, ByVal EF_YD As String, ByRef lawBody_FilePath As String, _
                                                        Optional onlyUseHwp As Boolean = False) As String

        ' Returns the original body of one law version as text and reports through
        ' lawBody_FilePath which local file was used. The .hwp file is read through the HWP
        ' control. When that file is missing, the .xml file is downloaded and decoded as UTF-8
        ' instead, unless onlyUseHwp is True, in which case Nothing is returned.
        Dim sDirPath As String = "original/" & getLEOriginalLawtypePath(lawType) & "/" & "BODY"
        Dim sFileName = LS_ID & "_" & LSI_SEQ & "_" & EF_YD
        Dim sTXML As String = ""
        Dim hwpEditor As LEHwpEdit = Nothing
        Try
            hwpEditor = New LEHwpEdit()

            lawBody_FilePath = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sDirPath & "/" & sFileName & ".hwp", Nothing, Nothing)
            If lawBody_FilePath IsNot Nothing AndAlso lawBody_FilePath.Length > 0 Then
                hwpEditor.UtilHwp.Open(lawBody_FilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                Call hwpEditor.UtilHwp.SetHwpPaperWidth(180)

                sTXML = hwpEditor.UtilHwp.GetData(False)
                Call hwpEditor.UtilHwp.Clear()

            Else
                ' Before any xml download happens, lawBody_FilePath holds the server-relative xml
                ' path, such as original/lsi/BODY/100_2_3.xml. That path is what the caller sees
                ' when onlyUseHwp makes the method return early.
                lawBody_FilePath = sDirPath & "/" & sFileName & ".xml"
                If onlyUseHwp = True Then
                    Return Nothing
                End If
                'hwp 가 없을 경우 원본을 찾아본다.
                lawBody_FilePath = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sDirPath & "/" & sFileName & ".xml", Nothing, Nothing)

                ' A local xml file is read only when its path is non-empty. When both downloads
                ' give nothing, the result stays an empty string.
                If lawBody_FilePath.Length > 0 Then
                    Dim bArrXML() As Byte = Nothing
                    If UtilFile.ReadFile(lawBody_FilePath, bArrXML) = False Then Return False

                    sTXML = System.Text.Encoding.UTF8.GetString(bArrXML)

                End If

            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            If hwpEditor IsNot Nothing Then hwpEditor.Dispose()

            ' Whichever local file was used is deleted on every exit path. The path returned
            ' through lawBody_FilePath therefore no longer exists afterwards, and only the
            ' returned text is usable.
            If System.IO.File.Exists(lawBody_FilePath) Then
                System.IO.File.Delete(lawBody_FilePath)
            End If
        End Try
        Return sTXML
    End Function


    '파일서버로 부터 조번 단위 데이타 파일에 직렬화한 파일을 다운로드 한다.
    '파일서버 -> 로컬피씨
    Public Shared Function downloadBodyPartObjFromServer(ByVal lawType As LawTopType, _
                                                         ByVal bodyObjFileName As String) As String
        ' Returns the local path of the downloaded body-part file, or an empty string when the
        ' download throws. The file is left on disk for the caller to read and delete, as
        ' downloadBodyStructObject does.
        Dim sFilePath As String = ""
        Try
            ' e.g. an ADR law with file 100_2_3.xml is fetched from style/bpart/ord/100_2_3.xml.
            Dim sServerFilePath As String = "style/bpart/" & getStyleSavedLawType(lawType) & bodyObjFileName
            sFilePath = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sServerFilePath, bodyObjFileName, Nothing)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        Return sFilePath
    End Function

    '파일서버로 부터 조번 데이타 파일을 다운로드 하여 조번 단위 객체로 생성한다.
    Public Shared Function downloadBodyStructObject(ByVal lawTopType As LawTopType, _
                                                    ByVal ls_id As String, ByVal lsi_seq As String, _
                                                    ByVal ef_yd As String, ByRef xmlContents As String) As bodyPartContexts

        ' Downloads the xml for one law version from style/bpart, reads it as UTF-8 into
        ' xmlContents, and parses it with XMLDocParser into a bodyPartContexts. Nothing is
        ' returned when the download, the read or the parse gives nothing. xmlContents still holds
        ' whatever text was read, so a caller can look at the raw xml even when parsing gave no
        ' object.
        Dim sFileName = ls_id & "_" & lsi_seq & "_" & ef_yd & ".xml"
        Dim sFilePath As String = downloadBodyPartObjFromServer(lawTopType, sFileName) '파일서버 저장된 파일 경로.

        If sFilePath IsNot Nothing AndAlso sFilePath.Trim.Length > 0 Then
            If UtilFile.ReadFileUTF8(sFilePath, xmlContents) AndAlso xmlContents IsNot Nothing AndAlso xmlContents.Trim.Length > 0 Then
                Dim parser As New XMLDocParser
                Dim out As bodyPartContexts = parser.toLawPartObject(xmlContents)

                If out IsNot Nothing Then
                    Try
                        ' The local copy is removed only on the success path, just before the
                        ' parsed object is returned.
                        If System.IO.File.Exists(sFilePath) Then 'Local file
                            UtilFile.DeleteFile(sFilePath)
                        End If
                        Return out
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        Return Nothing
    End Function

    '조번 객체를 직렬화 하여 xml 데이타로 변환하여 파일서버에 업로드 한다.
    Public Shared Sub updateBodyStructObject(ByVal lawMainCont As bodyPartContexts, ByVal lawTopType As LawTopType, _
                         ByVal ls_id As String, ByVal lsi_seq As String, ByVal ef_yd As String)
        ' Serialises the body-part object with toXml, writes it to tmp under the startup folder,
        ' uploads it to style/bpart, and then sets the Struct flag on the server. Nothing happens
        ' when lawMainCont is Nothing. When the local write fails, neither the upload nor the flag
        ' update runs. The file name follows the same LS_ID_LSI_SEQ_EF_YD.xml pattern that
        ' downloadBodyStructObject reads, so a later download finds this upload.
        Dim sFileName = ls_id & "_" & lsi_seq & "_" & ef_yd & ".xml"
        If lawMainCont IsNot Nothing Then
            Dim sFilePath As String = String.Format("{0}\tmp\{1}", Application.StartupPath, sFileName)
            Dim sContents As String = lawMainCont.toXml()

            If UtilFile.WriteFile(sFilePath, sContents) Then
                uploadBodyPartObjToServer(lawTopType, sFilePath)
                ' uploadBodyPartObjToServer logs its own errors and does not throw, so this call
                ' runs whether or not the upload succeeded.
                FileServerLoadUtil.updateStyledHwpCompleted(lawTopType, ls_id, lsi_seq, ef_yd, LawMainDataWorkType.Struct)
            End If
        End If
    End Sub


    '5건에 조번 단위 데이타를 파일서버로 업로드한다.
    Public Shared Sub uploadBodyPartObjToServer(ByVal lawType As LawTopType, _
                                                    ByVal localFilePath As String)

        Try
            ' file_path carries only the folder, such as style/bpart/lsi/, and no file name. The
            ' local file is deleted in the Finally whether or not the upload succeeded, so callers
            ' must not reuse localFilePath afterwards.
            Dim sServerFilePath As String = "style/bpart/" & getStyleSavedLawType(lawType)

            Dim wh_www As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPLOAD_2, HttpWebHelper.HttpWebServerType.LE_WAS)
            wh_www.WebParameter.Add("upload_target", "/le3")
            wh_www.WebParameter.Add("file_path", sServerFilePath)
            wh_www.HttpWebUpLoadParam(localFilePath)

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally

            If File.Exists(localFilePath) Then
                UtilFile.DeleteFile(localFilePath)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 법령파일,기안문 파일 다운로드
    ''' </summary>
    ''' <param name="lawType"></param>
    ''' <param name="LS_ID"></param>
    ''' <param name="LSI_SEQ"></param>
    ''' <param name="EF_YD"></param>
    ''' <param name="workType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function downloadStyledHwpFromServer(ByVal lawType As LawEditor.FrameWork.Com.LawTopType, _
                                                        ByVal LS_ID As String, _
                                                        ByVal LSI_SEQ As String, _
                                                        ByVal EF_YD As String, _
                                                        Optional ByVal workType As LawEditor.FrameWork.Com.LawMainDataWorkType = 0) As String
        ' Downloads a styled HWP file from style/ followed by the work-type and law-type folders,
        ' and returns its content from GetData(False). An empty string is returned when nothing is
        ' downloaded or any step fails. The local copy is deleted on every path.
        Dim sTxt As String = ""

        Dim sName = LS_ID & "_" & LSI_SEQ & "_" & EF_YD & ".hwp"
        Dim sPath As String = ""


        Dim hwpEditor As LEHwpEdit = Nothing
        Dim fileName As String = ""

        Try
            hwpEditor = New LEHwpEdit

            sPath = "style/"
            ' e.g. AL with File and name 100_2_3.hwp gives style/file/adm/100_2_3.hwp.
            sPath &= getStyleSavedFilePath(lawType, workType)
            sPath &= sName

            fileName = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(sPath, sName, Nothing)
            If fileName.Length > 0 Then

                hwpEditor.UtilHwp.Open(fileName, UtilHwpCtrl.OpenModeType.modeReadOnly, False)

                Call hwpEditor.UtilHwp.SetHwpPaperWidth(180)

                sTxt = hwpEditor.UtilHwp.GetData(False)

                Call hwpEditor.UtilHwp.Clear()
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            If hwpEditor IsNot Nothing Then hwpEditor.Dispose()

            If System.IO.File.Exists(fileName) Then
                System.IO.File.Delete(fileName)
            End If
        End Try
        Return sTxt
    End Function

    '조번 데이타를 파일싲버로 업로드.
    Public Shared Sub uploadStyledHwpToServer(ByVal lawType As LawEditor.FrameWork.Com.LawTopType, _
                                                ByVal LS_ID As String, _
                                                ByVal LSI_SEQ As String, _
                                                ByVal EF_YD As String, _
                                                ByVal bodyHwpData As String, _
                                                Optional ByVal workType As LawEditor.FrameWork.Com.LawMainDataWorkType = 0)
        ' Loads bodyHwpData into a fresh HWP control and saves it to tmp under the startup folder
        ' as LS_ID_LSI_SEQ_EF_YD.hwp. It then uploads the file into the same style folder that
        ' downloadStyledHwpFromServer reads from, and finally sets the matching saved flag through
        ' updateStyledHwpCompleted.
        Dim sName = LS_ID & "_" & LSI_SEQ & "_" & EF_YD & ".hwp"
        Dim localFilePath As String = Application.StartupPath & "\tmp\" & sName
        Dim serverPath As String = ""
        Dim hwpEdit As New LEHwpEdit
        Try
            serverPath = "style/"
            serverPath &= getStyleSavedFilePath(lawType, workType)

            Call hwpEdit.UtilHwp.SetData(bodyHwpData, False)

            ' The check is made on the plain text. A document whose visible text trims to fewer
            ' than 20 characters is skipped even if it holds formatting or objects. Exit Sub still
            ' runs the Finally, which disposes the control.
            If hwpEdit.UtilHwp.GetText(False).Trim().Length < 20 Then ' 내용이 없는 경우 업로드 하기않는다.
                '빈내용을 업로드 하지않는다.
                Exit Sub
            End If

            Call hwpEdit.UtilHwp.SaveAs(localFilePath)

            Dim wh_www As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPLOAD_2, HttpWebHelper.HttpWebServerType.LE_WAS)
            wh_www.WebParameter.Add("upload_target", "/le3")
            wh_www.WebParameter.Add("file_path", serverPath)
            wh_www.HttpWebUpLoadParam(localFilePath)

            '조번 파일 서버 업로드 완료.
            updateStyledHwpCompleted(lawType, LS_ID, LSI_SEQ, EF_YD, workType)

        Catch ex As Exception
            ' A failed save or upload is logged and skips the flag update, because that call comes
            ' after the upload in the same Try.
            UtilLog.DateLog(ex)
        Finally
            hwpEdit.Dispose()
            If File.Exists(localFilePath) Then
                UtilFile.DeleteFile(localFilePath)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 조문별목적  완료 후 파일 서버 업로드
    ''' </summary>
    ''' <param name="joHwpData">조문 hwp data</param>
    ''' <param name="LS_ID">법령일력번호</param>
    ''' <param name="LSI_SEQ">법령 일련번호</param>
    ''' <param name="EF_YD">공포번호</param>
    ''' <param name="index_desc">조문 index desc 조문순, 항번호 순</param>
    ''' <remarks></remarks>
    Public Shared Sub uploadJoObjectHwpToServer(ByVal joHwpData As String,
                                                ByVal LS_ID As String,
                                                ByVal LSI_SEQ As String,
                                                ByVal EF_YD As String,
                                                ByVal index_desc As String)

        ' Uploads the HWP data of one article to style/object/lsi/ under the name
        ' LS_ID_LSI_SEQ_EF_YD_index_desc.hwp; for example, index_desc 1 gives 100_2_3_1.hwp. The
        ' folder is fixed to lsi whatever the law type. Unlike uploadStyledHwpToServer, this
        ' method updates no server flag.
        Dim sName = LS_ID & "_" & LSI_SEQ & "_" & EF_YD & "_" & index_desc & ".hwp"
        Dim localFilePath As String = Application.StartupPath & "\tmp\" & sName
        Dim serverPath As String = ""
        Dim hwpEdit As New LEHwpEdit
        Try
            serverPath = "style/object/lsi/"

            Call hwpEdit.UtilHwp.SetData(joHwpData, False)

            If hwpEdit.UtilHwp.GetText(False).Trim().Length < 20 Then ' 내용이 없는 경우 업로드 하기않는다.
                '빈내용을 업로드 하지않는다.
                Exit Sub
            End If

            Call hwpEdit.UtilHwp.SaveAs(localFilePath)

            Dim wh_www As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPLOAD_2, HttpWebHelper.HttpWebServerType.LE_WAS)
            wh_www.WebParameter.Add("upload_target", "/le3")
            wh_www.WebParameter.Add("file_path", serverPath)
            wh_www.HttpWebUpLoadParam(localFilePath)

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally

            hwpEdit.Dispose()

            If File.Exists(localFilePath) Then
                UtilFile.DeleteFile(localFilePath)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 실제 서버에 저장된 경로에 저장된 hwp path 업로드
    ''' </summary>
    ''' <param name="lawType"></param>
    ''' <param name="LS_ID"></param>
    ''' <param name="LSI_SEQ"></param>
    ''' <param name="EF_YD"></param>
    ''' <param name="workType"></param>
    ''' <remarks></remarks>
    Public Shared Sub updateStyledHwpCompleted(ByVal lawType As LawTopType, _
                                               ByVal LS_ID As String, _
                                               ByVal LSI_SEQ As String, _
                                               ByVal EF_YD As String, _
                                               ByVal workType As LawMainDataWorkType, _
                                               Optional ByVal indexDesc_list As String = "")

        ' Tells the server that a styled file exists for one law version. It sends the name of the
        ' column to update and the new value for it. The request type depends only on the law
        ' type, and the field name depends only on the work type. For example, PG for an ADR law
        ' sends STYLED_PG_SAVE_YN with Y to the ORD endpoint.
        Dim filed_name As String = ""
        Dim field_value As String = ""

        ' The AL and ADR request types go to different endpoints; any other law type uses the
        ' plain one.
        Dim wh_www As HttpWebHelper
        If lawType = LawTopType.AL Then
            wh_www = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPDATE_STYLED_PLAN_FILE_YN_ADM, HttpWebHelper.HttpWebServerType.LE_WAS)
        ElseIf lawType = LawTopType.ADR Then
            wh_www = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPDATE_STYLED_PLAN_FILE_YN_ORD, HttpWebHelper.HttpWebServerType.LE_WAS)
        Else
            wh_www = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPDATE_STYLED_PLAN_FILE_YN, HttpWebHelper.HttpWebServerType.LE_WAS)
        End If

        ' Y and STYLED_PLAN_SAVE_YN are the defaults, and the Else branch below keeps them.
        field_value = "Y"
        filed_name = "STYLED_PLAN_SAVE_YN"

        ' ObjectPart is the only case that sends indexDesc_list as the value; every other work
        ' type sends "Y".
        If workType = LawMainDataWorkType.ObjectPart Then 'FIELD_NAME 2015.03.24
            filed_name = "OBJCT_PART_INDEX_DESC"
            field_value = indexDesc_list

        ElseIf workType = LawMainDataWorkType.File Then
            filed_name = "STYLED_FILE_SAVE_YN"

        ElseIf workType = LawMainDataWorkType.PG Then
            filed_name = "STYLED_PG_SAVE_YN"

        ElseIf workType = LawMainDataWorkType.Struct Then
            filed_name = "STYLED_STRUCT_SAVE_YN"
        Else

            filed_name = "STYLED_PLAN_SAVE_YN"
        End If

        wh_www.WebParameter.Add("UPDATE_FILED_NAME", filed_name)
        wh_www.WebParameter.Add("LS_ID", LS_ID)
        wh_www.WebParameter.Add("LSI_SEQ", LSI_SEQ)
        wh_www.WebParameter.Add("EF_YD", EF_YD)
        wh_www.WebParameter.Add("UPDATE_VALUE", field_value)

        ' No Try wraps this call, so a failed request reaches the caller. uploadStyledHwpToServer
        ' catches it in its own Try, while updateBodyStructObject does not.
        wh_www.HttpWebRequestString(Nothing, "")

    End Sub


End Class
