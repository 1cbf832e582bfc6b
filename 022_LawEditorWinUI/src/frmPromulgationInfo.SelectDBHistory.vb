' Rebuilds the promulgation-history grid for the current law from data already loaded in
' LawViewData, then fetches the law's stored history from the server by LS_ID. The grid's
' DataTable gets either one row built from the base article date or one row per date row,
' depending on whether SelectEFDate is set. Server rows are written into the local history list
' only when saveLocal is True, and the HistoryDB table is cleared first in that case. A loading
' indicator is shown at the start and closed in a Finally block when the selected tab passes
' chkTabIdx.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Partial Public Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variable "

#End Region

#Region " Method "

    Public Sub selectDBHistory(Optional ByVal saveLocal As Boolean = False)

        LoadingHelper.ProgressBarInitSecond(0, 1, 1)
        ' The full loading dialog is used only when chkTabIdx accepts the selected tab. The same
        ' check at the end decides whether LoadingClose runs, so the plain message shown otherwise
        ' is not closed here.
        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.NowLoading("연혁정보 조회", "저장된 연혁정보를 서버에서 조회하고 있습니다.", False, False)
        Else
            LoadingHelper.LoadingMessage("", "저장된 연혁정보를 서버에서 조회하고 있습니다.")
        End If

        '로컬에서 DB로 저장시 연혁데이터를 로컬데이터에 저장

        If saveLocal = True Then
            ' Cleared before the server loop below adds rows, so a save pass starts from an empty
            ' local history.
            LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.HistoryDB).Clear()
        End If

        Dim HistoryTable As DataTable = GridHistory.DataSource
        ' The grid's bound table is emptied in place rather than replaced, so the binding stays
        ' and rows from an earlier call do not remain.
        HistoryTable.Rows.Clear()

        ' Without a selected effective date only a single summary row is shown; with one, every
        ' LawPGDate row becomes a grid row.
        If String.IsNullOrEmpty(SelectEFDate) Then
            'History
            Dim dtConLawArticleData As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawPGDate)
            ' Only the first row marked 기본 is used; if there is none, the grid stays empty.
            Dim BaseRows() As DataRow = dtConLawArticleData.Select("JOMUN = '기본'")
            If BaseRows.Length > 0 Then
                Dim BaseRow As DataRow = BaseRows(0)

                Dim BaseHistoryDate As String = BaseRow("DATE")

                Dim LawName As String = UtilString.NTrim(LawViewData.LawName, False)
                Dim LawANCNo As String = UtilString.NTrim(LawViewData.LawANCNO, False)
                ' Normalises the number by stripping 제 and 호, removing leading zeros and
                ' rewrapping it, so 제00123호 becomes 제123호. An all-zero number leaves nothing
                ' between 제 and 호.
                LawANCNo = LawANCNo.Replace("제", "").Replace("호", "")
                While True
                    If LawANCNo.StartsWith("0") Then
                        LawANCNo = LawANCNo.Substring(1, LawANCNo.Length - 1)
                    Else
                        Exit While
                    End If
                End While
                LawANCNo = "제" & LawANCNo & "호"

                Dim FisrtANC As Date = PGUtil.makeDateFormat(LawViewData.LawANCDate)
                ' Dates show as year, month and day without padding, so 5 March 2023 reads 2023.
                ' 3. 5.
                Dim ANCDate As String = FisrtANC.ToString("yyyy. M. d.")
                Dim EFDate As Date = PGUtil.makeDateFormat(BaseHistoryDate)
                Dim EFDateView As String = EFDate.ToString("yyyy. M. d.")
                ' This branch labels the row with a fixed revision type instead of reading
                ' LawRevType.
                Dim RevTypeConvertName As String = "타법개정"
                Dim LawSub As String = UtilContents.getLawSubTypeFullDesc(LawViewData.LawType, LawViewData.LawCPTOFINM, LawViewData.LawLawTypeEtcName)
                Dim LawType As String = UtilLawTypeNameCode.GetLawTypeData(LawViewData.LawType, LawTypeDataUtil.TypeStringType.ShortKorName, True)

                Dim addRow As DataRow = HistoryTable.NewRow()
                ' Columns are filled by position, and column 0 is set to 0 for every row.
                addRow(0) = 0
                addRow(1) = LawName
                addRow(2) = LawANCNo
                addRow(3) = ANCDate
                addRow(4) = EFDateView
                addRow(5) = RevTypeConvertName
                addRow(6) = LawSub
                HistoryTable.Rows.Add(addRow)
            End If
        Else
            Dim dtConLawArticleData As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawPGDate)
            For Each row As DataRow In dtConLawArticleData.Rows
                Dim LawName As String = UtilString.NTrim(LawViewData.LawName, False)
                Dim LawANCNo As String = UtilString.NTrim(LawViewData.LawANCNO, False)
                LawANCNo = LawANCNo.Replace("제", "").Replace("호", "")
                While True
                    If LawANCNo.StartsWith("0") Then
                        LawANCNo = LawANCNo.Substring(1, LawANCNo.Length - 1)
                    Else
                        Exit While
                    End If
                End While
                LawANCNo = "제" & LawANCNo & "호"

                Dim FisrtANC As Date = PGUtil.makeDateFormat(LawViewData.LawANCDate)
                Dim ANCDate As String = FisrtANC.ToString("yyyy. M. d.")
                ' Only the effective date differs between rows; the name, number, announcement
                ' date and sub type repeat from LawViewData.
                Dim EFDate As Date = PGUtil.makeDateFormat(row("DATE"))
                Dim EFDateView As String = EFDate.ToString("yyyy. M. d.")
                ' The stored LawRevType is the enum value itself (GetValues holds every other name of a
                ' value too, so a position in it would name another type); 0 shows as a blank type.
                Dim RevType As LawRevType = CType(UtilString.toInt(CStr(LawViewData.LawRevType)), LawRevType)
                Dim RevTypeView As String = IIf(RevType = 0, "", UtilLawTypeNameCode.GetLawTypeData(RevType, LawTypeDataUtil.TypeStringType.ShortKorName, True))
                Dim RevTypeConvertName As String = RevTypeView
                Dim LawSub As String = UtilContents.getLawSubTypeFullDesc(LawViewData.LawType, LawViewData.LawCPTOFINM, LawViewData.LawLawTypeEtcName)
                Dim LawType As String = UtilLawTypeNameCode.GetLawTypeData(LawViewData.LawType, LawTypeDataUtil.TypeStringType.ShortKorName, True)

                Dim addRow As DataRow = HistoryTable.NewRow()
                addRow(0) = 0
                addRow(1) = LawName
                addRow(2) = LawANCNo
                addRow(3) = ANCDate
                addRow(4) = EFDateView
                addRow(5) = RevTypeConvertName
                addRow(6) = LawSub
                HistoryTable.Rows.Add(addRow)
            Next
        End If

        Try
        ' The server lookup is skipped when LS_ID is empty; the grid rows built above stay either
        ' way.
        If Not String.IsNullOrEmpty(LS_ID) Then
            Dim LSWebHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLawSTypeHistory, HttpWebHelper.HttpWebServerType.ML)
            LSWebHelper.WebParameter.Add("LS_ID", LS_ID)

            Dim dt As DataTable = LSWebHelper.HttpWebRequest()
            If dt IsNot Nothing Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim dr As DataRow = dt.Rows(i)
                    Dim lsName As String = dr("LS_NM")
                    ' toInt drops leading zeros from the server number, as the string loop above
                    ' does for the local number.
                    Dim AncNo As String = "제" & UtilString.toInt(dr("ANC_NO")) & "호"
                    Dim ANCDate As String
                    ' EF_YD holds the raw announcement date (ANC_YD), not the effective date, and
                    ' it is the value used in the cut-off below.
                    Dim EF_YD = dr("ANC_YD")
                    Dim ANCYD As Date = PGUtil.makeDateFormat(EF_YD)
                    ANCDate = ANCYD.ToString("yyyy. M. d.")
                    Dim AncEFYD As Date = PGUtil.makeDateFormat(dr("EF_YD"))
                    Dim EFDate As String = AncEFYD.ToString("yyyy. M. d.")

                    Dim rrCls As String = dr("RR_CLS_NM")
                    Dim lsCls As String = dr("LAW_LS_CLS_NM")

                    Dim dateFormat As Date = PGUtil.makeDateFormat(LawViewData.LawANCDate)
                    ' The main announcement date is rewritten as yyyyMMdd so it can be compared
                    ' with the raw server date.
                    Dim MainANCDate As String = dateFormat.ToString("yyyyMMdd")

                    ' With saveLocal set, only server rows whose announcement date is not after
                    ' the main law's announcement date are stored, each with its position i in the
                    ' server result. Nothing from the server goes into the grid, and without
                    ' saveLocal nothing is stored.
                    If saveLocal And EF_YD <= MainANCDate Then
                        LawViewData.LawViewLawDataList.AddRowLawPGHistoryList(i, lsName, AncNo, ANCDate, EFDate, rrCls, lsCls)
                    End If

                Next

            End If
        End If

        Finally
        ' Runs even if the request throws, closing the dialog opened by NowLoading.
        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.LoadingClose()
        End If
        End Try

    End Sub

#End Region

End Class
