' AddField pairs each text box with a setter on either the shared user info or the open draft's
' law data, and keeps the box's starting text in its Tag. Saving runs the setter of every box
' whose text changed, always saves the user settings, and marks the draft modified when a changed
' box lies outside the user and submitter tabs. With login on and a non-blank user name, it also
' sets the logged-in state and the main menu's name. Without draft data the law and amendment-text
' tabs stay empty.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The user's and the draft's information, in four tabs: the law (법령정보), the user (사용자), the
''' submitter (제출(공포)자) and the dates the amendment text uses (개정문 설정). Saving writes the user's
''' part to the user settings and the draft's part to the open draft.
''' </summary>
Public Class frmLwInfoCorrect
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>True: saving the user's information also logs the user in (stand-alone use).</summary>
    Public Property onLoginSerive As Boolean = True

    ''' <summary>
    ''' May be Nothing; the menu caption is then not updated.
    ''' </summary>
    Private ReadOnly mainForm As frmMain
    Private ReadOnly workspaceDataList As LawViewMainList
    Private ReadOnly tabInfo As New TabControl()
    ''' <summary>
    ''' Each box paired with the setter that writes its value back, in the order the rows were
    ''' added.
    ''' </summary>
    Private ReadOnly fields As New List(Of KeyValuePair(Of TextBox, Action(Of String)))

    ''' <param name="menuIndex">The tab shown first: 0 law, 1 user, 2 submitter, 3 amendment text; -1 the user.</param>
    Public Sub New(ByVal mainForm As frmMain, ByVal workspaceDataList As LawViewMainList, ByVal menuIndex As Integer)
        Me.mainForm = mainForm
        Me.workspaceDataList = workspaceDataList
        SetUpWindow(Me, "frmLwInfoCorrect", "사용자 / 법령안 정보", 460, 330)
        tabInfo.Dock = DockStyle.Fill
        Me.Controls.Add(tabInfo)

        ' Tabs are added in the order law, user, submitter, amendment text, so indexes 0 to 3
        ' match menuIndex and the TabPages(1) and (2) tests in btnSave_Click; the law tab is
        ' filled later.
        Dim lawTab As TableLayoutPanel = AddTab("법령정보")
        Dim user As LawUserInfoData = LawEditorProgramInfo.LawUserInfo
        Dim userTab As TableLayoutPanel = AddTab("사용자")
        AddField(userTab, "성명", user.UserName, Sub(v) user.UserName = v)
        AddField(userTab, "소속기관", user.SelfOrgName, Sub(v) user.SelfOrgName = v)
        AddField(userTab, "부서", user.DeptName, Sub(v) user.DeptName = v)
        AddField(userTab, "직위", user.DutyName, Sub(v) user.DutyName = v)
        AddField(userTab, "전화번호", user.Phone, Sub(v) user.Phone = v)
        AddField(userTab, "휴대전화", user.Cell_Number, Sub(v) user.Cell_Number = v)
        AddField(userTab, "이메일", user.Email, Sub(v) user.Email = v)

        Dim lawData As LawViewMainLawData = Nothing
        ' Without a workspace, lawData stays Nothing and no draft fields are added.
        If workspaceDataList IsNot Nothing Then lawData = workspaceDataList.LawViewMainLawDataList
        Dim submitTab As TableLayoutPanel = AddTab("제출(공포)자")
        AddField(submitTab, "제출기관", user.EfThirdApparatus, Sub(v) user.EfThirdApparatus = v)
        AddField(submitTab, "직위", user.EfThirdSpot, Sub(v) user.EfThirdSpot = v)
        AddField(submitTab, "성명", user.EfThirdName, Sub(v) user.EfThirdName = v)
        AddField(submitTab, "법제업무 담당부서", user.AgendaDept, Sub(v) user.AgendaDept = v)
        AddField(submitTab, "담당 전화번호", user.AgendaPhone, Sub(v) user.AgendaPhone = v)
        Dim commandTab As TableLayoutPanel = AddTab("개정문 설정")
        If lawData IsNot Nothing Then
            AddField(lawTab, "법령명", lawData.LawName, Sub(v) lawData.LawName = v)
            AddField(lawTab, "소관부처", lawData.LawCPTOFINM, Sub(v) lawData.LawCPTOFINM = v)
            AddField(lawTab, "법령종류(기타)", lawData.LawLawTypeEtcName, Sub(v) lawData.LawLawTypeEtcName = v)
            AddField(commandTab, "공포번호", lawData.LawANCNO, Sub(v) lawData.LawANCNO = v)
            AddField(commandTab, "공포일자", lawData.LawANCDate, Sub(v) lawData.LawANCDate = v)
            AddField(commandTab, "시행일자", lawData.LawEFDate, Sub(v) lawData.LawEFDate = v)
            AddField(commandTab, "공포예정일", lawData.LawANCScheduleDate, Sub(v) lawData.LawANCScheduleDate = v)
            AddField(commandTab, "시행예정일", lawData.LawEFScheduleDate, Sub(v) lawData.LawEFScheduleDate = v)
        End If
        ' menuIndex -1 gives tab 1, the user; 9 gives Min(9, 3) = 3, the amendment text.
        tabInfo.SelectedIndex = If(menuIndex < 0, 1, Math.Min(menuIndex, tabInfo.TabCount - 1))

        Dim buttons() As Button = AddButtonBar(Me, "닫기", "저장")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, AddressOf btnSave_Click
    End Sub

    Private Function AddTab(ByVal caption As String) As TableLayoutPanel
        Dim page As New TabPage(caption)
        tabInfo.TabPages.Add(page)
        ' As tall as its rows, so that the last row does not take the rest of the page and its caption stays beside its box.
        Dim table As TableLayoutPanel = NewRowTable(page)
        table.Dock = DockStyle.Top
        table.AutoSize = True
        Return table
    End Function

    Private Sub AddField(ByVal table As TableLayoutPanel, ByVal caption As String, ByVal value As String, ByVal store As Action(Of String))
        Dim box As TextBox = AddRow(table, caption, New TextBox())
        ' Nothing is shown as "", so Tag always holds a string.
        box.Text = If(value, "")
        ' Tag is the text as last shown or saved, compared untrimmed in btnSave_Click.
        box.Tag = box.Text
        fields.Add(New KeyValuePair(Of TextBox, Action(Of String))(box, store))
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lawChanged As Boolean = False
        For Each field As KeyValuePair(Of TextBox, Action(Of String)) In fields
            ' The comparison is untrimmed while the setter gets trimmed text: typing "홍길동 " stores
            ' "홍길동", and Tag becomes "홍길동 ", so the next save skips the box.
            If field.Key.Text = CStr(field.Key.Tag) Then Continue For
            field.Value.Invoke(field.Key.Text.Trim)
            ' The box's grandparent is taken as its tab page; any changed box not on the user (1)
            ' or submitter (2) tab counts as a draft change.
            If field.Key.Parent.Parent IsNot tabInfo.TabPages(1) AndAlso field.Key.Parent.Parent IsNot tabInfo.TabPages(2) Then lawChanged = True
            field.Key.Tag = field.Key.Text
        Next
        ' Runs on every save, even when no user field changed.
        LawEditorProgramInfo.LawUserInfo.UserInfoSave()
        ' lawChanged can be true only for law or amendment-text boxes, which exist only when
        ' lawData was found, so workspaceDataList is not Nothing here.
        If lawChanged Then workspaceDataList.LawViewMainLawDataList.LawFileModify = True
        If onLoginSerive AndAlso LawEditorProgramInfo.LawUserInfo.UserName.Trim <> "" Then
            LawEditorProgramInfo.LawLoginOn = True
            If mainForm IsNot Nothing Then mainForm.UMainMenu.stLoginNm.Caption = LawEditorProgramInfo.LawUserInfo.UserName
        End If
        ' Closes whether or not anything changed; the boxes' Tags now match their text.
        Me.Close()
    End Sub

End Class
