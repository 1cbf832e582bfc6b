' Writes a promulgated-law (PG) workspace to disk as a folder tree, then records link data through
' insertPGLink. savePG builds the top folder name, checks its length, replaces any existing
' folder, and calls savePGFiles once for each effective-date row of the form-folder table. For
' each date, savePGFiles points the law's LawSelectEFDate at that date and writes the main law's
' files, plus one subfolder per PG-work other-law amendment when the date is the default one.
' savePGSubFiles writes the linkage spreadsheet and the tab-separated history and contact files,
' using isHistoryRowInRange to filter history rows. Progress and errors go through LoadingHelper,
' MessageHelper and UtilLog rather than being returned.
Imports System.IO
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Partial Public Class LawPGUtilComWork

#Region "폴더링/파일링"
    ''' <summary>
    ''' Does nothing unless the workspace is a PGWORK one. sFilePath is used only for its directory:
    ''' everything after the last backslash is dropped, and the new folder is created beside that
    ''' file.
    ''' </summary>
    Public Sub savePG(ByVal workspaceDataList As LawViewMainList, ByVal sFilePath As String)
        If (workspaceDataList.LawMainDataType <> LawMainDataWorkType.PGWORK) Then
            Return
        End If

        Dim backupEF_date As String = Nothing
        Try
            ' Saved before the loop because savePGFiles overwrites LawSelectEFDate for each
            ' effective date. It is put back in Finally.
            backupEF_date = workspaceDataList.LawViewMainLawDataList.LawSelectEFDate

            Dim fmWorkList = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.FORM_FOLDER)
            Dim taybeob_list = workspaceDataList.LawViewMainDataListTabeob.FindAll(Function(j) j.TabeobIsPGWork)

            ' The progress budget is 3 steps plus 6 for each effective-date row and each PG-work
            ' amendment; for example, 2 rows and 1 amendment give 3 + 3 * 6 = 21.
            Dim MvProcessTime As Integer = 3
            Dim PerProcessTime As Integer = 6
            Dim maxValue As Integer = MvProcessTime + ((fmWorkList.Rows.Count + taybeob_list.Count) * PerProcessTime)

            LoadingHelper.NowLoading("공포법령 저장", "저장을 준비중입니다.", False, False)
            LoadingHelper.ProgressBarInitSecond(0, maxValue, 1)

            Dim lawName As String = UtilString.NTrim(workspaceDataList.LawViewMainLawDataList.LawName, False)
            Dim lawSubTypeDesc As String = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            Dim lawNo As String = workspaceDataList.LawViewMainLawDataList.LawANCNO
            ' Wraps the number as "제...호" when it is not empty. For example,
            ' "1234" becomes "제1234호".
            If (lawNo.Length > 0) Then
                If (lawNo.Substring(0, 1) <> "제") Then
                    lawNo = "제" & lawNo
                End If
                If (lawNo.Substring(lawNo.Length - 1) <> "호") Then
                    lawNo &= "호"
                End If
            End If
            ' The folder names the 공포 by its number and 공포일; the 시행일 names the folders inside it.
            Dim lawDate As String = workspaceDataList.LawViewMainLawDataList.LawANCDate
            Dim lawDateDate As DateTime = makeDateFormat(lawDate)
            ' The 공포일 in the folder name uses a zero-padded month and day, unlike the unpadded
            ' form used for the effective-date subfolders.
            lawDate = lawDateDate.ToString("yyyy. MM. dd.")
            Dim parentPath As String = sFilePath.Substring(0, sFilePath.LastIndexOf("\"))
            Dim NUMBER As String = lawName & " (" & lawSubTypeDesc & " " & lawNo & ", " & lawDate & ")"
            Dim FILE_PATH As String = parentPath & "\" & NUMBER

            LoadingHelper.ProgressBarPerformStep("경로를 확인중입니다.")

            ' Reserves room for the deepest path below the top folder: the longest amendment name
            ' plus 14 when there are amendments, plus 38 for the date folder and file names. For
            ' example, a longest name of 20 characters gives 20 + 14 + 38 = 72.
            Dim maxLength As Integer = 0
            Dim tabeobMaxLength As Integer = 0

            For Each lawDataItem As LawViewMainLawData In workspaceDataList.LawViewMainDataListTabeob.FindAll(Function(it) it.TabeobIsPGWork)
                Dim nLength As Integer = lawDataItem.LawName.Length
                If tabeobMaxLength < nLength Then tabeobMaxLength = nLength
            Next

            If tabeobMaxLength <> 0 Then
                maxLength = tabeobMaxLength + 14
            End If

            maxLength += 38

            ' The reserve and the parent path length are subtracted from 230; with the 72 above
            ' and a 50-character parent path, 108 characters are left for the top folder name.
            Dim remainLength As Integer = 230 '안전하게 잡은 여유 길이
            remainLength -= maxLength
            remainLength -= parentPath.Length

            ' Falls back in two stages: first the first two characters of the law name plus "..."
            ' and the rest of the caption, then those two characters alone. If even that does not
            ' fit, the save is abandoned, and returning here still runs the Finally block.
            If (NUMBER.Length > remainLength) Then '길이제한
                Dim sFix As String = lawName.Substring(0, 2) & "... (" & lawSubTypeDesc & " " & lawNo & ", " & lawDate & ")"
                If (sFix.Length > remainLength) Then
                    sFix = lawName.Substring(0, 2)
                    If (sFix.Length > remainLength) Then
                        MessageHelper.openMessageBox("경로가 너무 깁니다. 경로를 다시 지정하세요.")
                        LoadingHelper.LoadingClose()
                        Return
                    End If
                End If
                FILE_PATH = parentPath & "\" & sFix
            End If

            ' An existing folder with the same name is deleted with all its contents so old and
            ' new files do not mix. An IOException, such as one caused by a file held open, stops
            ' the save rather than writing into the old folder; thread abort and interrupt are
            ' caught without a message.
            If System.IO.Directory.Exists(FILE_PATH) Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(FILE_PATH, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As System.Threading.ThreadAbortException
                Catch ex As System.Threading.ThreadInterruptedException
                Catch ex As IOException
                    MessageHelper.openMessageBox("저장할 파일이 열려있어 기존 파일에 저장할 수 없습니다.")
                    LoadingHelper.LoadingClose()
                    Return
                End Try
            End If

            System.IO.Directory.CreateDirectory(FILE_PATH)

            LoadingHelper.ProgressBarPerformStep("PC에 저장을 진행합니다.")

            ' Each row of the form-folder table is one effective date and gets its own subfolder
            ' named in the form "yyyy. M. d. 시행".
            For Each fmRow In fmWorkList.Rows

                Dim JOMUN As String = CStr(fmRow.Item("JOMUN"))
                ' The row whose JOMUN is "기본" is the default effective date. Its folder gets the "
                ' (기본시행일)" suffix, and because bDefault is passed as bContainsTabeob, only that
                ' folder receives the amendment subfolders.
                Dim bDefault As Boolean = IIf(JOMUN = "기본", True, False)

                Dim ef_date As Date = makeDateFormat(CStr(fmRow.Item("DATE")))
                Dim sDate = ef_date.ToString("yyyy. M. d.") & " 시행"
                Dim curFilePath As String = FILE_PATH & "\" & sDate & IIf(bDefault, " (기본시행일)", "")
                Dim sDateStr As String = ef_date.ToString("yyyyMMdd")
                ' The date is passed in the same style as the law's current LawSelectEFDate.
                ' Because savePGFiles writes sDateStr back into that property, the style picked on
                ' the first row holds for every row: a dotted value keeps yielding dotted strings,
                ' and a compact one keeps yielding "yyyyMMdd".
                If (workspaceDataList.LawViewMainLawDataList.LawSelectEFDate.Contains(".")) Then sDateStr = ef_date.ToString("yyyy. M. d.")

                LoadingHelper.LoadingMessage("", lawName & " (" & sDate & ") 저장")
                savePGFiles(workspaceDataList, sDateStr, curFilePath, bDefault)

            Next

            ' Link data is inserted only after every effective-date folder has been written; an
            ' exception escaping the loop skips it.
            LoadingHelper.ProgressBarPerformStep("서버에 저장중입니다.")
            '연계 데이터 추가
            insertPGLink(workspaceDataList)

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Any other failure shows the full exception text, logs a marker and closes the
            ' loading window.
            MessageHelper.openMessageBox(ex.ToString)
            UtilLog.DateLog("[폴더링/파일링 저장 에러]")
            LoadingHelper.LoadingClose()
        Finally
            ' Runs on every exit path, including the early Returns above, so LawSelectEFDate gets
            ' back the value it had before the loop. The bar is then pushed forward by 100 before
            ' the window closes.
            If backupEF_date IsNot Nothing Then workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = backupEF_date '복구
            LoadingHelper.ProgressBarPerformStep("저장을 종료합니다.")
            LoadingHelper.ProgressBarPerformStepAdd(100, "")
            LoadingHelper.LoadingClose()
        End Try

    End Sub

    ''' <summary>
    ''' Writes one effective-date folder, with the amendment subfolders first when bContainsTabeob
    ''' is set and the main law's files after them. Each document step sits in its own Try, so a
    ''' failure is logged with sProcessName and the path while the remaining steps still run; the
    ''' failed step's progress tick is skipped.
    ''' </summary>
    Private Sub savePGFiles(ByVal viewList As LawViewMainList, dateStr As String, FILE_PATH As String, bContainsTabeob As Boolean)
        Try
            Dim sProcessName As String = ""

            System.IO.Directory.CreateDirectory(FILE_PATH)

            Dim lawData As LawViewMainLawData = viewList.LawViewMainLawDataList
            ' Sets the effective date the law's data is read for; savePG restores the original
            ' value afterwards.
            lawData.LawSelectEFDate = dateStr

            Dim maxStep As Integer = 12
            Dim MvTotalStep As Integer = maxStep
            If bContainsTabeob = True Then MvTotalStep += viewList.LawViewMainDataListTabeob.FindAll(Function(it) it.TabeobIsPGWork).Count * maxStep

            If bContainsTabeob = True Then
                '타법개정법령
                For Each tabeobDataItem As LawViewMainLawData In viewList.LawViewMainDataListTabeob.FindAll(Function(it) it.TabeobIsPGWork)
                    Dim sPath As String = tabeobDataItem.LawName

                    Try
                        ' Each amendment gets a subfolder named after its law name. The folder is
                        ' created before the lookup, so an amendment not found by LawLSID leaves
                        ' an empty folder.
                        Dim newPath As String = FILE_PATH & "\" & tabeobDataItem.LawName
                        System.IO.Directory.CreateDirectory(newPath)

                        ' When the amendment is found, its linkage and full history are written
                        ' with no date filter and no contact file.
                        Dim tabeobData As LawViewMainLawData = viewList.GetLawViewMainDataTabeobItem(tabeobDataItem.LawLSID)
                        If tabeobData Is Nothing Then
                            Continue For
                        End If

                        '타법 폴더
                        savePGSubFiles(tabeobData, newPath, True, True, False, "")
                        LoadingHelper.ProgressBarPerformStep("")

                        Try
                            sProcessName = "서식/별표"

                            savePGAtFmHwp(tabeobData, newPath)
                            LoadingHelper.ProgressBarPerformStep("")

                        Catch ex As Exception
                            UtilLog.DateLog("[error] [" + sProcessName + "] " + newPath)
                        End Try

                        Try
                            sProcessName = "개정법령 본문"

                            ' Amendment documents are written like the main law's below, except
                            ' that the body gets no effective date and the 부칙 is saved without
                            ' StyleFactory styling.
                            Dim lawBODY As String = tabeobData.LawViewLawSubUtil(LawViewType.REVISION_MAIN_DATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKINGDATA).HwpData
                            If lawBODY.Length > 0 Then
                                Dim CR_FILE As String = LawWriteBODY(tabeobData, lawBODY, "")
                                savePGHwp(CR_FILE, newPath, sProcessName, tabeobData.LawName, sProcessName, True)
                            End If
                            LoadingHelper.ProgressBarPerformStep("")
                        Catch ex As Exception
                            UtilLog.DateLog("[error] [" + sProcessName + "] " + newPath)
                        End Try

                        Try
                            sProcessName = "제개정문"

                            Dim CR_FILE As String = LawWriteREV(tabeobData)
                            If CR_FILE.Length > 0 Then savePGHwp(CR_FILE, newPath, sProcessName, tabeobData.LawName, sProcessName, False)
                            LoadingHelper.ProgressBarPerformStep("")

                        Catch ex As Exception
                            UtilLog.DateLog("[error] [" + sProcessName + "] " + newPath)
                        End Try

                        Try
                            sProcessName = "부칙"

                            Dim lawBUCHIK As String = tabeobData.LawViewLawSubUtil(LawViewType.REVISION_SUB_DATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKINGDATA).HwpData
                            If lawBUCHIK.Length > 0 Then savePGHwp(lawBUCHIK, newPath, sProcessName, tabeobData.LawName, sProcessName, False)
                            LoadingHelper.ProgressBarPerformStep("")
                        Catch ex As Exception
                            UtilLog.DateLog("[error] [" + sProcessName + "] " + newPath)
                        End Try

                    Catch ex As Exception
                        ' An error outside the four steps, such as one raised while creating the
                        ' folder, abandons only this amendment.
                        UtilLog.DateLog("[타법 폴더링/파일링 저장 에러] " + tabeobDataItem.LawName)
                    End Try
                Next

            End If

            '본법
            savePGSubFiles(lawData, FILE_PATH, True, True, True, dateStr)
            LoadingHelper.ProgressBarPerformStep("")
            ' Unlike the amendment steps, savePGAtFmHwp has no Try of its own, so a failure here
            ' reaches the outer Catch and the body, 제개정문 and 부칙 are not written.
            savePGAtFmHwp(lawData, FILE_PATH)
            LoadingHelper.ProgressBarPerformStep("")


            Try
                sProcessName = "개정법령 본문"

                Dim lawBODY As String = lawData.LawViewLawSubUtil(LawViewType.REVISION_MAIN_DATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKINGDATA).HwpData
                If lawBODY.Length > 0 Then
                    ' The main law's body is written for this folder's effective date.
                    Dim CR_FILE As String = LawWriteBODY(lawData, lawBODY, dateStr)
                    savePGHwp(CR_FILE, FILE_PATH, sProcessName, lawData.LawName, sProcessName, True)
                End If
                LoadingHelper.ProgressBarPerformStep("")
            Catch ex As Exception
                UtilLog.DateLog("[error] [" + sProcessName + "] " + FILE_PATH)
            End Try

            Try
                sProcessName = "제개정문"

                Dim CR_FILE As String = LawWriteREV(lawData)
                If CR_FILE.Length > 0 Then savePGHwp(CR_FILE, FILE_PATH, sProcessName, lawData.LawName, sProcessName, False)

                LoadingHelper.ProgressBarPerformStep("")

            Catch ex As Exception
                UtilLog.DateLog("[error] [" + sProcessName + "] " + FILE_PATH)

            End Try

            Try
                sProcessName = "부칙"

                Dim lawBUCHIK As String = lawData.LawViewLawSubUtil(LawViewType.REVISION_SUB_DATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKINGDATA).HwpData
                ' Only the main law's 부칙 is restyled before saving, and the empty check comes
                ' after the styling.
                Dim styleFact As New StyleFactory(LawViewType.REVISION_SUB_DATA, LawWorkDetType.WORKINGDATA, Nothing, Nothing, False)
                lawBUCHIK = styleFact.onStyleHwp(lawBUCHIK, False)
                If lawBUCHIK.Length > 0 Then savePGHwp(lawBUCHIK, FILE_PATH, sProcessName, lawData.LawName, sProcessName, False)
                LoadingHelper.ProgressBarPerformStep("")
            Catch ex As Exception
                UtilLog.DateLog("[error] [" + sProcessName + "] " + FILE_PATH)
            End Try

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Errors that escape the inner steps show the exception text; savePG's loop then
            ' continues with the next effective date.
            MessageHelper.openMessageBox(ex.ToString)
            UtilLog.DateLog("[폴더링/파일링 저장 에러]")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the auxiliary files for one law into FILE_PATH, with each part switched on by its
    ''' flag. A non-empty currentDateStr narrows the history and contact rows to that effective
    ''' date, while an empty one writes all rows. A file is created only when at least one row
    ''' qualifies.
    ''' </summary>
    Private Sub savePGSubFiles(ByVal lawData As LawViewMainLawData, ByVal FILE_PATH As String, ByVal bLinkage As Boolean, ByVal bHistory As Boolean, ByVal bPhone As Boolean, Optional ByVal currentDateStr As String = "")

        Dim workDataTabel As LawViewDataTable = lawData.LawViewLawDataList
        Dim workString As String = ""

        '1. 연계 정보 파일 생성
        If bLinkage Then
            Dim DataTable As System.Data.DataTable = workDataTabel.DataTable(LawViewDataListType.CONNECT_INFOR)

            If DataTable.Rows.Count > 0 Then
                ' The linkage file is produced only when the connect-info table has rows, and
                ' currentDateStr is handed on unchanged.
                PGLinkageXlsFile(lawData, FILE_PATH, currentDateStr)
            End If

        End If

        '2. 개정연혁 텍스트파일 생성 (연혁)
        If bHistory Then
            Dim DataTable As System.Data.DataTable = workDataTabel.DataTable(LawViewDataListType.HISTORY_DATA)


            Dim dataRows() As System.Data.DataRow

            If (Not String.IsNullOrEmpty(currentDateStr)) Then
                Dim oldEFDate As Date = makeDateFormat(lawData.LawANCDate)
                Dim sOldEFDate = oldEFDate.ToString("yyyy. M. d.")

                Dim EFDate As Date = makeDateFormat(currentDateStr)
                Dim sEFDate = EFDate.ToString("yyyy. M. d.")

                ' Keeps rows whose Val4 is before the law's announcement date, or equal to it with
                ' Val5 not after the current effective date. Both are compared as dates.
                dataRows = Array.FindAll(DataTable.Select("", ""), Function(r) isHistoryRowInRange(r, oldEFDate, EFDate))
            Else
                dataRows = DataTable.Select("", "")
            End If

            Dim sw As StreamWriter

            If dataRows.Length > 0 Then
                ' Opened in append mode, so an existing 연혁.txt in the folder would be extended
                ' rather than replaced.
                sw = New StreamWriter(FILE_PATH & "\연혁.txt", True)
                Try
                    sw.WriteLine("번호" & ControlChars.Tab & "법령명" & ControlChars.Tab & "법령종류" & ControlChars.Tab & "공포번호" & ControlChars.Tab & "공포일자" & ControlChars.Tab & "시행일자" & ControlChars.Tab & "개정구분")

                    Dim number As Integer = 0

                    For Each R In dataRows
                        number = number + 1

                        ' Columns follow the header order, taken from row positions 1, 6, 2, 3, 4
                        ' and 5. Numbering starts at 1 because the counter is incremented before
                        ' each write.
                        sw.WriteLine(number & ControlChars.Tab & R(1) & ControlChars.Tab & R(6) & ControlChars.Tab & R(2) & ControlChars.Tab & R(3) & ControlChars.Tab & R(4) & ControlChars.Tab & R(5))
                    Next
                    ' A trailing blank line ends the block.
                    sw.WriteLine()

                Finally
                    sw.Close()
                    sw.Dispose()
                End Try
            End If
        End If

        '3. 연락처 정보 텍스트파일 생성 (연락처)
        If bPhone Then
            Dim DataTable As System.Data.DataTable = workDataTabel.DataTable(LawViewDataListType.PHONE_DATA)

            Dim dataRows() As System.Data.DataRow

            If (Not String.IsNullOrEmpty(currentDateStr)) Then
                Dim EFDate As Date = makeDateFormat(currentDateStr)
                ' The date is normalised to "yyyyMMdd" before being compared with Val6, so the
                ' filter uses the compact form whatever style currentDateStr arrived in.
                Dim sEFDate = EFDate.ToString("yyyyMMdd")
                '입력날짜와 동일할 경우만 등록
                dataRows = DataTable.Select("Val6 = '" & sEFDate & "'", "Val1 ASC")
            Else
                ' Without a date, all contact rows are written, grouped by Val6 and then ordered
                ' by Val1.
                dataRows = DataTable.Select("", "Val6 ASC, Val1 ASC")
            End If

            If dataRows.Length > 0 Then
                Dim sw As StreamWriter

                ' Also opened in append mode; numbering here starts at 1 and is incremented after
                ' each write.
                sw = New StreamWriter(FILE_PATH & "\연락처정보.txt", True)

                Try
                    sw.WriteLine("번호" & ControlChars.Tab & "조문번호" & ControlChars.Tab & "입안부서" & ControlChars.Tab & "연락처")

                    Dim number As Integer = 1

                    For Each R In dataRows
                        sw.WriteLine(number & ControlChars.Tab & R(1) & ControlChars.Tab & R(2) & ControlChars.Tab & R(3))

                        number = number + 1
                    Next

                Finally
                    sw.Close()
                    sw.Dispose()
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Take an announcement date D and an effective date E. A row with Val4 before D passes
    ''' whatever its Val5. A row with Val4 equal to D passes only if Val5 is present and not after
    ''' E. A row with Val4 after D, or with Val4 missing, is dropped.
    ''' </summary>
    Private Function isHistoryRowInRange(ByVal row As System.Data.DataRow, ByVal oldEFDate As Date, ByVal EFDate As Date) As Boolean
        If IsDBNull(row("Val4")) Then Return False
        Dim ancDate As Date = makeDateFormat(CStr(row("Val4")))
        If ancDate < oldEFDate Then Return True
        If ancDate <> oldEFDate OrElse IsDBNull(row("Val5")) Then Return False
        Return makeDateFormat(CStr(row("Val5"))) <= EFDate
    End Function


#End Region


End Class
