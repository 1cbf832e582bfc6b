' Shows a law's basic information from a LawViewMainList (name, announcement number and date, law
' category, revision kind and effective dates) and checks it before use. The constructor fills the
' category combos from fixed lists, builds the revision-kind radio group and creates the table
' behind the grid of other effective dates. The Load handler then fills the text fields and the
' announcement date before calling updateEfDateList, because non-SP effective dates are computed
' from the announcement date already in dt_ancYd. getEfYdDateStr turns each LH05 row into a
' display date, and valueCheck checks the required fields and, when the law has an LSID, consults
' chkLawDatainServer.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Partial Public Class frmAnalyzePGInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Supplies makeDateFormat, which parses every date string this form turns into a Date.
    ''' </summary>
    Private WithEvents lawPGUtilComWork As LawPGUtilComWork
    ''' <summary>
    ''' Source of all law data shown here; the constructor takes it ByRef but only the reference is
    ''' kept in this field.
    ''' </summary>
    Private WithEvents workspaceDataList As LawViewMainList


    ''' <summary>
    ''' Sub-type choices per top type: lawItems for LN, alItems for AL, adrItems for ORD. They are
    ''' filled once and copied into cb_lawSubType in the same order, so a combo index equals the
    ''' list index.
    ''' </summary>
    Dim lawItems As List(Of ComboBoxData) = New List(Of ComboBoxData)
    Dim alItems As List(Of ComboBoxData) = New List(Of ComboBoxData)
    Dim adrItems As List(Of ComboBoxData) = New List(Of ComboBoxData)

    ''' <summary>
    ''' Date type and condition of the LH05 row whose BASIC_YN is Y, saved by updateEfDateList; they
    ''' stay empty when no such row exists, and the last Y row wins if there are several.
    ''' </summary>
    Dim basic_date_type As String = ""
    Dim basic_condition_date As String = ""

    ''' <summary>
    ''' Steps run in a fixed order: controls, helper, data reference, then the combo and radio setup
    ''' that read workspaceDataList, then the grid table.
    ''' </summary>
    Public Sub New(ByRef workspaceDataList As LawViewMainList, ByVal editable As Boolean)
        InitializeComponent()

        lawPGUtilComWork = New LawPGUtilComWork

        Me.workspaceDataList = workspaceDataList


        ' setComboBoxs reads lawItems, alItems and adrItems, so these lists must be filled first.
        setComboBoxDatas()
        setComboBoxs()
        setRadioItems()

        ' updateEfDateList writes rows by position 0 to 5, so the column order here must stay as
        ' is; col_EF_YD_ORI holds a zero-padded yyyyMMdd copy of the date used only for sorting.
        dt_etcEfydList = New DataTable()
        Dim col_EF_YD As New System.Data.DataColumn
        col_EF_YD.ColumnName = "col_EF_YD"
        dt_etcEfydList.Columns.Add(col_EF_YD)
        Dim col_JO_LIST As New System.Data.DataColumn
        col_JO_LIST.ColumnName = "col_JO_LIST"
        dt_etcEfydList.Columns.Add(col_JO_LIST)
        Dim col_BASIC_YN As New System.Data.DataColumn
        col_BASIC_YN.ColumnName = "col_BASIC_YN"
        dt_etcEfydList.Columns.Add(col_BASIC_YN)
        Dim col_DATE_TYPE As New System.Data.DataColumn
        col_DATE_TYPE.ColumnName = "col_DATE_TYPE"
        dt_etcEfydList.Columns.Add(col_DATE_TYPE)
        Dim col_CONDITION_DATE As New System.Data.DataColumn
        col_CONDITION_DATE.ColumnName = "col_CONDITION_DATE"
        dt_etcEfydList.Columns.Add(col_CONDITION_DATE)
        Dim col_EF_YD_ORI As New System.Data.DataColumn
        col_EF_YD_ORI.ColumnName = "col_EF_YD_ORI"
        dt_etcEfydList.Columns.Add(col_EF_YD_ORI)
        gc_etcEfydList.DataSource = dt_etcEfydList

        ' In read-only mode the add button's layout item is hidden; every other control stays as
        ' built.
        If (editable = False) Then
            lo_btnAdd.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

    End Sub

    ''' <summary>
    ''' Codes 00 to 15 are unique across the three lists; the first entry of each list carries a
    ''' list_ LawType rather than a single law type.
    ''' </summary>
    Private Sub setComboBoxDatas()
        lawItems.Add(New ComboBoxData("00", "헌법", LawEditor.FrameWork.Com.LawType.list_L000))
        lawItems.Add(New ComboBoxData("01", "법률", LawEditor.FrameWork.Com.LawType.L000))   '법률
        lawItems.Add(New ComboBoxData("02", "대통령령", LawEditor.FrameWork.Com.LawType.L010)) '대통령령
        lawItems.Add(New ComboBoxData("03", "총리령", LawEditor.FrameWork.Com.LawType.L015)) '총리령
        lawItems.Add(New ComboBoxData("04", "부령", LawEditor.FrameWork.Com.LawType.L020))   '부령
        lawItems.Add(New ComboBoxData("05", "헌법기관규칙", LawEditor.FrameWork.Com.LawType.list_L030))
        alItems.Add(New ComboBoxData("06", "행정규칙", LawEditor.FrameWork.Com.LawType.list_AL000))
        alItems.Add(New ComboBoxData("07", "대통령훈령", LawEditor.FrameWork.Com.LawType.AL010_P))
        alItems.Add(New ComboBoxData("08", "국무총리훈령", LawEditor.FrameWork.Com.LawType.AL010_N))
        alItems.Add(New ComboBoxData("09", "훈령", LawEditor.FrameWork.Com.LawType.AL010))
        alItems.Add(New ComboBoxData("10", "예규", LawEditor.FrameWork.Com.LawType.AL020))
        alItems.Add(New ComboBoxData("11", "고시", LawEditor.FrameWork.Com.LawType.AL040))
        alItems.Add(New ComboBoxData("12", "공고", LawEditor.FrameWork.Com.LawType.AL030))
        adrItems.Add(New ComboBoxData("13", "자치법규", LawEditor.FrameWork.Com.LawType.list_DEFAULT_ORD))
        adrItems.Add(New ComboBoxData("14", "조례", LawEditor.FrameWork.Com.LawType.ORD))
        adrItems.Add(New ComboBoxData("15", "규칙", LawEditor.FrameWork.Com.LawType.RULE))
    End Sub

    Private Sub setComboBoxs()
        Dim lawTopTypeItems As List(Of ComboBoxData) = New List(Of ComboBoxData)
        lawTopTypeItems.Add(New ComboBoxData("01", "법령", LawEditor.FrameWork.Com.LawTopType.LN))
        lawTopTypeItems.Add(New ComboBoxData("02", "행정규칙", LawEditor.FrameWork.Com.LawTopType.AL))
        lawTopTypeItems.Add(New ComboBoxData("03", "자치법규", LawEditor.FrameWork.Com.LawTopType.ORD))
        lawTopTypeItems.Add(New ComboBoxData("04", "기타", LawEditor.FrameWork.Com.LawTopType.ETC))
        cb_lawTopType.Properties.Items.AddRange(lawTopTypeItems)

        ' The current LawType decides both the top-type selection and which sub-type list to
        ' search below.
        Dim sObj As LawType = workspaceDataList.LawViewMainLawDataList.LawType
        Dim selTopType As LawTopType = UtilContents.getLawTopType(sObj)
        Dim selLawTypeLists As List(Of ComboBoxData) = New List(Of ComboBoxData)
        lo_lawSubEtc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lo_lawType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Select Case selTopType
            Case LawTopType.LN   '법률
                ' Setting SelectedIndex raises SelectedIndexChanged, whose handler refills
                ' cb_lawSubType from the matching list and selects index 0 before the loop below
                ' runs.
                cb_lawTopType.SelectedIndex = 0
                selLawTypeLists = lawItems
            Case LawTopType.AL
                cb_lawTopType.SelectedIndex = 1
                selLawTypeLists = alItems
            Case LawTopType.ORD
                cb_lawTopType.SelectedIndex = 2
                selLawTypeLists = adrItems
            ' For ETC there is no sub-type list; the law name goes into the free-text field
            ' instead and selLawTypeLists stays empty, so the loop below does nothing.
            Case LawTopType.ETC
                cb_lawTopType.SelectedIndex = 3
                lo_lawSubEtc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lo_lawType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                txt_lawSubEtc.Text = workspaceDataList.LawViewMainLawDataList.LawName
        End Select

        ' Picks the entry whose Data equals the current LawType; with no match the sub-type stays
        ' at index 0, and with several matches the last one wins.
        For vi As Integer = 0 To selLawTypeLists.Count - 1
            If selLawTypeLists(vi).Data = sObj Then
                cb_lawSubType.SelectedIndex = vi
            End If
        Next

    End Sub

    Sub CboLwTopType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_lawTopType.SelectedIndexChanged
        setCboLwTypeItems()
    End Sub

    Private Sub setCboLwTypeItems()
        lo_lawSubEtc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lo_lawType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        ' SelectedItem holds one of the ComboBoxData entries added in setComboBoxs, so Data is a
        ' LawTopType.
        Dim curSel As ComboBoxData = CType(cb_lawTopType.SelectedItem, ComboBoxData)
        Dim tmp_CboItems As List(Of ComboBoxData) = New List(Of ComboBoxData)
        Select Case curSel.Data
            Case LawTopType.LN
                tmp_CboItems = lawItems
            Case LawTopType.AL
                tmp_CboItems = alItems
            Case LawTopType.ORD
                tmp_CboItems = adrItems
            ' ETC leaves tmp_CboItems empty, so the sub-type combo is cleared and shows nothing.
            Case LawTopType.ETC
                lo_lawSubEtc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lo_lawType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End Select

        cb_lawSubType.Properties.Items.Clear()
        cb_lawSubType.Properties.Items.AddRange(tmp_CboItems)
        ' Every top-type change resets the sub-type to the first entry of the new list.
        cb_lawSubType.SelectedIndex = 0
    End Sub


    Private Sub setRadioItems()
        ' uses and useNames are paired by index, so both arrays must keep the same length and
        ' order.
        Dim uses As Object() = New Object() {LawRevType.NEW_ANOTHER, LawRevType.NEW_ALL, LawRevType.REV_PART, LawRevType.REV_REPEAL, LawRevType.REV_INTEGRATE, LawRevType.REV_ALL, LawRevType.REV_ANOTHER}
        Dim useNames As String() = New String() {UtilLawTypeNameCode.GetLawTypeData(LawRevType.NEW_ANOTHER, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.NEW_ALL, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV_PART, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV_REPEAL, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV_INTEGRATE, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV_ALL, LawTypeDataUtil.TypeStringType.LawRevType_Name, True),
                                                 UtilLawTypeNameCode.GetLawTypeData(LawRevType.REV_ANOTHER, LawTypeDataUtil.TypeStringType.LawRevType_Name, True)}

        rd_RRevType.Properties.Items.Clear()
        For i As Integer = 0 To uses.Length - 1
            rd_RRevType.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(uses(i), useNames(i)))
        Next
        ' If the current LawRevType is none of the seven, EditValue stays unset and valueCheck
        ' will report the revision kind as missing.
        For Each value As LawRevType In uses
            If workspaceDataList.LawViewMainLawDataList.LawRevType = value Then
                rd_RRevType.EditValue = workspaceDataList.LawViewMainLawDataList.LawRevType
            End If
        Next
    End Sub


    Private Sub frmAnalyzePGInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim tmpLawType As LawType = workspaceDataList.LawViewMainLawDataList.LawType
        Dim tmpLawRevType As LawRevType = workspaceDataList.LawViewMainLawDataList.LawRevType

        txt_lawName.Text = workspaceDataList.LawViewMainLawDataList.LawName
        txt_ancNo.Text = workspaceDataList.LawViewMainLawDataList.LawANCNO

        ' With a stored announcement date it is parsed; when blank, today is used. Both are shown
        ' as "yyyy. M. d." with month and day not zero-padded.
        Dim dateVal As Date = New Date()
        Dim rpStr As String = workspaceDataList.LawViewMainLawDataList.LawANCDate
        If (UtilString.TrimAll(rpStr).Length > 0) Then
            dateVal = lawPGUtilComWork.makeDateFormat(rpStr)
            dt_ancYd.EditValue = dateVal.ToString("yyyy. M. d.")
        Else
            dateVal = Today
            dt_ancYd.EditValue = dateVal.ToString("yyyy. M. d.")
        End If

        ' Must run after dt_ancYd is set, since non-SP rows read their base date from it.
        updateEfDateList()
    End Sub

    Public Sub updateEfDateList()
        ' Any missing level of data ends the method quietly, leaving the grid and dates untouched.
        If (workspaceDataList Is Nothing OrElse workspaceDataList.LawViewMainLawDataList Is Nothing) Then
            Return
        End If

        If (workspaceDataList.LawViewMainLawDataList.LawViewLawDataList Is Nothing) Then
            Return
        End If

        Try
            Dim efY_tms As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LH05)
            If (efY_tms Is Nothing) Then
                Return
            End If
            ' The table is cleared only when LH05 has rows; with no rows, earlier grid rows remain
            ' and only the basic date is set.
            If efY_tms.Rows.Count > 0 Then
                dt_etcEfydList.Clear()

                Dim etc_list_idx As Integer = 0

                For Each row_ As DataRow In efY_tms.Rows
                    Dim ef_date_tms As String = ""
                    ' SP rows carry their own DATE; every other type is computed from the
                    ' announcement date in the editor.
                    If row_.Item("DATE_TYPE").Equals("SP") Then
                        ef_date_tms = getEfYdDateStr(row_.Item("DATE"), row_.Item("DATE_TYPE"), row_.Item("CONDITION_DATE"))
                    Else
                        ef_date_tms = getEfYdDateStr(dt_ancYd.EditValue, row_.Item("DATE_TYPE"), row_.Item("CONDITION_DATE"))
                    End If

                    ' The basic row fills dt_basicEfYd and is kept out of the grid; all other rows
                    ' become grid rows.
                    If row_.Item("BASIC_YN").Equals("Y") Then
                        dt_basicEfYd.EditValue = lawPGUtilComWork.makeDateFormat(ef_date_tms).ToString("yyyy. M. d.")
                        basic_date_type = row_.Item("DATE_TYPE")
                        basic_condition_date = row_.Item("CONDITION_DATE")
                    Else


                        Dim dr As DataRow = dt_etcEfydList.NewRow
                        dr(0) = lawPGUtilComWork.makeDateFormat(ef_date_tms).ToString("yyyy. M. d.")
                        dr(1) = row_.Item("JOMUN")
                        dr(2) = row_.Item("BASIC_YN")
                        dr(3) = row_.Item("DATE_TYPE")
                        dr(4) = row_.Item("CONDITION_DATE")
                        ' The display form is not zero-padded, so as text month 10 would sort
                        ' before month 2; the yyyyMMdd key sorts in calendar order.
                        dr(5) = lawPGUtilComWork.makeDateFormat(ef_date_tms).ToString("yyyyMMdd")
                        dt_etcEfydList.Rows.Add(dr)
                        etc_list_idx += 1

                    End If

                Next
            Else
                ' With no LH05 rows the basic effective date defaults to the announcement date.
                dt_basicEfYd.EditValue = dt_ancYd.EditValue
            End If


            ' ToTable makes a new sorted table for the grid, so dt_etcEfydList itself keeps
            ' insertion order.
            Dim dv As DataView = New DataView(dt_etcEfydList)
            dv.Sort = "col_EF_YD_ORI asc"
            gc_etcEfydList.DataSource = dv.ToTable

        Catch ex As Exception
            ' Errors are logged and swallowed, so the grid may hold only the rows added before the
            ' failure.
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the effective date for one LH05 row: ANC with a condition adds offsets to the base
    ''' date, SP reformats the given date, and other cases return the input with dashes removed.
    ''' </summary>
    Public Function getEfYdDateStr(ByVal in_ancYd As String, ByVal DATE_TYPE As String, ByVal CONDITION_DATE As String) As String
        Dim result As String
        Try
            ' Dashes are dropped so a dashed date reaches the yyyyMMdd parse below.
            in_ancYd = in_ancYd.Replace("-", "")

            If DATE_TYPE.Equals("ANC") Then
                If CONDITION_DATE.Trim.Length > 0 Then
                    '공포일/기준날짜
                    Dim ef_date As DateTime
                    ' Text from dt_ancYd is in "yyyy. M. d." form; removing blanks turns it into
                    ' the "yyyy.M.d." pattern, otherwise an 8-digit form is expected.
                    If in_ancYd.Contains(".") Then
                        ef_date = DateTime.ParseExact(UtilString.removeBlank(in_ancYd), "yyyy.M.d.", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    Else
                        ef_date = DateTime.ParseExact(in_ancYd, "yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    End If


                    ' Each comma-separated part adds one offset in listed order; for "1Y,6M", if
                    ' getMatchFirstDigit yields 1 and 6, one year is added first and then six
                    ' months.
                    Dim conditionDatesArr() As String = CONDITION_DATE.Split(","c)
                    For Each consType As String In conditionDatesArr
                        Dim strNum As Integer = UtilString.getMatchFirstDigit(consType)

                        ' Y is tested before M and D, so a part holds one unit only; a part whose
                        ' number is 0 or less adds nothing.
                        If consType.Contains("Y") And strNum > 0 Then
                            ef_date = ef_date.AddYears(strNum)
                        ElseIf consType.Contains("M") And strNum > 0 Then
                            ef_date = ef_date.AddMonths(strNum)
                        ElseIf consType.Contains("D") And strNum > 0 Then
                            ef_date = ef_date.AddDays(strNum)
                        End If
                    Next

                    result = ef_date.ToString("yyyy. M. d.")

                Else
                    '공포일
                    result = in_ancYd
                End If
            ElseIf DATE_TYPE.Equals("SP") Then
                ' The SP date is parsed by makeDateFormat and returned in the same display form as
                ' computed dates.
                Dim ef_date As Date = lawPGUtilComWork.makeDateFormat(in_ancYd)
                result = ef_date.ToString("yyyy. M. d.")
            Else
                ' ANC without a condition and unknown types return the text unchanged apart from
                ' dashes, so callers must parse both forms.
                result = in_ancYd
            End If
        Catch ex As Exception
            ' After a failure result was never assigned, so the function returns Nothing.
            UtilLog.DateLog(ex)
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Returns False when a required field is missing (after showing a message) or when the law has
    ''' an LSID and chkLawDatainServer returns False; otherwise returns True.
    ''' </summary>
    Private Function valueCheck() As Boolean
        Dim blUseNewWin As Boolean = False
        '누락체크
        Dim rst As Boolean = True
        Dim serverChkRst As Boolean = True
        Dim infoAlertMsg As String = "누락된 정보가 있습니다."

        ' Only the first missing field, checked in this order, is named in the message.
        If UtilString.TrimAll(txt_lawName.Text).Length = 0 Then
            infoAlertMsg = "법령명이 누락되었습니다."
        ElseIf UtilString.TrimAll(txt_ancNo.Text).Length = 0 Then
            infoAlertMsg = "공포번호가 누락되었습니다."
        ElseIf UtilString.TrimAll(dt_ancYd.Text).Length = 0 Then
            infoAlertMsg = "공포일자가 누락되었습니다."

        ElseIf rd_RRevType.EditValue Is Nothing Then
            infoAlertMsg = "제개정 구분이 누락되었습니다."
        Else
            rst = False

            Dim seledLawSubType As ComboBoxData = CType(cb_lawSubType.SelectedItem, ComboBoxData)

            Dim tmpLawType As LawType

            ' With no sub-type selected, as under the ETC top type, L013 is used for the server
            ' check.
            If seledLawSubType Is Nothing Then
                tmpLawType = LawType.L013
            Else
                tmpLawType = CType(seledLawSubType.Data, LawType)
            End If


            ' A law with no LSID skips the server check and makes the function return True.
            If String.IsNullOrEmpty(workspaceDataList.LawViewMainLawDataList.LawLSID) Then

                serverChkRst = False
            ElseIf chkLawDatainServer(UtilString.TrimAll(txt_lawName.Text), UtilString.TrimAll(dt_ancYd.Text), tmpLawType) Then
                serverChkRst = False
            End If
        End If

        ' rst stays True only when a required field was missing.
        If rst Then
            MessageHelper.openMessageBox(infoAlertMsg)
        Else
            If serverChkRst Then
                Return blUseNewWin
            End If

            blUseNewWin = True
        End If


        Return blUseNewWin
    End Function



End Class
