' Builds and edits the linkage grid of the promulgation form, which pairs each reference found in
' the promulgated body with the law and article it points to. DataParse strips hyperlinks from the
' body and parses it. It collects references through updateReferencesTable, turns each into an
' AUTO row with LinkageTableAdd, swaps the result in as LinkageTable and binds it to GridLinkage.
' The grid is backed by LinkageTable or LinkageManualTable, chosen by ChkExcept, and deletions
' always go through LinkageTable before makeLinkageManualTable carries them over. Rows share one
' column layout: 0 sequence, 1 target phrase, 2 target article, 3 linked law, 4 linked article, 5
' and 6 button labels, 7 link type, 8 effective date, 9 and 10 filled by PGUtil.getLawLinkType.
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraGrid.Columns
Imports Newtonsoft.Json.Linq
Imports DevExpress.XtraGrid.Views.Grid
Imports Newtonsoft.Json
Imports LawEditor.FrameWork.HwpControl

Partial Public Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

#Region "지연로딩"

    ''' <summary>
    ''' Clears GridLinkage's rows, after saving through savePGLink when saveLocal is set, and
    ''' manages the loading indicator around that work; with no LS_ID it returns before touching the
    ''' grid.
    ''' </summary>
    Public Sub selectDBLinkage(Optional ByVal saveLocal As Boolean = False)
        LoadingHelper.ProgressBarInitSecond(0, 1, 1)

        ' The loading window is opened only when chkTabIdx accepts the selected tab, and every
        ' close below is guarded by the same test so opens and closes pair up; otherwise only the
        ' message text changes, and only when bFirstShow is -1.
        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.NowLoading("연계정보 조회", "저장된 연계정보를 서버에서 조회하고 있습니다.", False, False)
        ElseIf LoadingHelper.bFirstShow = -1 Then
            LoadingHelper.LoadingMessage("", "저장된 연계정보를 서버에서 조회하고 있습니다.")
        End If

        ' Without a law ID the grid keeps its rows, because the clear below is never reached.
        If String.IsNullOrEmpty(LS_ID) Then
            If chkTabIdx(SelectTabIndex) Then
                LoadingHelper.LoadingClose()
            End If
            Return
        End If

        If saveLocal Then
            savePGLink(saveLocal)
        End If

        'Grid 값 초기화
        Dim gridData As Object = GridLinkage.DataSource
        ' DataSource is held as Object, so Rows.Clear is resolved late against whichever table is
        ' bound at the moment, auto or manual.
        gridData.Rows.Clear()

        '웹
        If False Then
            Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.CurrentVersionBodyRefer, HttpWebHelper.HttpWebServerType.Default)
            http.WebParameter.Add("LS_ID", LS_ID)

            Dim LinkageServerData As DataTable = http.HttpWebRequest()

            If LinkageServerData Is Nothing Then
                If chkTabIdx(SelectTabIndex) Then
                    LoadingHelper.LoadingClose()
                End If
                Return
            End If

            Dim iRowIndex As Integer = 0
            If LinkageServerData IsNot Nothing Then
                For Each serverRow As DataRow In LinkageServerData.Rows
                    iRowIndex += 1
                    Dim sTargetChapt As String = UtilString.nvl(serverRow("TG_CT"))
                    Dim sTargetArticle As String = UtilString.nvl(serverRow("TG_JO"))
                    Dim sLinkLaw As String = UtilString.nvl(serverRow("LNK_LAW"))
                    Dim sLinkArticle As String = UtilString.nvl(serverRow("LNK_JO"))
                    Dim sLinkType As String = Trim(UtilString.nvl(serverRow("LNK_TYPE")))
                    Dim sEFDate As String = SelectEFDate
                    Dim sLawEnd As String = ""
                    Dim sRegEnd As String = ""

                    PGUtil.getLawLinkType(sLinkLaw, sLawEnd, sRegEnd, LawPGLink, LawViewData.LawName) '나중에 사용하므로 값을 받아준다.

                    If saveLocal Then
                        LawViewData.LawViewLawDataList.AddRowLawPGLink(iRowIndex, sTargetChapt, sTargetArticle, sLinkLaw, sLinkArticle, sLinkType, sEFDate, sLawEnd, sRegEnd)
                    End If

                    Dim LinkRow As DataRow = gridData.NewRow()
                    LinkRow(0) = iRowIndex
                    LinkRow(1) = sTargetChapt
                    LinkRow(2) = sTargetChapt
                    LinkRow(3) = sTargetArticle
                    LinkRow(4) = sLinkLaw
                    LinkRow(5) = "내용보기"
                    LinkRow(6) = "삭제"
                    LinkRow(7) = sLinkType
                    LinkRow(8) = sEFDate
                    LinkRow(9) = sLawEnd
                    LinkRow(10) = sRegEnd

                    gridData.Rows.Add(LinkRow)
                Next
            End If
        End If

        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.LoadingClose()
        End If
    End Sub

#Region "연계정보 클릭/삭제"
    Private Sub GridLinkageLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GridLinkageLink.Click
        ' GetFocusedDataSourceRowIndex indexes the bound source, so the table is picked by
        ' ChkExcept the same way ChkExcept_CheckedChanged bound it.
        Dim CurRow As Integer = GridLinkageView.GetFocusedDataSourceRowIndex()

        Dim dt As System.Data.DataTable
        If ChkExcept.Checked Then
            dt = LinkageManualTable
        Else
            dt = LinkageTable
        End If

        Dim Val1 As String = CStr(dt.Rows(CurRow)(1))
        Dim linklaw As String = CStr(dt.Rows(CurRow)(3))
        Dim Val8 As String = CStr(dt.Rows(CurRow)(4))
        Dim Val5 As String = CStr(dt.Rows(CurRow)(9))
        Dim Val6 As String = CStr(dt.Rows(CurRow)(10))

        ' makeLawLink receives column 10, the linked law, the linked article, column 9 and the
        ' target phrase in that order; an empty result means no law name to link, while a
        ' non-empty one is handed to the shell by Process.Start.
        Dim linkstr As String = CStr(PGUtil.makeLawLink(Val6, linklaw, Val8, Val5, Val1))

        If linkstr.Length > 0 Then
            System.Diagnostics.Process.Start(linkstr)
        Else
            MessageBox.Show("연결할 법령명이 없습니다.")
        End If
    End Sub

    ''' <summary>
    ''' Removes the focused link from LinkageTable, renumbers it and rebuilds the manual table from
    ''' it, so both views drop the same row.
    ''' </summary>
    Private Sub GridLinkageDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GridLinkageDelete.Click
        Dim CurRow As Integer = GridLinkageView.GetFocusedDataSourceRowIndex()
        Dim dtAuto As DataTable = LinkageTable
        Dim dtManual As DataTable = LinkageManualTable

        ' In manual view the focused index belongs to LinkageManualTable, so the auto table is
        ' rebuilt first and the row is located there by comparing columns 0 to 4 and 7 to 9,
        ' ignoring the label columns and column 10.
        If ChkExcept.Checked Then
            makeLinkageAutoTable()

            Dim DelDataRow As DataRow = dtManual.Rows(CurRow)
            Dim ffindRowFrom As Integer = 0
            Dim ffindRowTo As Integer = dtAuto.Rows.Count - 1

            For fidx As Integer = ffindRowFrom To ffindRowTo
                Dim FindRow As DataRow = dtAuto.Rows(fidx)

                ' And, unlike AndAlso, evaluates every comparison; the first matching auto row is
                ' taken.
                If FindRow(0) = DelDataRow(0) And
                    FindRow(1) = DelDataRow(1) And
                    FindRow(2) = DelDataRow(2) And
                    FindRow(3) = DelDataRow(3) And
                    FindRow(4) = DelDataRow(4) And
                    FindRow(7) = DelDataRow(7) And
                    FindRow(8) = DelDataRow(8) And
                    FindRow(9) = DelDataRow(9) Then
                    CurRow = fidx
                    Exit For
                End If
            Next
        End If

        dtAuto.Rows.RemoveAt(CurRow)
        Dim findRowFrom As Integer = 0
        Dim findRowTo As Integer = dtAuto.Rows.Count - 1

        ' Column 0 is renumbered 1..n so the sequence has no gaps, e.g. deleting the second of
        ' rows 1,2,3,4 leaves 1,2,3; column 0 is also part of the match key above, so it has to
        ' stay in step in both tables.
        For idx As Integer = findRowFrom To findRowTo
            dtAuto.Rows(idx)(0) = idx + 1
        Next

        '수정된 값을 수동테이블로 이동
        makeLinkageManualTable()
    End Sub
#End Region

    ''' <summary>
    ''' The table about to be shown is rebuilt before binding, so switching views always shows
    ''' freshly built rows.
    ''' </summary>
    Private Sub ChkExcept_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkExcept.CheckedChanged
        If ChkExcept.Checked Then
            makeLinkageManualTable()
            GridLinkage.DataSource = LinkageManualTable
        Else
            makeLinkageAutoTable()
            GridLinkage.DataSource = LinkageTable
        End If
    End Sub

    ''' <summary>
    ''' Maps the current law's type to a short suffix: under the top type 법령, 법률 gives 법, 대통령령 gives
    ''' 영, 총리령 or 부령 give 규칙 and any other type gives an empty string; under 행정규칙 or 자치법규 the type
    ''' name itself is returned; any other top type yields an empty string.
    ''' </summary>
    Private Function LwTypeSelect() As String
        Dim linkLawTopType As String = UtilLawTypeNameCode.GetLawTypeData(LawViewData.LawTopType, LawTypeDataUtil.TypeStringType.Name, True)

        Dim [type] As String = CStr(LawViewData.LawType)
        Dim typeStr As String = UtilLawTypeNameCode.GetLawTypeData(LawViewData.LawType, LawTypeDataUtil.TypeStringType.Name, True)
        Dim typeEx As String = ""

        Select Case linkLawTopType
            Case "법령"
                Select Case typeStr
                    Case "법률"
                        typeEx = "법"
                    Case "대통령령"
                        typeEx = "영"
                    Case "총리령", "부령"
                        typeEx = "규칙"
                End Select
            Case "행정규칙"
                typeEx = typeStr
            Case "자치법규"
                typeEx = typeStr
        End Select

        Return typeEx
    End Function

    ''' <summary>
    ''' Editing the Val4 column recomputes columns 9 and 10 of the focused row from the new value.
    ''' </summary>
    Private Sub GridLinkageView_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridLinkageView.CellValueChanged
        If e.Column.FieldName.Equals("Val4") Then
            Dim CurRow As Integer = GridLinkageView.GetFocusedDataSourceRowIndex()

            Dim dt As System.Data.DataTable

            If ChkExcept.Checked Then
                dt = LinkageManualTable
            Else
                dt = LinkageTable
            End If

            Dim sLawEnd As String = ""
            Dim sRegEnd As String = ""
            ' LinkageTable is passed to getLawLinkType even when the manual table is shown; the
            ' results are written into dt.
            PGUtil.getLawLinkType(CStr(e.Value), sLawEnd, sRegEnd, LinkageTable, LawViewData.LawName)

            dt.Rows(CurRow)(9) = sLawEnd
            dt.Rows(CurRow)(10) = sRegEnd
        End If
    End Sub

    ''' <summary>
    ''' Fills indexReferList in place with the references ReferenceContentsChecker finds in
    ''' revCoreData for the current promulgation view; the caller creates and owns the list.
    ''' </summary>
    Public Sub updateReferencesTable(ByRef indexReferList As List(Of IndexReferData), ByVal revCoreData As RevCoreData, ByVal lawViewData As LawViewMainLawData)

        Dim referCon As New ReferenceContentsChecker(revCoreData.workspaceDataList.LawViewMainLawDataList, LawViewType.CurrentPromulgation)

        referCon.getReferContentsList(indexReferList, revCoreData, lawViewData, False)

    End Sub

    ''' <summary>
    ''' 문서 파싱후에 파싱된 데이터로 연계정보 Control 다시그리기
    ''' </summary>
    Private Sub DataParse(Optional ByVal saveLocal As Boolean = False)
        ' The body is parsed into a new RevCoreData built from LawViewList, and only the
        ' references it yields are used below.
        Dim tempCoreData As New RevCoreData(LawViewList)

        Dim strHWP As String = LawViewData.LawViewLawSubUtil(LawViewType.CurrentPromulgation, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Body).HwpData

        Try
            ' The body goes through a temporary editor that removes every hyperlink before styling
            ' and parsing; Using disposes the editor afterwards.
            Using tempHwp As New LEHwpEdit()
                tempHwp.UtilHwp.SetData(strHWP, False)
                tempHwp.UtilHwp.removeAllHyperlink()

                strHWP = tempHwp.UtilHwp.GetData(False)
            End Using
        Catch ex As System.Threading.ThreadInterruptedException
            ' 잡아먹음.
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Dim strTmpHWP As String = StyleLawBodyImpl.LawBonSimpleStyle(strHWP, LawViewData.LawViewUserIntent, LawWorkDetType.Body)

        tempCoreData.getDocumentParser(LawWorkDetType.Body, LawViewType.CurrentPromulgation, True).toObject(strTmpHWP, False, False)

        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.NowLoading("공포본문 분석", "본문에서 검토할 대상을 분석하고 있습니다.", False, False)
        Else
            LoadingHelper.LoadingMessage("", "본문에서 검토할 대상을 분석하고 있습니다.")
        End If
        LoadingHelper.ProgressBarInitSecond(0, tempCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count, 1)

        ' 참조조문 분석 후 데이터셋으로 리턴 <- 변경 20150623
        ' 연계정보에서 필요한 Column을 반환
        ' 변경사항 :
        ' Haebo 구조개선 후 참조조문에서 해보쿼리를 이용해서 참조조문을 테이블로 반환
        Dim indexReferList As New List(Of IndexReferData)()
        updateReferencesTable(indexReferList, tempCoreData, LawViewData)

        ' Copy followed by Clear gives an empty table with LinkageTable's columns, so rows are
        ' built aside and the grid only receives the finished set.
        Dim tmpLinkTable As DataTable = LinkageTable.Copy()
        tmpLinkTable.Clear()

        Dim sTargetChapter As String = ""
        Dim sTargetJo As String = ""

        For Each Indexrow As IndexReferData In indexReferList
            Dim targetJo As String = Indexrow.request_index
            Dim targetChapt As String = Indexrow.contents
            Dim targetLaw As String = Indexrow.law_name_ori
            Dim targetRefer As String = Indexrow.refer_index

            ' References without a law name point into the current law; LinkageTableAdd then turns
            ' that name into an in-document marker.
            If targetLaw.Length = 0 Then
                targetLaw = LawViewData.LawName
            End If

            'LinkageTableUtil 에서 파싱하면서 그때그때 넣어주는방식으로 변경
            LinkageTableAdd(tmpLinkTable, targetChapt, targetJo, targetLaw, targetRefer)
            LoadingHelper.ProgressBarPerformStep("")
        Next

        ' The old table's rows are cleared before the reference is replaced, so anything still
        ' holding the old table sees it empty.
        LinkageTable.Clear()
        LinkageTable = tmpLinkTable
        GridLinkage.DataSource = tmpLinkTable

        ' With saveLocal, LawPGLinkList is emptied and refilled to mirror LinkageTable row for
        ' row, keeping each row's sequence from column 0.
        If saveLocal Then
            LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawPGLinkList).Clear()
            Dim iRowIndex As Integer = 0
            If LinkageTable IsNot Nothing Then
                For Each Linkrow As DataRow In LinkageTable.Rows
                    iRowIndex = UtilString.parseInt(CStr(Linkrow(0)))
                    sTargetChapter = UtilString.nvl(Linkrow(1))
                    sTargetJo = UtilString.nvl(Linkrow(2))
                    Dim sLinkLaw As String = UtilString.nvl(Linkrow(3))
                    Dim sLinkArticle As String = UtilString.nvl(Linkrow(4))
                    Dim sLinkRefType As String = UtilString.nvl(Linkrow(7))
                    Dim sEFDate As String = UtilString.nvl(Linkrow(8))
                    Dim sLawEnd As String = UtilString.nvl(Linkrow(9))
                    Dim sRegEnd As String = UtilString.nvl(Linkrow(10))

                    LawViewData.LawViewLawDataList.AddRowLawPGLink(iRowIndex, sTargetChapter, sTargetJo, sLinkLaw, sLinkArticle, sLinkRefType, sEFDate, sLawEnd, sRegEnd)
                Next
            End If
        End If

        If chkTabIdx(SelectTabIndex) Then
            LoadingHelper.LoadingClose()
        End If
    End Sub

    ''' <summary>
    ''' 자동연계정보 테이블에 추가
    ''' </summary>
    ''' <param name="table">자동연계정보테이블</param>
    ''' <param name="TargetGumun">대상 구문  ex) 본조3항</param>
    ''' <param name="TargetJomun">대상 조문 ex) 제2조제1항</param>
    ''' <param name="LinkLaw">연계된 법령 ex) ① 관세법</param>
    ''' <param name="LinkJomun">연계된 조문 ex) 제5조제2항</param>
    Public Sub LinkageTableAdd(ByRef table As System.Data.DataTable, ByVal TargetGumun As String, ByVal TargetJomun As String, ByVal LinkLaw As String, ByVal LinkJomun As String)
        '법령명이 같은경우
        If LinkLaw = Trim(LawViewData.LawName) Then
            '본문
            If TargetGumun.StartsWith("별표") Then
                ' When the reference points at the current law itself, the law is replaced by a
                ' marker chosen by the target phrase's prefix: 별표 gives 별표내, 별지 or 서식 give 서식내,
                ' anything else 본문내.
                LinkLaw = "별표내"
            ElseIf TargetGumun.StartsWith("별지") Then
                LinkLaw = "서식내"
            ElseIf TargetGumun.StartsWith("서식") Then
                LinkLaw = "서식내"
            Else
                LinkLaw = "본문내"
            End If
        End If

        ' A delegation phrase overrides the reference and rebuilds the link from the current law's
        ' base name, e.g. current law 관세법 시행규칙 with phrase 대통령령으로 정하는 gives 관세법 and then 관세법 시행령.
        If TargetGumun.Contains("로 정하는") Or TargetGumun.Contains("로 정한") Then
            '법령명 가져와서 확인
            LinkLaw = Trim(LawViewData.LawName)

            '서식 별지에는 시행규칙 또는 시행령을 자동으로 만들지 않는다 보정은 사용자가
            '위임된 시행령 또는 시행규칙을 사용하는 경우는 시행령 또는 시행규칙에 대한 정보가 있는경우
            '연계정보 추가하는 방법 사용.
            If LinkLaw.EndsWith("시행령") Then
                ' Cutting at the last 시행령 or 시행규칙 maps a subordinate law back to the base act
                ' name.
                LinkLaw = Trim(LinkLaw.Substring(0, LinkLaw.LastIndexOf("시행령")))
            ElseIf LinkLaw.EndsWith("시행규칙") Then
                LinkLaw = Trim(LinkLaw.Substring(0, LinkLaw.LastIndexOf("시행규칙")))
            Else
                LinkLaw = Trim(LinkLaw)
            End If

            ' The article is reset here; only the server lookup below can fill it again.
            LinkJomun = ""

            ' Order matters: a phrase starting with 대통령령, 영 or 령 takes 시행령 before the later
            ' Contains 령 test could catch it, and a phrase starting with 조례 keeps the bare base
            ' name.
            If TargetGumun.StartsWith("대통령령") Or TargetGumun.StartsWith("영") Or TargetGumun.StartsWith("령") Then
                LinkLaw &= " 시행령"
            ElseIf TargetGumun.StartsWith("조례") Then
                '현재 안함
            ElseIf TargetGumun.Contains("령") Then
                ' Other phrases containing 령, such as 총리령 or 부령, map to 시행규칙, and the related
                ' article is looked up by the target article's number.
                LinkLaw &= " 시행규칙"

                ' If the match is 12조의2, splitting on 조 gives jo 12 and joBR 의2; a match of 7조
                ' gives jo 7 and an empty joBR.
                Dim SubTargetJoNo As String = UtilString.RegExpReturnSubMatch("(?<=제)\d+?조(의\d+)?", TargetJomun, 0, True)

                ' If() evaluates only the chosen arm, so an empty SubTargetJoNo gives an empty jo
                ' and joBR.
                Dim jo As String = SubTargetJoNo.Split("조"c)(0)
                Dim joBR As String = If(SubTargetJoNo.Contains("조의"), SubTargetJoNo.Split("조"c)(1), "")

                Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawJomunRlat, HttpWebHelper.HttpWebServerType.Default)

                http.WebParameter.Add("LS_ID", LS_ID)
                http.WebParameter.Add("LS_JO_NO", jo)
                http.WebParameter.Add("LS_JO_BR_NO", joBR)
                Dim LinkageServerData As DataTable = http.HttpWebRequest()
                ' Only the first returned row is used; Nothing or an empty table leaves LinkJomun
                ' empty.
                If LinkageServerData IsNot Nothing AndAlso LinkageServerData.Rows.Count > 0 Then
                    LinkJomun = CStr(LinkageServerData.Rows(0)("RLAT_LS_JO_NO"))
                End If
                '컨트롤에서 입력함
            ElseIf TargetGumun.Contains("규칙") Then
                '컨트롤에서 입력함
                LinkLaw &= " 시행규칙"
            ElseIf TargetGumun.Contains("법") Then
                '컨트롤에서 입력함
                LinkLaw = LinkLaw
            End If
        End If

        ' An empty law name is logged and no row is added.
        If LinkLaw.Length = 0 Then
            UtilLog.DateLog("문제발생 : [" & TargetJomun & "]" & TargetGumun)
        Else
            Dim Linkrow As DataRow = table.NewRow()
            ' The sequence is 1-based from the current row count, the same numbering
            ' GridLinkageDelete_Click restores.
            Linkrow(0) = table.Rows.Count + 1
            Linkrow(1) = TargetGumun
            Linkrow(2) = TargetJomun
            Linkrow(3) = LinkLaw
            Linkrow(4) = LinkJomun
            Linkrow(5) = "내용보기"
            Linkrow(6) = "삭제"
            Linkrow(7) = "AUTO"
            Linkrow(8) = SelectEFDate
            ' Columns 9 and 10 are passed to getLawLinkType in the slots the other callers use to
            ' receive results; Visual Basic copies ByRef indexer arguments back, so the row
            ' receives the values.
            PGUtil.getLawLinkType(LinkLaw, Linkrow(9), Linkrow(10), table, LawViewData.LawName)

            table.Rows.Add(Linkrow)
        End If
    End Sub

    ''' <summary>
    ''' With no saved links a full parse is run and saved; otherwise the rows sharing the greatest
    ''' Val9 value are copied into LawPGLinkList under the selected effective date.
    ''' </summary>
    Private Sub copyLastLinkage()
        If LawPGLink.Rows.Count = 0 Then
            DataParse(True)
        Else
            ' ToTable with distinct set keeps one row per Val9 value, and the descending sort puts
            ' the greatest first; LawPGLink is not empty here, so index 0 exists.
            Dim dtLast As DataTable = LawPGLink.DefaultView.ToTable(True, New String() {"Val9"})
            Dim drLastRowArr As System.Data.DataRow() = dtLast.Select("", "Val9 DESC")

            Dim sLastVal As String = CStr(drLastRowArr(0)(0))

            If Not String.IsNullOrEmpty(sLastVal) Then
                Dim drCopyArr As System.Data.DataRow()
                ' Single quotes are doubled because the value is embedded in a Select filter
                ' expression.
                Dim sFilterVal As String = sLastVal.Replace("'", "''")

                ' Only when column 0 is not string-typed are the rows also ordered by Val1
                ' ascending.
                If LawPGLink.Columns(0).DataType Is STRING_TYPE Then
                    drCopyArr = LawPGLink.Select("Val9 = '" & sFilterVal & "'")
                Else
                    drCopyArr = LawPGLink.Select("Val9 = '" & sFilterVal & "'", "Val1 ASC")
                End If

                For Each drCopy As DataRow In drCopyArr
                    Dim iRow As Integer = UtilString.parseInt(CStr(drCopy(0)))
                    Dim targetChapt As String = UtilString.nvl(drCopy(1))
                    Dim targetArticle As String = UtilString.nvl(drCopy(2))
                    Dim sLinkLaw As String = UtilString.nvl(drCopy(3))
                    Dim sLinkArticle As String = UtilString.nvl(drCopy(4))
                    Dim sLinkRefType As String = UtilString.nvl(drCopy(7))

                    Dim sLawEnd As String = UtilString.nvl(drCopy(9))
                    Dim sRegEnd As String = UtilString.nvl(drCopy(10))

                    ' Column 8 of the source row is replaced by SelectEFDate, so the copied set is
                    ' stored under the selected date.
                    LawViewData.LawViewLawDataList.AddRowLawPGLink(iRow, targetChapt, targetArticle, sLinkLaw, sLinkArticle, sLinkRefType, SelectEFDate, sLawEnd, sRegEnd)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes columns 9 and 10 from column 3 for every saved link, but only when the first
    ''' row's column 10 is empty; a filled first row makes the method return without checking the
    ''' others.
    ''' </summary>
    Private Sub remakeLinkTable()
        If LawPGLink.Rows.Count = 0 Then Return

        If Not String.IsNullOrEmpty(CStr(LawPGLink.Rows(0)(10))) Then
            Return
        End If

        For Each row As DataRow In LawPGLink.Rows
            Dim sLawEnd As String = ""
            Dim sRegEnd As String = ""
            PGUtil.getLawLinkType(CStr(row(3)), sLawEnd, sRegEnd, LawPGLink, LawViewData.LawName)

            row(9) = sLawEnd
            row(10) = sRegEnd
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds the history grid from LawPGHistoryList, copying columns 1 to 6 and renumbering
    ''' column 0 from 1; without a selected effective date the rows are ordered by Val5 descending,
    ''' otherwise they keep table order.
    ''' </summary>
    Private Sub makeLawHistoryList()

        Dim dtHistory As Object = GridHistory.DataSource
        dtHistory.Rows.Clear()

        If LawPGHistoryList IsNot Nothing Then
            Dim drRowList As System.Data.DataRow() = Nothing
            If String.IsNullOrEmpty(SelectEFDate) Then
                drRowList = LawPGHistoryList.Select("", "Val5 DESC")
            Else
                drRowList = LawPGHistoryList.Select()
            End If

            Dim iRowCnt As Integer = 0
            Dim iRowLoopCnt As Integer = 0
            For iRowLoopCnt = 0 To drRowList.Length - 1
                Dim drRowValue As DataRow = drRowList(iRowLoopCnt)
                Dim dr As DataRow = dtHistory.NewRow()
                iRowCnt += 1
                dr(0) = iRowCnt
                dr(1) = drRowValue(1)
                dr(2) = drRowValue(2)
                dr(3) = drRowValue(3)
                dr(4) = drRowValue(4)
                dr(5) = drRowValue(5)
                dr(6) = drRowValue(6)

                dtHistory.Rows.Add(dr)
            Next
        End If
    End Sub
#End Region

End Class
