' Saves the open law draft, keeps the main window's title and menus in step with the workspace
' data, and builds or resets the editor tab that shows that data. saveLawFile picks or asks for a
' target path and checks that the companion .hwpx file can be written. It then flushes editor
' content, writes through LawFileAnalyzer, and finishes by calling LawDataScreenInit and
' refreshing the server menu state. LawDataNewInit relies on LawEditorTabReCreate to create the
' tab when frmMain.workspaceEditorTab is Nothing, and then shows the tab and refreshes the title.
' The remaining members route the attached-table and addendum (Tabcal/Addendum) list form,
' selection keys and the open-file popup menu through the same frmMain.workspaceEditorTab and
' frmMain.workspaceDataList state.
Imports LawEditor.FrameWork.Com
Imports System.Threading
Imports LawEditor.Util
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Analyzer
Imports System.Xml.Serialization
Imports System.IO
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraEditors
Imports LawEditor.Biz.Diff
Imports DevExpress.Utils
Imports LawEditor.Biz.Structure.ConfigData


Partial Public Class MainViewWorker


    ''' <summary>
    ''' Returns OK when the draft was saved, or Cancel when the dialog was dismissed or a write
    ''' check failed. Even with SaveAs False, the dialog is forced when the current path is empty or
    ''' the file is named "sample".
    ''' </summary>
    Public Function saveLawFile(Optional ByVal SaveAs As Boolean = False) As DialogResult
        Dim ret As DialogResult = Windows.Forms.DialogResult.OK

        Dim initSelectFileName As String = ""

        Dim workDataCashClear As Integer

        If Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath Is Nothing OrElse Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath.Trim.Length = 0 Then
            workDataCashClear = 1
        ElseIf System.IO.Path.GetFileNameWithoutExtension(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath).Trim.Equals("sample") Then

            workDataCashClear = 1

        Else
            workDataCashClear = 0
        End If

        If workDataCashClear Then
            SaveAs = True
        End If

        Dim LawCommandLine As LawViewDataServerInfo = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawCommandLine

        If Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath Is Nothing Or SaveAs Then
            Dim fdialogTitle As String = ""
            Dim finitFile As String = ""
            Dim revDocTitle As String = ""

            revDocTitle = UtilContents.getRevDocTitle(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName, _
                                                       Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType, _
                                                       Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawType, _
                                                       Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName, _
                                                       Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, _
                                                       True)

            '20151007 추가수정
            If Not (Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath = "" OrElse _
                 Path.GetFileName(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath).Equals("sample.law3") OrElse _
                 Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath.EndsWith(".law")) Then

                initSelectFileName = System.IO.Path.GetFileName(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath)

            Else

                ' For GOBUpdate work the suggestion is the bare law name; otherwise it is the
                ' revision document title, or the law name plus the revision-type text when that
                ' title is blank.
                If Me.frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.GOBUpdate Then
                    initSelectFileName = String.Format("{0}", Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName)

                Else
                    If revDocTitle.Trim.Length > 0 Then
                        initSelectFileName = String.Format("{0}", revDocTitle)
                    Else
                        initSelectFileName = String.Format("{0} {1}", _
                                                            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName, _
                                                            UtilLawTypeNameCode.GetLawTypeData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, LawTypeDataUtil.TypeStringType.sType0, True))
                    End If

                End If

            End If

            If Me.frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.GOBUpdate Then
                Dim isExistReviewKeyword As Boolean = True

                If initSelectFileName Is Nothing Then initSelectFileName = ""

                ' A name already starting with "(공포안)", or containing ".공포안." after its first
                ' character, is left alone. Any other name loses its text from the last "." and
                ' gets the prefix, so "A.B" becomes "(공포안) A".
                If initSelectFileName.StartsWith("(공포안)") Or initSelectFileName.IndexOf(".공포안.") > 0 Then
                    isExistReviewKeyword = False
                Else
                    isExistReviewKeyword = True
                End If

                If isExistReviewKeyword Then
                    If (initSelectFileName.Contains(".")) Then
                        initSelectFileName = initSelectFileName.Substring(0, initSelectFileName.LastIndexOf("."))
                    End If

                    initSelectFileName = "(공포안) " & initSelectFileName
                End If
            End If

            fdialogTitle = "법령안 저장"
            finitFile = initSelectFileName

            ' The dialog title travels in fileName. From here on the code treats
            ' initSelectFileName as the path the user chose and compares it with finitFile, the
            ' name suggested above.
            Dim fileName As String = fdialogTitle

            ret = LawEditor.FrameWork.Com.UtilUI.SaveFile(fileName, LawEditor.FrameWork.Com.UtilUI.FilterType.FileTypeOpenFilterLaw3, initSelectFileName)

            If ret = Windows.Forms.DialogResult.OK Then
                Dim loadFileName As String = System.IO.Path.GetFileNameWithoutExtension(initSelectFileName)

                ' Fills in a missing law name from the chosen file name when the user kept the
                ' suggestion as a suffix. For example, suggestion "B" and chosen "A B.law3" give
                ' loadFileName "A B", which ends with "B" but differs from it, so LawName becomes
                ' "A".
                If (Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName Is Nothing OrElse _
                   Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length = 0) AndAlso _
                   Not loadFileName.Trim.Equals(finitFile.Trim) AndAlso _
                        loadFileName.Trim.EndsWith(finitFile.Trim) Then

                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName = loadFileName.Substring(0, loadFileName.LastIndexOf(finitFile.Trim)).Trim
                End If
            Else
                Return ret
            End If

            ' Cleared before saving, so LawFileSave runs without the command-line server info for
            ' a newly chosen file.
            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawCommandLine = Nothing

        Else
            initSelectFileName = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath
        End If

        ' The HWPX copy sits beside the draft with the same base name, so "C:\d\x.law3" maps to
        ' "C:\d\x.hwpx".
        Dim hwpxfileTMP As String = String.Format("{0}\{1}.hwpx", Path.GetDirectoryName(initSelectFileName), Path.GetFileNameWithoutExtension(initSelectFileName))
        ''2014.11.26 hwpx로 변환 시키면 또 애러가 있으므로 hwpx로 검사

        Dim errXmlMsg As String = String.Format("법령안파일이 열려 있으므로 저장을 완료할 수 없습니다.{0}""{1}""{0}{0}파일을 닫고 다시 시도하십시오.", vbCrLf, hwpxfileTMP)

        Dim fstream As System.IO.FileStream = Nothing
        Try

            ' Opening in Append mode creates the file if it is missing and fails while another
            ' program holds it open. Either failure path shows the same message and aborts with
            ' Cancel before anything is written.
            fstream = New System.IO.FileStream(hwpxfileTMP, System.IO.FileMode.Append)

            If fstream.CanWrite = False Then
                MessageHelper.openMessageBox(errXmlMsg, "파일저장 오류")
                Return Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            MessageHelper.openMessageBox(errXmlMsg, "파일저장 오류")
            Return Windows.Forms.DialogResult.Cancel
        Finally
            ' The probe stream is closed on every path so that the later SaveAs to the same .hwpx
            ' path is not blocked by this handle.
            If Not fstream Is Nothing Then
                fstream.Close()
            End If
        End Try

        ' Pending editor edits are pushed into workspaceDataList first, because LawFileSave
        ' serializes that data and not the controls.
        Me.frmMain.Cursor = Cursors.WaitCursor
        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()
        If (Not Me.frmMain.workspaceEditorTab.bTabeob AndAlso _
            Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Revision) Or _
            Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Main Then

            If Me.frmMain.workspaceEditorTab.HeaderTop.SelectIndex = 5 Or Me.frmMain.workspaceEditorTab.HeaderTop.SelectIndex = 6 Then
                Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revision).UtilHwp.SetHwpPaperWidth("180")
            End If
        End If

        Dim fileAnalyzer As New LawFileAnalyzer(Me.frmMain)

        Dim bSaved As Boolean = fileAnalyzer.LawFileSave(initSelectFileName, Me.frmMain.workspaceDataList)

        If (Not Me.frmMain.workspaceEditorTab.bTabeob AndAlso _
            Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Revision) Or _
            Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Main Then

            If Me.frmMain.workspaceEditorTab.HeaderTop.SelectIndex = 5 Or Me.frmMain.workspaceEditorTab.HeaderTop.SelectIndex = 6 Then
                Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Revision).UtilHwp.SetHwpPaperWidth("210")
            End If
        End If

        ' A file that could not be written is not counted as saved.
        If Not bSaved Then
            ' The wait cursor is reset here because this early return skips the reset at the end.
            MessageHelper.openMessageBox(String.Format("법령안파일을 저장할 수 없습니다.{0}""{1}""", vbCrLf, initSelectFileName), "파일저장 오류")
            Me.frmMain.Cursor = Cursors.Default
            Return Windows.Forms.DialogResult.Cancel
        End If

        LawEditorProgramInfo.LawRecentFiles.RecentFilesAdd(initSelectFileName)

        ' GOBUpdate saves are recorded in a separate recent-files list through RecentFilesPGAdd.
        If Me.frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.GOBUpdate Then
            LawEditorProgramInfo.LawRecentFiles.RecentFilesPGAdd(initSelectFileName)
        Else
            LawEditorProgramInfo.LawRecentFiles.RecentFilesAdd(initSelectFileName)
        End If

        ' Summary info on the original-text HWP document is set from the law name and the current
        ' user before that document is written as HWPX.
        Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Org).UtilHwp.SetSummaryInfo(UtilLawTypeNameCode.GetLawTypeData(LawWorkDetType.Org, LawTypeDataUtil.TypeStringType.sType0, True), Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName, LawEditorProgramInfo.LawUserInfo)

        Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Org).UtilHwp.SaveAs(hwpxfileTMP, "HWPX", "lock:FALSE")
        ' Clearing IsModified after the HWPX write marks the original-text document as unchanged.
        Me.frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Org).UtilHwp.IsModified = 0

        ' The server copy is offered only for GOBUpdate work and only after the local save has
        ' succeeded, so declining it still leaves a valid local file.
        If Me.frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.GOBUpdate AndAlso _
            MessageHelper.openMessageYesNo(String.Format("작성하신 공포법령 파일을 정부입법지원센터 서버에도 저장하시겠습니까?", "서버저장"), MessageHelper.DialogType.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim relateToServer As New WorkspaceRelateToServer(Me.frmMain.workspaceDataList, Me.frmMain.workspaceEditorTab, Me.frmMain)
            relateToServer.save(m_req_file_path)
        End If

        ' Menus are rebuilt from the saved workspace state, and the window title is then refreshed
        ' to show the new file name.
        Me.frmMain.UMainMenu.SetMenuView(Me.frmMain.workspaceDataList, Me.frmMain.workspaceEditorTab.ULawMainRevision.SelectLawViewType, Me.frmMain.workspaceEditorTab.SelectlawWorkDetType, Me.frmMain.workspaceEditorTab.bTabeob)

        LawDataScreenInit()

        Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawCommandLine = LawCommandLine
        Dim isServerConnect As Boolean = Me.frmMain.workspaceDataList.LawViewMainLawDataList.IsServerExec
        ' Both flags start False and are passed to isServerBtnEnabled along with the server-exec
        ' state; SetMenuServer then applies them to the server menu items.
        Dim isOpenedServerFileBySystemOpen As Boolean = False
        Dim isOpenedServerFileByBrowserOpen As Boolean = False
        LawUtilComWork.isServerBtnEnabled(isServerConnect, isOpenedServerFileBySystemOpen, isOpenedServerFileByBrowserOpen, Me.frmMain.workspaceDataList)
        Me.frmMain.UMainMenu.SetMenuServer(isOpenedServerFileBySystemOpen, isOpenedServerFileByBrowserOpen)
        Me.frmMain.Cursor = Cursors.Default
        Return ret
    End Function

    ''' <summary>
    ''' Asks for a folder and returns False if the dialog is not confirmed. After a confirmed choice
    ''' it exports only when the fileExchanges table has rows, and it ends without an explicit
    ''' return value.
    ''' </summary>
    Public Function updatePGFiles()
        Dim initSelectFileName As String = ""

        Dim ret As DialogResult = Me.frmMain.folder.ShowDialog()

        If Not ret = Windows.Forms.DialogResult.OK Then
            Return False
        End If

        ' The trailing backslash makes the path a folder prefix for savePG.
        initSelectFileName = String.Format("{0}\", Me.frmMain.folder.SelectedPath)

        Me.frmMain.Cursor = Cursors.WaitCursor
        ' Editor content is flushed first so the row count check and the export see current data.
        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()

        If Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.fileExchanges).Rows.Count > 0 Then

            Dim pgUtilComWork As New LawPGUtilComWork
            pgUtilComWork.savePG(Me.frmMain.workspaceDataList, initSelectFileName)

        End If
        Me.frmMain.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Only the Addendum and Tabcal views use the list form; any other view hides it. With bShow
    ''' set, the form is shown unless bRefresh is also set, in which case its visibility stays as it
    ''' is. Without bShow, each call toggles visibility, so repeated menu clicks open and close the
    ''' list.
    ''' </summary>
    Public Sub LawAtFmListLoad(ByVal lawViewType As LawViewType, Optional ByVal bShow As Boolean = False, Optional ByVal bRefresh As Boolean = False)
        Dim LawKeyNow As String = ""

        Select Case lawViewType
            Case LawViewType.Addendum, LawViewType.Tabcal
                frmAttachedTableList.LawViewMainLawData = Me.frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData

                ' The indexed LawEditorMain property returns the key currently selected for this
                ' view, and the form uses it to mark the current entry.
                LawKeyNow = Me.frmMain.workspaceEditorTab.LawEditorMain(lawViewType, True)

                frmAttachedTableList.lawViewType = lawViewType
                frmAttachedTableList.LawKeyNow = LawKeyNow

                frmAttachedTableList.StartPosition = FormStartPosition.CenterScreen

                ' Owning the form to frmMain keeps it tied to the main window.
                frmAttachedTableList.Owner = Me.frmMain
                If bShow Then
                    If Not bRefresh Then
                        frmAttachedTableList.Visible = True
                    End If
                Else
                    If frmAttachedTableList.Visible = True Then
                        frmAttachedTableList.Visible = False
                    Else
                        frmAttachedTableList.Visible = True
                    End If
                End If
            Case Else
                frmAttachedTableList.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' The key is written to the tabeob editor or the revision editor, whichever is active, and
    ''' only when it differs from the current one. The full refresh runs in both cases.
    ''' </summary>
    Public Sub LawAtFmDataLoad(ByVal lawViewType As LawViewType, ByVal Key As String)

        If Me.frmMain.workspaceEditorTab.bTabeob Then
            If Not Me.frmMain.workspaceEditorTab.ULawMainTabeob(lawViewType, True) = Key Then
                Me.frmMain.workspaceEditorTab.ULawMainTabeob(lawViewType, True) = Key
            End If

            Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
        Else
            If Not Me.frmMain.workspaceEditorTab.ULawMainRevision(lawViewType, True) = Key Then
                Me.frmMain.workspaceEditorTab.ULawMainRevision(lawViewType, True) = Key
            End If

            Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
        End If


        ' The last key is remembered per list: Tabcal goes to LawATLastKey, and every other view,
        ' Addendum included, goes to LawFMLastKey.
        If lawViewType = LawViewType.Tabcal Then
            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawATLastKey = Key
        Else
            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFMLastKey = Key
        End If
    End Sub

    ''' <summary>
    ''' Each call appends three new items to pmOpen and removes nothing added earlier. The Tag on
    ''' each item holds the LawMenuEventType that identifies the item when it is clicked.
    ''' </summary>
    Public Sub pmOpenMenuSet()
        Dim menuFont As New System.Drawing.Font("굴림", 9)

        Dim mnbtnPmOpenListDel As New DevExpress.XtraBars.BarButtonItem

        mnbtnPmOpenListDel.Name = "btnPmOpenListDel"
        mnbtnPmOpenListDel.Caption = "비우기"
        mnbtnPmOpenListDel.Appearance.Font = menuFont
        mnbtnPmOpenListDel.Tag = LawMenuEventType.btnPmOpenListDel
        Me.frmMain.UMainMenu.pmOpen.AddItem(mnbtnPmOpenListDel)

        Dim mnbtnPmOpenListNotExistDel As New DevExpress.XtraBars.BarButtonItem

        mnbtnPmOpenListNotExistDel.Name = "btnPmOpenListNotExistDel"
        mnbtnPmOpenListNotExistDel.Caption = "존재하지 않는 파일 지우기"
        mnbtnPmOpenListNotExistDel.Appearance.Font = menuFont
        mnbtnPmOpenListNotExistDel.Tag = LawMenuEventType.btnPmOpenListNotExistDel
        Me.frmMain.UMainMenu.pmOpen.AddItem(mnbtnPmOpenListNotExistDel)


        Dim mnbtnPmServerFileOpen As New DevExpress.XtraBars.BarButtonItem

        mnbtnPmServerFileOpen.Name = "btnPmServerFileOpen"
        mnbtnPmServerFileOpen.Caption = "서버에서 불러오기"
        mnbtnPmServerFileOpen.Appearance.Font = menuFont
        mnbtnPmServerFileOpen.Tag = LawMenuEventType.btnPmServerFileOpen

        ' Users whose organization kind is "지방자치단체" get the server-load item disabled.
        If LawEditorProgramInfo.LawUserInfo.UserOrgKind = "지방자치단체" Then
            mnbtnPmServerFileOpen.Enabled = False
        End If

        Me.frmMain.UMainMenu.pmOpen.AddItem(mnbtnPmServerFileOpen)
    End Sub

    ''' <summary>
    ''' Builds the window title as "name [시행 date] [type number, date, revision type] - file". For
    ''' example, LawName "A", LawEFDate "X", LawANCNO "N", LawANCDate "D" and path "c:\f.law3" give
    ''' "A [시행 X] [&lt;type&gt; N, D, &lt;rev type&gt;] - f.law3".
    ''' </summary>
    Public Sub LawDataScreenInit()

        Dim Title As String = ""
        Dim TitleFileName As String = ""
        Dim TitleName As String = "빈문서"
        Dim TitleLawInfo As String = ""
        Dim TitleEFDate As String = ""


        If Me.frmMain.workspaceDataList Is Nothing Then
            Title = "빈문서"
        Else
            If Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath Is Nothing Then
                TitleFileName = ""
            Else
                ' The sample and TmpLaw working files are left out of the title, so the file-name
                ' part is blank for them.
                If Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath.EndsWith("sample.law3") OrElse _
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath.EndsWith("TmpLaw.law3") Then
                    TitleFileName = ""
                Else
                    TitleFileName = "- " & System.IO.Path.GetFileName(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath)
                End If
            End If

            If Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso _
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 Then
                TitleName = String.Format("{0}", Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName)
            End If

            Dim lancNo As String = ""

            If Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawEFDate Is Nothing AndAlso _
                            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawEFDate.Trim.Length > 0 Then

                TitleEFDate = "[시행 " & Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawEFDate & "] "

            End If

            ' Number and date are joined with ", " only when both are present. An empty result
            ' leaves just the law type and revision type in the bracket.
            If Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCNO Is Nothing AndAlso _
                 Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCNO.Trim.Length > 0 Then

                lancNo &= Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCNO.Trim

            End If

            If Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCDate Is Nothing AndAlso _
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCDate.Trim.Length > 0 Then

                If (lancNo.Trim.Length > 0) Then lancNo &= ", "
                lancNo &= Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawANCDate.Trim

            End If

            If lancNo.Trim.Length > 0 Then
                lancNo = UtilLawTypeNameCode.GetLawTypeData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.sType0, True) & " " & lancNo

                lancNo &= ", " & UtilLawTypeNameCode.GetLawTypeData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, LawTypeDataUtil.TypeStringType.sType0, True)
            Else
                lancNo = UtilLawTypeNameCode.GetLawTypeData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.sType0, True)
                lancNo &= ", " & UtilLawTypeNameCode.GetLawTypeData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, LawTypeDataUtil.TypeStringType.sType0, True)
            End If

            lancNo = "[" & lancNo & "] "


            Title = String.Format("{0} {1}{2}{3}", TitleName, TitleEFDate, lancNo, TitleFileName)

        End If

        ' A title containing this literal text falls back to the product name alone.
        If Title.Contains("  , 법률, 일부개정") Then
            Me.frmMain.Text = ProductData.PRODUCT_NAME
        Else
            Me.frmMain.Text = String.Format("{0} - {1}", ProductData.PRODUCT_NAME, Title)
        End If


    End Sub

    ''' <summary>
    ''' A missing tab is created first; an existing tab has both editors cleared and is rebound to
    ''' the current workspaceDataList before the title is refreshed.
    ''' </summary>
    Public Sub LawDataNewInit()
        Try
            If Me.frmMain.workspaceEditorTab Is Nothing Then
                LawEditorTabReCreate()
                ' Creation can leave the tab Nothing, for example when the HWP initialization
                ' error is handled inside LawEditorTabReCreate, so the method stops here rather
                ' than failing on a null tab.
                If Me.frmMain.workspaceEditorTab Is Nothing Then Exit Sub
            Else
                Me.frmMain.workspaceEditorTab.ULawMainRevision.LawEditorDataClear()
                Me.frmMain.workspaceEditorTab.ULawMainTabeob.LawEditorDataClear()

                Me.frmMain.workspaceEditorTab.workspaceDataList = Me.frmMain.workspaceDataList
            End If

            Me.frmMain.workspaceEditorTab.Visible = True

            LawDataScreenInit()


        Catch thEx As ThreadInterruptedException
            '중지될때 예외 무시
        Catch taEx As ThreadAbortException
            '중지될때 예외 무시
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when a tab already exists. The new tab stays hidden until LawDataNewInit makes
    ''' it visible.
    ''' </summary>
    Public Sub LawEditorTabReCreate()
        Try
            If Me.frmMain.workspaceEditorTab Is Nothing Then

                Me.frmMain.pnTabMain.Visible = False
                Me.frmMain.workspaceEditorTab = New uWorkspaceMainTab

                Me.frmMain.workspaceEditorTab.Dock = DockStyle.Fill
                Me.frmMain.workspaceEditorTab.Visible = False


                ' The data list is bound before SetHeaderTop, so the header is set up on a tab
                ' that already holds the current workspace data.
                Me.frmMain.workspaceEditorTab.workspaceDataList = Me.frmMain.workspaceDataList

                Me.frmMain.workspaceEditorTab.SetHeaderTop()
                Me.frmMain.workspaceEditorTab.HeaderLeft.LawTabHeaderType = uLawEditorTabHeader.TabHeaderType.Left


                Me.frmMain.pnTabMain.Controls.Clear()
                Me.frmMain.pnTabMain.Controls.Add(Me.frmMain.workspaceEditorTab)
                ' The plan's document list goes into the main window's 문서구조 dock, in place of the last tab's.
                Me.frmMain.DockPanel1_Container.Controls.Clear()
                Me.frmMain.DockPanel1_Container.Controls.Add(Me.frmMain.workspaceEditorTab.LawEditorDocList)

            End If
        Catch thEx As ThreadInterruptedException
            '중지될때 예외 무시
        Catch taEx As ThreadAbortException
            '중지될때 예외 무시
        Catch hEx As HwpInitException

            MessageBox.Show("설치된 한글 프로그램에 오류가 있어 법령안편집기에서 한글 프로그램을 사용할 수 없습니다. " & vbCrLf & _
                            "설치된 한글프로그램을 제거 후 다시 설치해 주시기 바랍니다.")
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Editor data is saved before LawUtilAsterLisk reads LawViewMainLawData, so the new entry is
    ''' created against current content.
    ''' </summary>
    Public Sub ATFMNew(ByVal bNew As Boolean)

        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()

        Dim AsterLisk As New LawUtilAsterLisk(Me.frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.frmMain.workspaceEditorTab.SelectLawViewType, _
                                            Me.frmMain.workspaceEditorTab.LawEditorMain.UMainDocList)

        ' An empty key means nothing was created, so nothing is loaded. The current-key field on
        ' the doc list is still overwritten below, even with the empty key.
        Dim Key As String = AsterLisk.AsterriskList_Create(Me.frmMain.workspaceDataList, bNew)

        If Not Key = "" Then
            LawAtFmDataLoad(Me.frmMain.workspaceEditorTab.SelectLawViewType, Key)
        End If

        ' Tabcal keys go to AT_LawKeyNow and Addendum keys to FM_LawKeyNow, the same split
        ' LawAtFmDataLoad uses for the last-key fields.
        If Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Tabcal Then
            Me.frmMain.workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = Key
        ElseIf Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.Addendum Then
            Me.frmMain.workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = Key
        End If

        Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)

    End Sub

    ''' <summary>
    ''' Sets the tab's indexed property for the given review type and tab index to True; that setter
    ''' decides what opens.
    ''' </summary>
    Public Sub LawReviewTool(ByVal ReviewType As LawReviewType, Optional ByVal TabSelectIdx As Integer = 0)
        Me.frmMain.workspaceEditorTab(ReviewType, TabSelectIdx) = True
    End Sub
End Class
