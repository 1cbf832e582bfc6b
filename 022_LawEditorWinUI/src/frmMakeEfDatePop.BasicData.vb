' Builds the first 부칙 article, the 시행일 sentence, in a dialog. The 시행일 can be the day of 공포, a
' chosen calendar date, or a span after 공포, and the sentence is put together from the fixed phrase
' fields below. The constructor fills the announcement-number combo from a LawService request.
' Load fills the year, month and day combos and binds the article grid to a rebuilt list of
' revised articles or to a copy of the stored EndateTable. It then parses the incoming sentence
' into the controls and calls LwEnDateWrite without rewriting the text. Two matching sets of date
' combos, suffixed _B and _D, each keep their day list in step with their chosen year and month.
Imports System.ComponentModel.TypeDescriptor
Imports System.Timers
Imports System.Windows.Forms

Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util

Partial Public Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause of updateDateComboD can bind their
    ''' SelectedIndexChanged events.
    ''' </summary>
    Private WithEvents cmb_specDate_M_D As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents cmb_specDate_Y_D As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents cmb_specDate_D_D As DevExpress.XtraEditors.ComboBoxEdit

    ''' <summary>
    ''' The {0} slot takes the law-type title with its particle. LwEnDateWrite overwrites this field
    ''' with the formatted result. Load reuses the text up to and including ")" as the bare article
    ''' heading.
    ''' </summary>
    Dim sBacisText As String = "제1조(시행일) 이 {0}"

    Dim sGonpoHan As String = "공포한 날부터"
    Dim sGongPoHu As String = "공포 후"

    Dim sAPointSideWord1 As String = "시행하며,"
    Dim sAPointSideWord2 As String = "시행하고,"
    Dim sEndWord As String = "시행한다."

    ''' <summary>
    ''' Appended right after the number and unit with no space, so 3 and 개월 give "3개월이 경과한 날부터".
    ''' </summary>
    Dim sLapseWord As String = "이 경과한 날부터"
    Dim sDanserPlusWord As String = "다만,"
    Dim sHangPlusWord As String = "의 개정규정은"
    Dim sSideWord_ As String = "부터"

    ''' <summary>
    ''' The incoming 시행일 sentence without its heading. Nothing or blank makes InitBasicData choose
    ''' the 공포한 날 type.
    ''' </summary>
    Dim efDateContents As String = ""

    Dim lastJoListSelectedCount As Integer = 0
    ''' <summary>
    ''' Re-entrancy guards for updateDateComboB and updateDateComboD.
    ''' </summary>
    Dim isUpdateSpecB As Boolean = False
    Dim isUpdateSpecD As Boolean = False

    Private Property checkMarksSelection As GridCheckMarksSelection

    Public Sub New(ByVal workspaceDataList As LawViewMainList, ByVal efDateContents As String)
        ' Stored before InitializeComponent. Only Load and InitBasicData read it later.
        Me.efDateContents = efDateContents
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        ' This needs gv_JoEfDateList_D, which exists only after InitializeComponent. The 단서 list's
        ' handlers read the selection as gridCheckMarksSelection.
        gridCheckMarksSelection = New GridCheckMarksSelection(gv_JoEfDateList_D)
        LawUtilCom.LawFormInit(Me.Controls)
        ' Asks LawService for this law's announcements by LS_ID. Each returned row's ANC_NO
        ' becomes an entry "제N호", added after the fixed "공포예정" entry.
        Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.AncListByLaw,
                               HttpWebHelper.HttpWebServerType.LawService)
        http.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)

        Dim dtAncList As DataTable = http.HttpWebRequest
        RepositoryItemComboBox1.Items.Add("공포예정")
        For Each dr As DataRow In dtAncList.Rows
            RepositoryItemComboBox1.Items.Add("제" & dr("ANC_NO") & "호")
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the workspace's LAW_OLD_JO table from the revision analysis and binds a copy to the
    ''' article grid, so grid edits leave the workspace table untouched. Each description in joList
    ''' is paired with the entry at the same index of joListIgnoreList, which the analysis call
    ''' fills, or with an empty string once that list runs out. An exception is logged and the grid
    ''' is not rebound, while Finally still closes the loading popup.
    ''' </summary>
    Public Sub LoadTableColumn()
        Dim g_grdLawCompare_Len As New DataTable
        Try
            LoadingHelper.NowLoading("시행일", "개정문을 분석하여 개정된 조문목록을 구성하고 있습니다.", False, False)
            Dim joListIgnoreList As New List(Of String)
            Dim joList As List(Of String) = RevisionContentsUtil.getRevicedIndexDescList(workspaceDataList, Nothing, True, joListIgnoreList, False)

            If Not joList Is Nothing Then
                LoadingHelper.ProgressBarInitSecond(0, joList.Count, 1)
                ' Cleared only when the analysis returned a list. A Nothing result keeps the
                ' existing rows, and those are still copied to the grid.
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LAW_OLD_JO).Clear()
                For i As Integer = 0 To joList.Count - 1
                    LoadingHelper.ProgressBarPerformStep("")

                    Dim rVal As String = ""
                    If i < joListIgnoreList.Count Then
                        rVal = joListIgnoreList(i)
                    End If
                    workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawJoMunList(LawViewDataListType.LAW_OLD_JO, False, joList(i), rVal)
                Next
            End If

            Dim LawViewDataList_Len_dt As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LAW_OLD_JO)
            g_grdLawCompare_Len = LawViewDataList_Len_dt.Copy
            grd_JoEfDateList_D.DataSource = g_grdLawCompare_Len
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    Private Sub frmEnDateWrite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim year As Integer = Now.Year
        Dim month As Integer = Now.Month
        Dim day As Integer = Now.Day
        Dim basicYearIndex As Integer = 0
        cmb_specDate_Y_B.Properties.Items.Clear()
        ' 21 years, from the current year to 20 years ahead. The current year is entry 0, so
        ' basicYearIndex ends as 0.
        For i As Integer = 0 To 20
            cmb_specDate_Y_B.Properties.Items.Add(New ComboBoxData(CStr(year + i), CStr(year + i) & "년", Nothing))
            cmb_specDate_Y_D.Properties.Items.Add(New ComboBoxData(CStr(year + i), CStr(year + i) & "년", Nothing))
            If year + i = year Then
                basicYearIndex = i
            End If
        Next
        For i As Integer = 1 To 12
            cmb_specDate_M_B.Properties.Items.Add(New ComboBoxData(CStr(i), CStr(i) & "월", Nothing))
            cmb_specDate_M_D.Properties.Items.Add(New ComboBoxData(CStr(i), CStr(i) & "월", Nothing))
        Next

        ' Sized for the current month so that today's day index below exists. On day 31, for
        ' example, the list holds 31 entries and index 30 is valid.
        updateDateCombo(cmb_specDate_D_B, year, month)
        updateDateCombo(cmb_specDate_D_D, year, month)

        ' Each assignment raises SelectedIndexChanged, so updateDateComboB and updateDateComboD
        ' run while the later combos have no selection yet and fall back to today's month and day.
        cmb_specDate_Y_B.SelectedIndex = basicYearIndex
        cmb_specDate_M_B.SelectedIndex = month - 1
        cmb_specDate_D_B.SelectedIndex = day - 1

        cmb_specDate_Y_D.SelectedIndex = basicYearIndex
        cmb_specDate_M_D.SelectedIndex = month - 1
        cmb_specDate_D_D.SelectedIndex = day - 1

        If Me.workspaceDataList.LawViewMainLawDataList.EndateTable Is Nothing Then
            LoadTableColumn()
        Else
            grd_JoEfDateList_D.DataSource = workspaceDataList.LawViewMainLawDataList.EndateTable.Copy
        End If


        ' InitBasicData must follow the combo filling because it selects entries by text.
        ' LwEnDateWrite(True) then sets the heading and handles the grid without replacing the
        ' text.
        InitBasicData()
        LwEnDateWrite(True)

        ' The 부칙's 시행일 sentence comes without its heading (EnDate cuts it off); it is shown, and so
        ' written back in place of the 부칙's first article, under the heading of sBacisText, as the
        ' sentence the dialog writes itself.
        If Not efDateContents Is Nothing AndAlso efDateContents.Trim.Length > 0 Then
            rtb_ADEfDateContent.Text = sBacisText.Substring(0, sBacisText.IndexOf(")") + 1) & Space(1) & efDateContents
        End If


    End Sub

    Private Sub InitBasicData()
        Dim contents As String = efDateContents
        If contents Is Nothing OrElse contents.Trim.Length = 0 Then
            rd_EfType_B.EditValue = "0"
        Else
            ' Drops the text before the first ")", then everything from the first "." and from
            ' "시행". "이 법은 공포 후 3개월이 경과한 날부터 시행한다." becomes "이 법은 공포 후 3개월이 경과한 날부터".
            If contents.IndexOf(")") > 0 Then
                contents = contents.Substring(contents.IndexOf(")")).Trim
            End If
            If contents.IndexOf(".") > 0 Then
                contents = contents.Substring(0, contents.IndexOf(".")).Trim
            End If
            If contents.IndexOf("시행") > 0 Then
                contents = contents.Substring(0, contents.IndexOf("시행")).Trim
            End If
            ' Tests run on the text with blanks removed, so "공포한 날" and "공포한날" both match. The
            ' first test that hits sets the radio value, and text matching none falls back to "0".
            If UtilString.removeBlank(contents).IndexOf("공포한날") >= 0 Then
                rd_EfType_B.EditValue = "0"
            ElseIf UtilString.removeBlank(contents).IndexOf("일부터") >= 0 Then
                rd_EfType_B.EditValue = "1"
                ' Each part is cut up to and including its unit, reduced by getMatchFirstDigit,
                ' and joined with the unit again to match an entry text such as "3월".
                Dim year As String = contents.Substring(0, contents.IndexOf("년") + 1)
                contents = contents.Substring(contents.IndexOf("년") + 1)
                cmb_specDate_Y_B.Text = UtilString.getMatchFirstDigit(year) & "년"
                Dim month As String = contents.Substring(0, contents.IndexOf("월") + 1)
                contents = contents.Substring(contents.IndexOf("월") + 1)
                cmb_specDate_M_B.Text = UtilString.getMatchFirstDigit(month) & "월"

                Dim day As String = contents.Substring(0, contents.IndexOf("일") + 1)
                cmb_specDate_D_B.Text = UtilString.getMatchFirstDigit(day) & "일"

            ElseIf UtilString.removeBlank(contents).IndexOf("공포후") >= 0 Then
                rd_EfType_B.EditValue = "2"
                Dim degree As String = ""
                ' 개월 is tested before 년 and 일. For "3개월" the degree is "이 법은 공포 후 3", which yields
                ' 3. When no unit is found, the degree stays empty.
                If contents.IndexOf("개월") >= 0 Then
                    Me.cmb_dateType_B.EditValue = "개월"
                    degree = contents.Substring(0, contents.IndexOf("개월"))
                ElseIf contents.IndexOf("년") >= 0 Then
                    Me.cmb_dateType_B.EditValue = "년"
                    degree = contents.Substring(0, contents.IndexOf("년"))
                ElseIf contents.IndexOf("일") >= 0 Then
                    Me.cmb_dateType_B.EditValue = "일"
                    degree = contents.Substring(0, contents.IndexOf("일"))
                End If
                txt_dateDegree_B.Text = CStr(UtilString.getMatchFirstDigit(degree))
            Else
                rd_EfType_B.EditValue = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the _D day list for the chosen year and month, then clamps the day. If day 31 is
    ''' selected and a 30-day month is chosen, the list gets 30 entries, so the day becomes 30 and
    ''' index 29. The old day is read before the rebuild, while the previous list is still in place.
    ''' </summary>
    Public Sub updateDateComboD() Handles cmb_specDate_Y_D.SelectedIndexChanged, cmb_specDate_M_D.SelectedIndexChanged, cmb_specDate_D_D.SelectedIndexChanged
        ' Rebuilding the day list changes the selection again; the flag keeps that from re-entering.
        If isUpdateSpecD Then Exit Sub
        isUpdateSpecD = True
        Dim day As Integer = Now.Day
        Dim year As Integer = Now.Year
        Dim month As Integer = Now.Month
        If cmb_specDate_Y_D.SelectedIndex >= 0 Then
            year = cmb_specDate_Y_D.SelectedItem.id
        End If
        If cmb_specDate_M_D.SelectedIndex >= 0 Then
            month = cmb_specDate_M_D.SelectedItem.id
        End If
        If cmb_specDate_D_D.SelectedIndex >= 0 Then
            day = cmb_specDate_D_D.SelectedItem.id
        End If
        updateDateCombo(cmb_specDate_D_D, year, month)
        If cmb_specDate_D_D.Properties.Items.Count < day Then
            day = cmb_specDate_D_D.Properties.Items.Count
        End If
        cmb_specDate_D_D.SelectedIndex = day - 1
        isUpdateSpecD = False

    End Sub

    ''' <summary>
    ''' Same steps as updateDateComboD, applied to the _B combos that feed the specific-date
    ''' sentence.
    ''' </summary>
    Public Sub updateDateComboB() Handles cmb_specDate_Y_B.SelectedIndexChanged, cmb_specDate_M_B.SelectedIndexChanged, cmb_specDate_D_B.SelectedIndexChanged
        If isUpdateSpecB Then Exit Sub
        isUpdateSpecB = True
        Dim day As Integer = Now.Day
        Dim year As Integer = Now.Year
        Dim month As Integer = Now.Month
        If cmb_specDate_Y_B.SelectedIndex >= 0 Then
            year = cmb_specDate_Y_B.SelectedItem.id
        End If
        If cmb_specDate_M_B.SelectedIndex >= 0 Then
            month = cmb_specDate_M_B.SelectedItem.id
        End If
        If cmb_specDate_D_B.SelectedIndex >= 0 Then
            day = cmb_specDate_D_B.SelectedItem.id
        End If
        updateDateCombo(cmb_specDate_D_B, year, month)
        If cmb_specDate_D_B.Properties.Items.Count < day Then
            day = cmb_specDate_D_B.Properties.Items.Count
        End If
        cmb_specDate_D_B.SelectedIndex = day - 1
        isUpdateSpecB = False
    End Sub

    ''' <summary>
    ''' Clearing first keeps the entry count equal to Date.DaysInMonth. A 28-day month gives entries
    ''' 1 to 28, each with its number as id and "N일" as text.
    ''' </summary>
    Public Sub updateDateCombo(ByVal cmb_day As DevExpress.XtraEditors.ComboBoxEdit, ByVal year As Integer, ByVal month As Integer)
        cmb_day.Properties.Items.Clear()
        For i As Integer = 1 To Date.DaysInMonth(year, month)
            cmb_day.Properties.Items.Add(New ComboBoxData(CStr(i), CStr(i) & "일", Nothing))
        Next
    End Sub

    ''' <summary>
    ''' Writes the sentence for the chosen type into rtb_ADEfDateContent unless init is True. The
    ''' grid's table goes to DanSerEnDateWrite in both modes. Exceptions are only logged.
    ''' </summary>
    Private Sub LwEnDateWrite(Optional ByVal init As Boolean = False)
        Try
            Dim sEtype As String = rd_EfType_B.EditValue

            Dim sLawTopType As LawTopType = workspaceDataList.LawViewMainLawDataList.LawTopType
            Dim sLawType As LawType = workspaceDataList.LawViewMainLawDataList.LawType
            Dim sLawTypeTiltle As String = UtilContents.getLawTypeAbbrDesc(sLawTopType, sLawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            ' getPostPosition supplies the particle appended to the abbreviated law-type title.
            sLawTypeTiltle = String.Concat(sLawTypeTiltle, UtilString.getPostPosition(sLawTypeTiltle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False))
            ' After the first call the field no longer holds {0}, so later calls keep the same
            ' heading.
            sBacisText = String.Format(sBacisText, sLawTypeTiltle)

            If Not init Then
                ' sEtype holds the radio value "0", "1" or "2" and is compared with the integer
                ' cases through VB conversion.
                Select Case sEtype
                    Case 0
                        rtb_ADEfDateContent.Text = sBacisText & Space(1) & sGonpoHan & Space(1) & sEndWord
                    Case 1
                        ' The year, month and day texts are joined by spaces, and 부터 follows the
                        ' day directly with no space.
                        Dim sdate As String = cmb_specDate_Y_B.SelectedItem.ToString & " " & cmb_specDate_M_B.SelectedItem.ToString & " " & cmb_specDate_D_B.SelectedItem.ToString
                        rtb_ADEfDateContent.Text = sBacisText & Space(1) & sdate & sSideWord_ & Space(1) & sEndWord
                    Case 2
                        Dim degree As String = txt_dateDegree_B.Text.Trim
                        Dim dateType As String = cmb_dateType_B.SelectedItem
                        ' With degree 3 and unit 개월 this gives heading + " 공포 후 3개월이 경과한 날부터
                        ' 시행한다.".
                        rtb_ADEfDateContent.Text = sBacisText & Space(1) & sGongPoHu & Space(1) & degree & dateType & sLapseWord & Space(1) & sEndWord
                End Select
            End If

            Dim gdr As DataTable = grd_JoEfDateList_D.DataSource
            If gdr IsNot Nothing AndAlso gdr.Rows.Count <> -1 Then
                DanSerEnDateWrite(gdr)
            End If


        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

End Class
