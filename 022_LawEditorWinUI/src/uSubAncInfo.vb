' A user control that edits a law's top-level category, name, promulgation number, promulgation
' date and revision type, writing the results into the shared LawViewMainList. The constructor
' fills the combo box and radio group from the current data, and Load fills the text fields and
' date. The Save button (or Enter in the number box) checks the fields with valueCheck, copies the
' edited values back into the same data object, and then closes the owning popup with OK. Close
' closes it with Cancel.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class uSubAncInfo

    ''' <summary>
    ''' Holds the helper whose makeDateFormat turns stored date strings into Date values for this
    ''' control.
    ''' </summary>
    Private Property lawPGUtilComWork As New LawPGUtilComWork

    ''' <summary>
    ''' The data object being edited in place: Save writes straight into its LawViewMainLawDataList,
    ''' so the caller sees the changes without any copy step.
    ''' </summary>
    Private Property workspaceDataList As LawViewMainList

    Private frmParentPage As frmPGAnalyzeResultPop

    ''' <summary>
    ''' Both fields are assigned before the combo and radio setup, because those routines read
    ''' workspaceDataList to choose their initial selection.
    ''' </summary>
    Public Sub New(ByVal frmPGAnalyzeResultPop As frmPGAnalyzeResultPop, ByRef workspaceDataList As LawViewMainList, ByVal editable As Boolean)
        Me.workspaceDataList = workspaceDataList
        frmParentPage = frmPGAnalyzeResultPop
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        setComboBoxs()
        setRadioItems()

        '읽기 전용 모드
        If Not editable Then
            ' In read-only mode only the layout item lo_btnAdd is hidden; the other editors and
            ' the Save button stay as they are.
            lo_btnAdd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Sub

    Private Sub setComboBoxs()
        ' The item order sets the index used later: 0 law, 1 ordinance, 2 local, 3 etc. The Select
        ' Cases in btnSave_Click and updateLawInfo rely on this same order.
        Dim lst As New List(Of ComboBoxData)
        lst.Add(New ComboBoxData("01", "법령", LawTopType.law))
        lst.Add(New ComboBoxData("02", "행정규칙", LawTopType.orinance))
        lst.Add(New ComboBoxData("03", "자치법규", LawTopType.local))
        lst.Add(New ComboBoxData("04", "기타", LawTopType.etc))

        cb_lawTopType.Properties.Items.AddRange(lst)

        '법령 종류 초기값 설정
        Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
            Case LawTopType.law
                cb_lawTopType.SelectedIndex = 0
            Case LawTopType.orinance
                cb_lawTopType.SelectedIndex = 1
            Case LawTopType.local
                cb_lawTopType.SelectedIndex = 2
            Case LawTopType.etc
                cb_lawTopType.SelectedIndex = 3
        End Select
    End Sub

    Private Sub setRadioItems()
        ' The value and text arrays are parallel, so index N of one must describe index N of the
        ' other; reordering one without the other mislabels the radio buttons.
        Dim arrLawRevTypeValue() As Object = _
        {LawRevType.LAW, LawRevType.ENFD, LawRevType.MINMOV, LawRevType.REV, _
         LawRevType.DISCARD, LawRevType.ENACT, LawRevType.OTHER}
        Dim arrLawRevTypeText() As String = _
        {UtilLawTypeNameCode.GetLawTypeData(LawRevType.LAW, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.ENFD, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.MINMOV, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.DISCARD, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.ENACT, LawTypeDataUtil.TypeStringType.LawRevTypeString, True), _
         UtilLawTypeNameCode.GetLawTypeData(LawRevType.OTHER, LawTypeDataUtil.TypeStringType.LawRevTypeString, True)}

        rd_RRevType.Properties.Items.Clear()

        For idx As Integer = 0 To arrLawRevTypeValue.Length - 1
            rd_RRevType.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(arrLawRevTypeValue(idx), arrLawRevTypeText(idx)))
        Next

        '제개정구분 초기값 설정
        For Each revType As LawRevType In arrLawRevTypeValue
            If workspaceDataList.LawViewMainLawDataList.LawRevType = revType Then
                rd_RRevType.EditValue = workspaceDataList.LawViewMainLawDataList.LawRevType
            End If
        Next
    End Sub

    '화면 초기화
    Private Sub frmAnalyzePGInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim curLawType As LawType = workspaceDataList.LawViewMainLawDataList.LawType
        Dim curLawRevType As LawRevType = workspaceDataList.LawViewMainLawDataList.LawRevType
        txt_lawSubTypeDesc.Text = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
        txt_lawName.Text = workspaceDataList.LawViewMainLawDataList.LawName
        txt_ancNo.Text = workspaceDataList.LawViewMainLawDataList.LawANCNO

        '공포일자가 있을 경우
        Dim ad As Date = Nothing
        Dim ancDate As String = workspaceDataList.LawViewMainLawDataList.LawANCDate

        ' A blank or whitespace-only stored date falls back to today. Either way, the editor gets
        ' the "yyyy. M. d." form: the year, then the month and day without leading zeros, each
        ' followed by a period.
        If UtilString.TrimAll(ancDate).Length > 0 Then
            ad = lawPGUtilComWork.makeDateFormat(ancDate)
            dt_ancYd.EditValue = ad.ToString("yyyy. M. d.")
        Else
            ad = Today
            dt_ancYd.EditValue = ad.ToString("yyyy. M. d.")
        End If

        ' uSubValidDate may not exist yet when this control loads, so its promulgation date is
        ' refreshed only if it has been created.
        If Not frmParentPage.uSubValidDate Is Nothing Then
            frmParentPage.uSubValidDate.updateAncDate()
        End If
    End Sub

    '값 체크
    Public Function valueCheck() As Boolean
        ' Despite its name, isError ends up True only when every check passes, so the function
        ' returns True for valid input and False after showing a message.
        Dim isError As Boolean = False

        Dim isCheckError As Boolean = True
        Dim checkMessage As String = "누락된 정보가 있습니다."

        ' Fields are checked in a fixed order (name, number, date, revision type), and only the
        ' first missing one is reported.
        If UtilString.TrimAll(txt_lawName.Text).Length = 0 Then
            checkMessage = "법령명이 누락되었습니다."
        ElseIf UtilString.TrimAll(txt_ancNo.Text).Length = 0 Then
            checkMessage = "공포번호가 누락되었습니다."
        ElseIf UtilString.TrimAll(dt_ancYd.Text).Length = 0 Then
            checkMessage = "공포일자가 누락되었습니다."
        ElseIf rd_RRevType.EditValue Is Nothing Then
            checkMessage = "제개정 구분이 누락되었습니다."
        Else
            isCheckError = False
        End If

        If isCheckError Then
            MessageHelper.openMessageBox(checkMessage)
        Else
            isError = True
        End If

        Return isError
    End Function

    '확인 버튼
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ancDate As Date

        Try
            If valueCheck() Then
                ' Case Else covers index 3 and also any other index, such as no selection, so an
                ' unmatched combo state is saved as etc.
                Select Case cb_lawTopType.SelectedIndex
                    Case 0
                        workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.law
                    Case 1
                        workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.orinance
                    Case 2
                        workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.local
                    Case Else
                        workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.etc
                End Select

                workspaceDataList.LawViewMainLawDataList.LawName = UtilString.TrimAll(txt_lawName.Text)
                workspaceDataList.LawViewMainLawDataList.LawANCNO = UtilString.TrimAll(txt_ancNo.Text)
                ' Unlike the name and number, the subtype description is stored without trimming.
                workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName = txt_lawSubTypeDesc.Text
                workspaceDataList.LawViewMainLawDataList.LawRevType = rd_RRevType.EditValue
                ' The promulgation date is written back only when LawEFDate is exactly an empty
                ' string. When an effective date already exists, edits to the date field are not
                ' saved here.
                If workspaceDataList.LawViewMainLawDataList.LawEFDate = "" Then
                    ancDate = lawPGUtilComWork.makeDateFormat(UtilString.TrimAll(dt_ancYd.Text))
                    workspaceDataList.LawViewMainLawDataList.LawANCDate = ancDate.ToString("yyyy. M. d.")
                End If

                'PG 팝업 창 닫기
                frmParentPage.DialogResult = System.Windows.Forms.DialogResult.OK
                ' The parent popup is closed only after a successful check. A failed check or a
                ' caught exception leaves it open.
                frmParentPage.Close()
            End If

        Catch ex As Exception
            ' Exceptions are only logged. The user gets no message, and any fields already written
            ' before the exception stay changed.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub


    '공포일자 + 법령명을 가지고 데이터 읽기
    Private Function updateLawInfo(ByVal inLawName As String, ByVal inLawANCDate As String) As Boolean
        ' makeDateFormat runs outside the Try block, so an exception from it propagates to the
        ' caller instead of being logged.
        Dim ancDate As Date = lawPGUtilComWork.makeDateFormat(inLawANCDate)
        Dim web As HttpWebHelper

        Try
            web = Nothing
            ' Indexes 1 and 2 (ordinance and local) both use the administrative-rule search. Index
            ' 0 and any other index use the law search.
            Select Case cb_lawTopType.SelectedIndex
                Case 0
                    web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SEARCH_LAW_INFO_LIST, HttpWebHelper.HttpWebServerType.PG)
                Case 1
                    web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SEARCH_ADMR_INFO_LIST, HttpWebHelper.HttpWebServerType.PG)
                Case 2
                    web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SEARCH_ADMR_INFO_LIST, HttpWebHelper.HttpWebServerType.PG)
                Case Else
                    web = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SEARCH_LAW_INFO_LIST, HttpWebHelper.HttpWebServerType.PG)
            End Select

            If Not web Is Nothing Then
                web.WebParameter.Add("LAW_NAME", inLawName)
                ' The server receives the date as eight digits: year, then two-digit month, then
                ' two-digit day.
                web.WebParameter.Add("ANC_YD", ancDate.ToString("yyyyMMdd"))
                Dim tableData As DataTable = web.HttpWebRequest()

                If Not tableData Is Nothing AndAlso tableData.Rows.Count > 0 Then
                    Dim rowData As DataRow

                    ' Only the first returned row is used, even if the name and date match several
                    ' rows.
                    rowData = tableData.Rows(0)
                    workspaceDataList.LawViewMainLawDataList.LawLSID = rowData.Item("LS_ID")
                    workspaceDataList.LawViewMainLawDataList.LawLSISeq = rowData.Item("LSI_SEQ")
                    workspaceDataList.LawViewMainLawDataList.LawFilePath = rowData.Item("FILE_PATH")
                    workspaceDataList.LawViewMainLawDataList.LawCPTOFINM = rowData.Item("CPT_OFI_NM")
                    workspaceDataList.LawViewMainLawDataList.LawType = UtilContents.getLawType(rowData.Item("LS_CLS_NM"))

                    ' True means the LS_ID, sequence, file path, ministry and law type were copied
                    ' from the server row. Every failure path, including thread abort or interrupt
                    ' (swallowed silently), reaches Return False.
                    Return True
                End If
            End If

        Catch ex1 As Threading.ThreadAbortException
            'NOP.
        Catch ex2 As Threading.ThreadInterruptedException
            'NOP.
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try

        Return False
    End Function

    '닫기 버튼
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing with Cancel leaves workspaceDataList untouched, because values are copied only
        ' in btnSave_Click.
        frmParentPage.DialogResult = System.Windows.Forms.DialogResult.Cancel
        frmParentPage.Close()
    End Sub

    '공포번호에서 엔터친 경우 확인 버튼 클릭 이벤트 발생
    Private Sub TextAncNo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_ancNo.KeyUp
        ' Enter runs the full save path, including validation and closing the popup on success.
        If e.KeyCode = Keys.Enter Then
            btnSave_Click(sender, e)
        End If
    End Sub


    Private Sub dt_ancYd_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dt_ancYd.EditValueChanged
        ' Every change to the date editor makes the parent popup refresh its promulgation-date
        ' dependents.
        frmParentPage.updateAncDate()
    End Sub
End Class
