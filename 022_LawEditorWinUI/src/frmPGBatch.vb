' Builds gazette documents in batch from a set of HWP law-draft files. The user picks files, and
' SearchBatchFileList reads each one through the shared planHwpCtrl. From the text it pulls the
' promulgation number, law name and ministry, stores them in a GwanboInfo keyed by that number in
' ObjList, and Item_Refresh redraws one uPG row per entry. SimpleButton1_Click asks for an output
' folder and runs MakingPlanDocument on every entry. That method swaps the file into the open
' workspace's gazette page and hands the parsed law to frmPG, and entries marked saved are then
' dropped from the list.
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions

Imports System
Imports System.Web

Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com.MessageHelper
Imports LawEditor.Biz.Structure.View

Public Class frmPGBatch

    ''' <summary>
    ''' Entries keyed by promulgation number (ANC_NO); created on the first file load, and its key
    ''' order sets the row numbering shown in plnBody.
    ''' </summary>
    Dim ObjList As Dictionary(Of String, FrameWork.Com.IGwanbo)
    ''' <summary>
    ''' One HWP control reused for every file: each Open replaces what the previous file left in it,
    ''' so text and data must be read before the next file is opened.
    ''' </summary>
    Dim planHwpCtrl As New FrameWork.HwpControl.LEHwpEdit
    Dim frmMain As frmMain
    ''' <summary>
    ''' Output folder; SimpleButton1_Click overwrites it with the chosen path plus a trailing
    ''' backslash, so file names can be appended directly.
    ''' </summary>
    Public DefaultFolder As String = "C:\"
    ''' <summary>
    ''' Folder of the last file picked, kept with a trailing backslash and used as the open dialog's
    ''' starting directory.
    ''' </summary>
    Public lstSelectFoler As String = "C:\"
    ''' <summary>
    ''' Modal host for the ministry picker; ClickToOrgName replaces it on every call and the
    ''' picker's handlers close it and set it to Nothing.
    ''' </summary>
    Dim frmDeptList As New Form
    ''' <summary>
    ''' Row whose ministry is being changed; set before the picker opens so SelectChangeOrgNm and
    ''' uDeptItem_KeyUp know which row to act on.
    ''' </summary>
    Dim currSelPGItem As uPG = Nothing

    Public Sub New(ByVal frmMain As frmMain)

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.
        Me.frmMain = frmMain
        Try
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub frmPGBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the row list without the header handling of Item_Refresh; every row gets the same
    ''' height padding.
    ''' </summary>
    Private Sub MakeControl()
        Try
            plnBody.Controls.Clear()
            Dim pgItem As uPG = Nothing
            Dim counter As Integer
            For Each strPat As String In ObjList.Keys
                ' Numbering starts at 1 because the panel was just cleared, and the same number is
                ' written back to the entry's Index.
                counter = plnBody.Controls.Count + 1
                ObjList(strPat).Index = counter
                pgItem = New uPG(ObjList(strPat))
                ObjList(strPat).ctrl = pgItem
                With pgItem
                    .lblNo.Text = counter.ToString
                    .Key = counter.ToString
                    .Size = New Size(plnBody.Width - 10, pgItem.Height + 2)
                    .Dock = DockStyle.None
                    .Anchor = Anchor.Top Or Anchor.Left Or Anchor.Right
                    ' Rows stack by count: the third row (count 2) lands at 2 × row height + 4.
                    .Location = New Point(plnBody.Left + 4, (plnBody.Controls.Count * pgItem.Height) + 2 + 2)
                    AddHandler .Remove, AddressOf Item_remove
                    AddHandler .ChangeOrgName, AddressOf ClickToOrgName
                End With

                plnBody.Controls.Add(pgItem)
            Next

            lblPlanCount.Text = String.Format("법령안 {0} 건 ", plnBody.Controls.Count)
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the document lines and joins, with commas, the ministry named before each "소관" or "장관"
    ''' line, skipping lines that mention "국무총리". The checks run on UtilString.removeBlank of the
    ''' line, while the regexes allow spaces between the two syllables, so spaced forms like "소 관"
    ''' still cut at the right place.
    ''' </summary>
    Private Function getPlanDeptDesc(ByVal allPlanTextList As String()) As String
        Dim rtnValue As String = ""
        Dim strTitle As String
        Dim resVluae As String
        For Each tmpValue As String In allPlanTextList
            strTitle = tmpValue
            resVluae = ""

            If (UtilString.removeBlank(strTitle).IndexOf("국무총리") >= 0) Then

            ElseIf (UtilString.removeBlank(strTitle).IndexOf("소관") >= 0) Then
                ' Keeps only the text before the match, with parentheses stripped: "(행정안전부 소관)"
                ' gives "행정안전부".
                resVluae = strTitle.Substring(0, Regex.Match(strTitle, "소\s*관").Index).Replace("(", "").Replace(")", "").Trim
            ElseIf (UtilString.removeBlank(strTitle).IndexOf("장관") >= 0) Then
                resVluae = strTitle.Substring(0, Regex.Match(strTitle, "장\s*관").Index).Replace("(", "").Replace(")", "").Trim
            End If

            ' For joint ministries only the part after " 및 " or " 겸 " is kept: "행정안전부 및 기획재정부"
            ' becomes "기획재정부".
            If (resVluae.IndexOf(" 및 ") > 0) Then
                resVluae = resVluae.Substring(resVluae.IndexOf(" 및 ") + 3).Trim
            ElseIf (resVluae.IndexOf(" 겸 ") > 0) Then
                resVluae = resVluae.Substring(resVluae.IndexOf(" 겸 ") + 3).Trim
            End If

            If (resVluae.Trim.Length > 0) Then
                If (rtnValue.Trim.Length > 0) Then
                    rtnValue = rtnValue.Trim + ","
                End If
                rtnValue += resVluae
            End If

            ' The submission-date line ends the scan, after that line has itself been checked for
            ' a ministry.
            If (UtilString.removeBlank(strTitle).IndexOf("제출연월일") >= 0 Or UtilString.removeBlank(strTitle).IndexOf("제출년월일") >= 0) Then
                Exit For
            End If
        Next

        ' A result holding the "○○" template placeholder or "법제처" is cleared, leaving the ministry
        ' for the user to pick.
        If rtnValue.IndexOf("○○") >= 0 Or rtnValue.IndexOf("법제처") >= 0 Then
            rtnValue = ""
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Loads the selected files into ObjList: one GwanboInfo per file with a readable promulgation
    ''' number, with duplicates resolved by asking the user, then redraws the rows.
    ''' </summary>
    Private Sub SearchBatchFileList(Optional ByVal FileList() As String = Nothing)
        Try
            If IsNothing(FileList) = True Then Exit Sub
            If IsNothing(ObjList) = True Then ObjList = New Dictionary(Of String, IGwanbo)


            Dim strFileName As String
            If FileList.Length > 0 Then
                ' Matches a line made only of Hangul and whitespace followed by "제 N 호", capturing
                ' the digits N as the promulgation number.
                Dim Regex_Title As String = "^[가-힣\s*]+\s*제{1}\s*([0-9]*)\s*호{1}$"
                Dim strFilePath As String
                Dim AllText As String
                For Each strFilePath In FileList

                    strFileName = strFilePath.Substring(strFilePath.LastIndexOf("\") + 1).ToString()
                    Dim tmpPat As String = ""
                    Dim gwanboData As New GwanboInfo
                    If System.IO.File.Exists(strFilePath) = True Then
                        planHwpCtrl.UtilHwp.Open(strFilePath, UtilHwpCtrl.OpenModeType.WithOpen, True)
                        AllText = planHwpCtrl.UtilHwp.GetText(False)

                        Dim regex As New Regex(Regex_Title)
                        ' Text is split on CR, LF and semicolons, so each paragraph becomes one
                        ' candidate line.
                        Dim titleValue As String() = AllText.Split(ControlChars.Cr, ControlChars.Lf, ";"c)
                        tmpPat = ""
                        For Each item As String In titleValue
                            ' Once the number has been found, the next non-empty line is taken as
                            ' the law name and the scan stops.
                            If (tmpPat.Length > 0) AndAlso (item.Length > 0) Then
                                gwanboData.LS_Nm = item
                                Exit For
                            End If
                            Dim mat As Match = regex.Match(item)
                            If (mat.Success AndAlso mat.Groups.Count > 1) Then
                                Dim grp As Group = mat.Groups(1)
                                tmpPat = grp.Value.ToString().Trim()
                            End If
                        Next
                    End If

                    ' The ministry is read from the same lines as the title, up to the
                    ' submission-date line.
                    gwanboData.CPT_OFI_ORG_NM = getPlanDeptDesc(AllText.Split(ControlChars.Cr, ControlChars.Lf, ";"c))

                    ' The number already on the entry is compared with the one found in the text;
                    ' a mismatch only shows a warning and the file is not added.
                    If gwanboData.ANC_NO.Length > 0 AndAlso gwanboData.ANC_NO.Equals(tmpPat.Trim) = False Then
                        MessageBox.Show(String.Format("선택된 문서[ {0} ]" + vbCrLf + "공포번호가 일지하지 않습니다.", strFilePath), "관보게재문", MessageBoxButtons.OK)
                    Else
                        ' A found number fills the entry and records the source file; the save
                        ' path is whatever DefaultFolder holds at load time.
                        If gwanboData.ANC_NO.Length = 0 AndAlso tmpPat.Length > 0 Then
                            With gwanboData
                                .ANC_NO = tmpPat
                                .DocumentPreview = True
                                .LocatedLoadLawFilePath = strFilePath
                                .LocateSaveLawFilePath = DefaultFolder
                            End With
                        End If

                        If (Not IsNothing(gwanboData.ANC_NO)) AndAlso (gwanboData.ANC_NO.Trim.Length > 0) _
                        AndAlso ObjList.ContainsKey(gwanboData.ANC_NO) = True Then
                            '## 공포번호가 동일하면서 문서가 다른 것은 목록에서 추가하지 않게 함
                            '## 공포번호가 동일하지만 문서가 같으면 목록에 추가하며, 기존에 있던 Object는 Replace함
                            '## 목록상에서 사라지면 기존에 불러온 데이터가 유실되므로
                            Dim exFileName As String = ObjList(gwanboData.ANC_NO).LocatedLoadLawFilePath.Substring((ObjList(gwanboData.ANC_NO).LocatedLoadLawFilePath.IndexOf("\") + 1))

                            ' The stored file name is taken as the text after the first backslash
                            ' of its path. When it differs from the new file name, the user
                            ' chooses whether the new file replaces the listed entry; answering No
                            ' keeps the old one.
                            If (strFileName.Equals(exFileName) = False) Then
                                If (System.Windows.Forms.MessageBox.Show(String.Format("공포번호 제{0}호의 법령안이 중복되었습니다." + vbCrLf + "파일 {1}을 적용하시겠습니다?", gwanboData.ANC_NO, _
                                                         strFileName.ToString()).ToString(), "공포번호 중복", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes) Then

                                    ' Remove then Add replaces the entry, since Add on an existing
                                    ' key would throw.
                                    ObjList.Remove(gwanboData.ANC_NO)
                                    ObjList.Add(gwanboData.ANC_NO, gwanboData)
                                End If
                            End If

                        ElseIf (Not IsNothing(gwanboData.ANC_NO)) AndAlso (gwanboData.ANC_NO.Trim.Length > 0) _
                        AndAlso ObjList.ContainsKey(gwanboData.ANC_NO) = False Then
                            '## 공포번호가 있고, 공포번호가 목록에 없으면 추가
                            ObjList.Add(gwanboData.ANC_NO, gwanboData)
                        Else
                            '## 공포번호가 없으면 파일 추가 실패
                            If (System.Windows.Forms.MessageBox.Show(String.Format("대상 문서의 공포번호가 유효하지 않아 제외처리 되었습니다." + vbCrLf + " 문서명 : {0}", _
                                                           strFileName.ToString), "법령안", MessageBoxButtons.OK) = Windows.Forms.DialogResult.OK) Then

                            End If
                        End If
                    End If

                Next
            End If

            ' The rows are redrawn only when at least one entry exists.
            If ObjList.Count > 0 Then
                Item_Refresh()
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub MakingPlanDocument(ByVal obj As FrameWork.Com.IGwanbo)
        ' The file takes the open draft's plan page while its gazette is made (frmPG reads the plan
        ' there); the draft's own plan is put back after.
        Dim draftPlan As LawViewHwpData = Nothing
        ' Saved copy of the draft's gazette page data, written back in Finally.
        Dim draftPlanData As String = Nothing
        Try
            If (System.IO.File.Exists(obj.LocatedLoadLawFilePath) = True) Then

                planHwpCtrl.UtilHwp.Open(obj.LocatedLoadLawFilePath, UtilHwpCtrl.OpenModeType.WithOpen, True)
                ' Captured before anything is overwritten, so Finally can restore the draft even
                ' if a later step throws.
                draftPlan = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Origin, Nothing).GetLawData().LawViewHwpData(LawWorkDetType.GwanBo)
                draftPlanData = draftPlan.HwpData

                '## 파일 불러오기 시 workspaceDataList의 데이터를 갱신해준다.
                frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.Origin, Nothing).GetLawData().LawViewHwpData(LawWorkDetType.GwanBo).HwpData = planHwpCtrl.UtilHwp.GetData(False)
                ' Both the editor tab's model and the workspace list get the file's data, so
                ' whatever frmPG reads sees the loaded plan.
                frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Origin, Nothing).GetLawData().LawViewHwpData(LawWorkDetType.GwanBo).HwpData = planHwpCtrl.UtilHwp.GetData(False)

                Dim mainLawdtTmp As New LawViewMainLawData
                mainLawdtTmp = frmMain.workspaceDataList.LawViewMainLawDataList

                Dim frmPG As New frmPG(mainLawdtTmp)

                ' A fresh RevCoreData is built from the workspace and filled with the law root
                ' before the body text is parsed into it.
                Dim cLawTotal As New RevCoreData(frmMain.workspaceDataList)
                AnalyzerData.SetLawRootMainList(cLawTotal, frmMain.workspaceDataList.LawViewMainLawDataList, LawViewType.Origin, LawWorkDetType.LawTotal)

                Dim txtBonMiyong As String

                ' Each sub-law's plain body text is styled with the user's view intent and the
                ' current work type, then parsed into cLawTotal as the law body.
                For Each item As LawViewMainLawDataSub In frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Origin, Nothing).GetLawDataList()
                    txtBonMiyong = item.LawViewHwpData(LawWorkDetType.LawPureMiyong).HwpData
                    txtBonMiyong = StyleLawBodyImpl.LawBonSimpleStyle(txtBonMiyong, frmMain.workspaceDataList.LawViewMainLawDataList.LawViewUserIntent, frmMain.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType)
                    cLawTotal.getDocumentParser(LawWorkDetType.LawBon, LawViewType.Origin, True).toObject(txtBonMiyong)
                Next

                ' Name is folder + number + "_" + law name + "_{0}_" + year, two-digit month and
                ' two-digit day + ".hwp". Month 3 and day 5 become "03" and "05". The "{0}" is
                ' left in the name handed to setMetaData.
                Dim planFilename As String = DefaultFolder.ToString + obj.ANC_NO + "_" + obj.LS_Nm + "_{0}_" & obj.ANC_YD.Year & Format(obj.ANC_YD.Month, "00") & Format(obj.ANC_YD.Day, "0#") & ".hwp"
                cLawTotal.cptOfiNm = obj.CPT_OFI_ORG_NM
                ' The display date is unpadded "year.month.day.", so month 3 and day 5 appear as
                ' "3.5." after the year.
                frmPG.setMetaData(cLawTotal, planFilename, String.Concat(obj.ANC_YD.Year.ToString, ".", obj.ANC_YD.Month.ToString, ".", obj.ANC_YD.Day.ToString, "."))
                ' Set only when setMetaData returns without an exception; SimpleButton1_Click
                ' later drops every entry that carries this flag.
                obj.blnSaved = True


            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        Finally
            ' Runs on success and on error, but only restores when the draft's page was captured,
            ' that is, when the file existed and the lookup succeeded.
            If draftPlan IsNot Nothing Then draftPlan.HwpData = draftPlanData
        End Try
    End Sub

    ''' <summary>
    ''' Clears and recreates every row from ObjList, numbering from 1. It wires the remove and
    ''' ministry-click events on the new controls, and the first row also shows the column titles.
    ''' </summary>
    Private Sub Item_Refresh()
        Dim counter As Integer
        Dim wthPG As Double = 0
        plnBody.Controls.Clear()
        Try
            For Each strPat As String In ObjList.Keys
                counter = plnBody.Controls.Count + 1
                ObjList(strPat).Index = counter
                Dim pgItem As New uPG(ObjList(strPat))
                ObjList(strPat).ctrl = pgItem
                With pgItem
                    .lblNo.Text = counter.ToString
                    .Key = counter
                    ' The first row fixes the width used for all rows and gets extra height for
                    ' its title strip.
                    If (plnBody.Controls.Count = 0) Then
                        wthPG = plnBody.Width
                        .SetTitle = True
                        .Size = New Size(wthPG - 10, pgItem.Height + 4)
                        .Location = New Point(plnBody.Left + 4, (plnBody.Controls.Count * pgItem.Height) + 2 + 2)
                    Else
                        .SetTitle = False
                        .Size = New Size(wthPG - 10, pgItem.Height + 2)
                        ' Later rows are shifted by one extra row height to clear the title row:
                        ' the second row (count 1) lands at 2 × its height + 4.
                        .Location = New Point(plnBody.Left + 4, ((plnBody.Controls.Count + 1) * pgItem.Height) + 2 + 2)
                    End If
                    AddHandler .ChangeOrgName, AddressOf ClickToOrgName
                    .Dock = DockStyle.None
                    .Anchor = Anchor.Top Or Anchor.Left Or Anchor.Right
                    AddHandler .Remove, AddressOf Item_remove
                End With
                plnBody.Controls.Add(pgItem)
            Next
            lblPlanCount.Text = String.Format("법령안 {0} 건 ", plnBody.Controls.Count)
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The key must match an ObjList key; otherwise nothing is removed. A hit removes the entry and
    ''' its control, then renumbers all rows.
    ''' </summary>
    Private Sub Item_remove(ByVal key As String, ByVal obj As uPG)
        Try
            Dim remKey As New FrameWork.Com.GwanboInfo
            If ObjList.ContainsKey(key) = True Then
                remKey = ObjList(key)
                ObjList.Remove(key)
                plnBody.Controls.Remove(obj)
                Item_Refresh()
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a non-empty list and an output folder. It generates every entry in list order, then
    ''' removes those marked saved and redraws the rest.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Try
            Dim fileDlg As New FolderBrowserDialog

            If IsNothing(ObjList) = True Then
                Windows.Forms.MessageBox.Show("법령안 목록이 선택되지 않았습니다.", "일괄처리", MessageBoxButtons.OK)
                Return
            ElseIf ObjList.Count = 0 Then
                Windows.Forms.MessageBox.Show("법령안 목록이 선택되지 않았습니다.", "일괄처리", MessageBoxButtons.OK)
                Return
            End If

            If ObjList.Count > 0 Then
                If (fileDlg.ShowDialog() = DialogResult.OK) Then
                    ' DefaultFolder changes only when a folder is confirmed; cancelling leaves the
                    ' previous value and generates nothing.
                    DefaultFolder = fileDlg.SelectedPath.ToString + "\"
                Else
                    Return
                End If
            End If

            For Each strPat As String In ObjList.Keys
                Dim itemData As GwanboInfo = ObjList(strPat)
                MakingPlanDocument(itemData)
                ' ctrl was set to the entry's row by Item_Refresh; the row is refreshed so it
                ' shows the new saved state.
                DirectCast(itemData.ctrl, uPG).RefreshControl()
            Next

            ' Keys are copied first because removing from the dictionary while enumerating its
            ' Keys would throw.
            Dim legacyList As New ArrayList
            For Each strPat As String In ObjList.Keys
                legacyList.Add(strPat)
            Next

            For Each strPat As String In legacyList
                If ObjList(strPat).blnSaved = True Then
                    ObjList.Remove(strPat)
                End If
            Next
            Item_Refresh()

            ' Explorer opens whenever the output folder contains any files at all, not only newly
            ' generated ones.
            If (System.IO.Directory.GetFiles(fileDlg.SelectedPath.ToString + "\").Length > 0) Then
                Process.Start("C:\Windows\explorer.exe ", String.Format("/n, /e, {0}", fileDlg.SelectedPath))
            End If


        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub btn_viewUserSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_viewUserSet.Click

        Dim fileDlg As New OpenFileDialog

        Dim listfilesPath As New List(Of String)

        Try
            ' Multiple selection lets one dialog add many drafts; the pattern "*.hwp*" also admits
            ' longer extensions that begin with .hwp.
            With fileDlg
                .InitialDirectory = lstSelectFoler
                .Filter = "한글문서|*.hwp*"
                .FilterIndex = 1
                .RestoreDirectory = True
                .Multiselect = True
            End With

            If fileDlg.ShowDialog() = DialogResult.OK Then
                ' Only the folder of the first selected name is remembered, with its trailing
                ' backslash.
                lstSelectFoler = fileDlg.FileName.ToString.Substring(0, fileDlg.FileName.ToString.LastIndexOf("\") + 1)
                Dim fileNames As String() = fileDlg.FileNames

                For Each strPat As String In fileNames
                    listfilesPath.Add(strPat)
                Next

                SearchBatchFileList(listfilesPath.ToArray)

            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the picker's date to every row; each control in plnBody is cast to uPG, so the panel
    ''' must hold only rows.
    ''' </summary>
    Private Sub btn_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings.Click
        Try
            If plnBody.Controls.Count > 0 Then
                For Each itemCtrl As uPG In plnBody.Controls
                    itemCtrl.SetAncYd(DateTimePicker1.Value)
                Next
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ministry picker modally for the clicked row; ShowDialog blocks until
    ''' SelectChangeOrgNm, Escape or the close box shuts the form.
    ''' </summary>
    Private Sub ClickToOrgName(ByVal orgName As String, ByRef Obj As uPG)

        currSelPGItem = Obj

        Dim deptList As New uDeptList(Obj.GetObjectInfo, Me.frmMain)

        deptList.Left = 2
        deptList.Top = 2

        ' A new form and new handlers are made on every click, so no handler from an earlier
        ' picker stays attached.
        frmDeptList = New Form
        AddHandler deptList.SelectedOrgItem, AddressOf SelectChangeOrgNm
        AddHandler deptList.KeyupItem, AddressOf uDeptItem_KeyUp

        With frmDeptList
            .Controls.Add(deptList)
            .Width = deptList.Width + 20
            .Height = deptList.Height + 30
            .MaximizeBox = False
            .MinimizeBox = False
        End With
        frmDeptList.Icon = My.Resources.laweditor
        frmDeptList.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Escape closes the picker only while a row is selected; other keys are ignored.
    ''' </summary>
    Private Sub uDeptItem_KeyUp(ByVal Key As Integer)
        If IsNothing(currSelPGItem) = False Then
            If Key = 27 Then    '## Escape Key면
                frmDeptList.Close()
                frmDeptList = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' A non-blank name replaces the row's ministry and flags it as replaced. The dialog closes in
    ''' either case, and errors here are not logged or shown.
    ''' </summary>
    Private Sub SelectChangeOrgNm(ByVal strOrgNm As String)

        Try

            If (IsNothing(currSelPGItem) = False) AndAlso (IsNothing(strOrgNm) = False) AndAlso (strOrgNm.Trim.Length > 0) Then
                currSelPGItem.GetObjectInfo.CPT_OFI_ORG_NM = strOrgNm
                currSelPGItem.GetObjectInfo.Replaced_Org_Nm = True
                currSelPGItem.RefreshControl()
                currSelPGItem.Refresh()
            End If
            frmDeptList.Close()
            frmDeptList = Nothing
        Catch ex As Exception

        End Try
    End Sub

End Class
