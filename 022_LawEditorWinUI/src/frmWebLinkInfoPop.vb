' A pop-up form that lists the reference links of the law being edited and lets the user rebuild,
' filter, open and delete them. The saved rows live in the law model's linkinfo DataTable. The
' grid is bound to a separate table that updateLinkList fills with only the rows whose effective
' date (column 8) equals the selected date. When no such rows exist, parseBody strips hyperlinks
' from the HWP body, parses it, and turns each reference found into a row through LinkageTableAdd,
' which also decides the linked law name. Deleting a row and toggling the manual-only checkbox
' both refresh the grid through updateLinkList.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class frmWebLinkInfoPop

    ''' <summary>
    ''' The law model passed in by the caller. Its linkinfo table holds the link rows for all
    ''' effective dates, and its name, LSID and selected date steer how rows are built.
    ''' </summary>
    Private Property LawViewData As LawEditor.Biz.Structure.View.LawViewMainLawData

    ''' <summary>
    ''' Parse state used only by parseBodyLink, which creates one when the constructor received
    ''' Nothing. parseBody ignores it and builds its own.
    ''' </summary>
    Private revCoreData As RevCoreData

    ''' <summary>
    ''' The model is stored before updateLinkList(True) runs, so opening the form for a date with no
    ''' saved links starts a body analysis at once. Any exception, including one from that analysis,
    ''' is logged and swallowed here, so the form still opens.
    ''' </summary>
    Public Sub New(ByVal LawViewData As LawEditor.Biz.Structure.View.LawViewMainLawData, ByVal revCoreData As RevCoreData)

        Try

            ' 이 호출은 디자이너에 필요합니다.
            InitializeComponent()

            ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
            Call LawUtilCom.LawFormInit(Me.Controls)

            Me.LawViewData = LawViewData

            Me.revCoreData = revCoreData

            '그리드 만들기
            Call updateLinkList(True)

        Catch ex As Exception

            Call UtilLog.DateLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the model table. The grid table is created once as an empty copy of
    ''' the model's schema, then cleared and refilled on each call. With needAnalyzeBody set and no
    ''' row for the selected date, it falls through to parseBody.
    ''' </summary>
    Public Sub updateLinkList(ByVal needAnalyzeBody As Boolean)

        Try

            Dim dt As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.linkinfo)

            Dim is_search As Boolean = False

            If Not dt Is Nothing OrElse dt.Rows.Count > 0 Then

                '먼저 데이터 소스 클리어 아니면 계속 추가가 됨
                Dim grdDatasource = grd_LinkList.DataSource

                If grdDatasource Is Nothing Then

                    ' Copy brings the model's columns, and Clear drops its rows, so clearing the
                    ' grid later never touches the saved links.
                    Dim dt_copy = dt.Copy
                    dt_copy.Clear()
                    '먼저 데이터 소스 클리어 아니면 계속 추가가 됨
                    grd_LinkList.DataSource = dt_copy
                    grdDatasource = grd_LinkList.DataSource

                End If

                grdDatasource.Rows.Clear()

                Dim index As Integer = 1
                For Each dr As DataRow In dt.Rows

                    ' Only rows of the selected effective date are shown. Rows for other dates
                    ' stay in the model unchanged.
                    If dr(8) = LawViewData.LawSelectEFDate Then
                        Dim dr_new As DataRow = grdDatasource.NewRow

                        dr_new(0) = index
                        dr_new(1) = dr(1)
                        dr_new(2) = dr(2)
                        dr_new(3) = dr(3)
                        ' For phrases ending in "정한" or "정하는", column 4 is shown blank.
                        ' rowDeleteLink_Click blanks it the same way when matching, so both places
                        ' must change together.
                        dr_new(4) = IIf(dr_new(1).ToString.EndsWith("정한") Or dr_new(1).ToString.EndsWith("정하는"), String.Empty, dr(4))
                        dr_new(5) = dr(5)
                        dr_new(6) = dr(6)
                        dr_new(7) = dr(7)
                        dr_new(8) = dr(8)
                        dr_new(9) = dr(9)
                        dr_new(10) = dr(10)

                        ' Rows marked "AUTO" in column 7 are skipped while the checkbox is on.
                        ' index rises only for added rows, so numbering stays contiguous. For
                        ' example, rows AUTO, manual, manual with the box checked are numbered 1
                        ' and 2.
                        If chk_viewOnlyManual.Checked And dr_new(7) = "AUTO" Then
                            '메뉴얼로 입력된 것만 출력
                        Else
                            index += 1
                            grdDatasource.Rows.Add(dr_new)
                        End If

                        ' This is set for any date match, even a hidden one, so a date whose rows
                        ' are all automatic does not trigger a reparse.
                        is_search = True

                    End If

                Next

            End If


            If needAnalyzeBody And Not is_search Then
                '클리어된 링크 기준으로 본문 다시 체크
                Call parseBody()

            End If


        Catch ex As Exception

            Call UtilLog.DateLog(ex)

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' An alternative analysis that parses the raw body, sets hyperlinks for references to other
    ''' laws, and writes each reference straight into both the model and the grid, reporting
    ''' progress from 5 to 100.
    ''' </summary>
    Private Sub parseBodyLink()

        Dim content_body As String = LawViewData.LawViewLawSubUtil(LawViewType.NOMAL, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LAW_NOM).HwpData

        '본문 파싱
        If revCoreData Is Nothing Then
            revCoreData = New RevCoreData()
        End If

        ' This parse fills revCoreData, whose ModifiedPart.PartLawList is read below.
        revCoreData.getDocumentParser(LawWorkDetType.LAW_NOM, LawViewType.NOMAL, True).toObject(content_body, False, True)

        LoadingHelper.ProgressBarPerformStep(5, "본문 문서를 분석하고 있습니다.")

        Dim referchecker As New Biz.Structure.ReferenceContentsChecker(revCoreData.workspaceDataList.LawViewMainLawDataList, LawViewType.NOMAL)
        Try
            '인용중인 조문 검사


            Dim partList As List(Of LawPart) = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList

            LoadingHelper.ProgressBarPerformStep(6, "")

            LoadingHelper.ProgressBarPerformStep(20, " 인용중인 조문을 분석하고 있습니다.")


            '참조 데이터
            Dim ReferContents As New List(Of IndexReferData)
            Dim referList As List(Of IndexReferData)
            ' ReferContents is filled here, then split by ReferLawType into refer and request
            ' lists. Only the refer list goes to setOtherLawHyperLink, together with the body
            ' text.
            referchecker.getReferContentsList(ReferContents, revCoreData.m_doc_name, partList, revCoreData.workspaceDataList.LawViewMainLawDataList, True, 19, -1, False)


            referList = referchecker.getReferList(ReferContents, IndexReferData.ReferLawType.refer)
            Dim ownReferList As List(Of IndexReferData) = referchecker.getReferList(ReferContents, IndexReferData.ReferLawType.request)

            LoadingHelper.ProgressBarPerformStep(40, " 본문내 인용중인 조문을 검사하고 있습니다.")

            '인용중인 다른법령 링크 설정
            LoadingHelper.ProgressBarPerformStep(60, " 타법 정보를 분석하고 있습니다.")

            referchecker.setOtherLawHyperLink(referList, UtilContents.getLawTopTypeDesc(revCoreData.workspaceDataList.LawViewMainLawDataList.LawTopType), revCoreData.m_doc_name, True, False, content_body, 31, 44)


            '그리드 클리어
            Dim grdDatasource = grd_LinkList.DataSource

            ' The grid table is taken as already bound, and only its rows are cleared.
            grdDatasource.Rows.Clear()

            Dim index As Integer = 0
            If Not ReferContents Is Nothing Then

                For Each dataParseInfo As IndexReferData In ReferContents

                    ' The counter is incremented before use, so numbering starts at 1.
                    index += 1

                    Dim contents As String = dataParseInfo.contents
                    Dim request_index As String = dataParseInfo.request_index
                    Dim law_name As String = dataParseInfo.law_name
                    Dim refer_index As String = dataParseInfo.refer_index

                    ' An empty refer_index is replaced by the label "모법내".
                    If dataParseInfo.refer_index.Length = 0 Then
                        refer_index = "모법내"
                    End If

                    Dim link As String = dataParseInfo.link

                    '삽입후 보여주면 누락되기 때문에 오른쪽에서 왼쪽으로 입력
                    Dim EFDate As String = LawViewData.LawSelectEFDate
                    ' The model row gets an empty ID and sequence here, whereas LinkageTableAdd
                    ' rows get columns 9 and 10 from getLawLinkType.
                    Dim LSID As String = String.Empty
                    Dim LSSEQ As String = String.Empty

                    LawViewData.LawViewLawDataList.AddRowLawPGLink(index, contents, request_index, law_name, refer_index, link, EFDate, LSID, LSSEQ)

                    Dim dr As DataRow = grdDatasource.NewRow
                    dr(0) = index
                    dr(1) = contents
                    dr(2) = contents
                    dr(3) = request_index
                    dr(4) = law_name
                    dr(5) = "내용보기"
                    dr(6) = "삭제"
                    dr(7) = link
                    dr(8) = EFDate
                    dr(9) = LSID
                    dr(10) = LSSEQ

                    grdDatasource.Rows.Add(dr)

                Next

            End If

            LoadingHelper.ProgressBarPerformStep(100, "")

        Catch ex As Exception

            Call UtilLog.DateLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Regenerates the link rows for the selected date from the current body text and binds the
    ''' grid to the result.
    ''' </summary>
    Private Sub parseBody()

        Try

            ' This local RevCoreData shadows the field, so each run starts from a fresh parse and
            ' leaves the field as it was.
            Dim revCoreData As New RevCoreData()

            Dim content_body As String = LawViewData.LawViewLawSubUtil(LawViewType.NOMAL, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LAW_NOM).HwpData

            '한글 기본글자 모양 정리
            Dim hwpEdit As New LEHwpEdit
            Try
                ' The body is loaded into an HWP editor only to strip existing hyperlinks before
                ' parsing. The editor is disposed in Finally even when this fails.
                hwpEdit.UtilHwp.SetData(content_body, False)
                hwpEdit.UtilHwp.removeAllHyperlink()
                content_body = hwpEdit.UtilHwp.GetData(False)
            Catch ex As Exception
                Throw ex
            Finally
                hwpEdit.Dispose()
            End Try


            Dim dt As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.linkinfo)

            ' The body is normalized to the simple law style, and that styled text is what gets
            ' parsed.
            Dim content_body_style As String = LawEditor.Biz.Structure.StyleLawBodyImpl.LawBonSimpleStyle(content_body, LawViewData.LawViewUserIntent, LawWorkDetType.LAW_NOM)

            '본문 파싱
            revCoreData.getDocumentParser(LawWorkDetType.LAW_NOM, LawViewType.NOMAL, True).toObject(content_body_style, False, False)

            LoadingHelper.NowLoading("공포본문 분석", "본문에서 검토할 대상을 분석하고 있습니다.", False, False)

            ' The second progress bar is sized to the number of parsed parts, while the loop below
            ' steps it once per reference found.
            LoadingHelper.ProgressBarInitSecond(0, revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count, 1)

            Dim indexReferList_list As New List(Of IndexReferData)

            updateReferencesTable(indexReferList_list, revCoreData, LawViewData)

            ' New rows go into a copy of the model table, so rows for other dates survive.
            ' btn_parseBody_Click removes the selected date's rows before calling this.
            Dim dt_new As DataTable = dt.Copy

            For Each referData As IndexReferData In indexReferList_list

                Dim RequestIndex As String = referData.request_index
                Dim TargetGumun As String = referData.contents
                Dim LinkLaw As String = referData.law_name_ori

                ' A reference without its own law name refers to this law. LinkageTableAdd turns
                ' that name into an in-document label when it equals the trimmed law name.
                If LinkLaw.Length = 0 Then
                    LinkLaw = LawViewData.LawName
                End If


                Dim LinkJomun As String = referData.refer_index

                LinkageTableAdd(dt_new, TargetGumun, RequestIndex, LinkLaw, LinkJomun)
                LoadingHelper.ProgressBarPerformStep("")
            Next

            ' The model table is emptied and the grid is bound to the copy. The loop below then
            ' writes every row of the copy back through AddRowLawPGLink, with column 2 as request
            ' index and columns 9 and 10 as linked law ID and sequence.
            dt.Clear()

            dt = dt_new

            Me.grd_LinkList.DataSource = dt_new

            If Not dt Is Nothing Then

                For Each row As DataRow In dt.Rows

                    Dim index As Integer = UtilString.parseInt(row(0))
                    Dim contents As String = UtilString.nvl(row(1))
                    Dim request_index As String = UtilString.nvl(row(2))
                    Dim law_name As String = UtilString.nvl(row(3))
                    Dim refer_index As String = UtilString.nvl(row(4))
                    Dim link As String = UtilString.nvl(row(7))
                    Dim EFDate As String = UtilString.nvl(row(8))
                    Dim link_law As String = UtilString.nvl(row(9))
                    Dim link_jomun As String = UtilString.nvl(row(10))


                    LawViewData.LawViewLawDataList.AddRowLawPGLink(index, contents, request_index, law_name, refer_index, link, EFDate, link_law, link_jomun)

                Next

            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
            'system 종료 스레드
        Catch ex As Exception

            ' Thread interruptions and aborts end silently above. Other errors are logged and
            ' rethrown to the caller.
            Call UtilLog.DateLog(ex)

            Throw ex

        Finally

            ' This runs on every exit, so the loading dialog opened above is closed.
            LoadingHelper.LoadingClose()

        End Try

    End Sub

    ''' <summary>
    ''' Appends one AUTO row to table after deciding the linked law name (column 3) and article
    ''' (column 4) from the phrase TargetGumun and this law's name. A row is added only if the
    ''' resulting name is non-empty.
    ''' </summary>
    Public Sub LinkageTableAdd(ByRef table As DataTable, ByVal TargetGumun As String, ByVal TargetJomun As String, ByVal LinkLaw As String, ByVal LinkJomun As String)

        Try

            ' A link to this same law becomes an in-document label chosen by the phrase's prefix.
            ' "별표" gives "별표내", "별지" or "서식" gives "서식내", and anything else gives "본문내".
            If LinkLaw = Trim(Me.LawViewData.LawName) Then
                If TargetGumun.StartsWith("별표") Then
                    LinkLaw = "별표내"
                ElseIf TargetGumun.StartsWith("별지") Then
                    LinkLaw = "서식내"
                ElseIf TargetGumun.StartsWith("서식") Then
                    LinkLaw = "서식내"
                Else
                    LinkLaw = "본문내"
                End If
            End If

            ' For "...로 정하는/정한" phrases the target is a sibling of this law, overriding the label
            ' above. The name is cut back to its base by removing a trailing "시행령" or "시행규칙". For
            ' example, "A 시행규칙" with a phrase starting "대통령령" becomes "A 시행령".
            If TargetGumun.Contains("로 정하는") Or TargetGumun.Contains("로 정한") Then '본문내에서 법령으로 연결해서 정해지는 경우
                LinkLaw = Trim(Me.LawViewData.LawName)
                If LinkLaw.EndsWith("시행령") Then
                    LinkLaw = Trim(LinkLaw.Substring(0, LinkLaw.LastIndexOf("시행령")))
                ElseIf LinkLaw.EndsWith("시행규칙") Then
                    LinkLaw = Trim(LinkLaw.Substring(0, LinkLaw.LastIndexOf("시행규칙")))
                Else
                    LinkLaw = Trim(LinkLaw)
                End If
                ' The prefix tests run first, so "대통령령..." gets " 시행령" before the broader
                ' Contains("령") test can give " 시행규칙". "조례" keeps the base name, and a phrase
                ' matching none of the tests keeps the base name as well.
                If TargetGumun.StartsWith("대통령령") Or TargetGumun.StartsWith("영") Or TargetGumun.StartsWith("령") Then
                    LinkLaw = LinkLaw & " 시행령"
                ElseIf TargetGumun.StartsWith("조례") Then
                    '조례는 처리하지 않음
                ElseIf TargetGumun.Contains("령") Then
                    LinkLaw = LinkLaw & " 시행규칙"

                    ' The regex takes the article number after "제", with an optional "의" branch.
                    ' For example, "제12조의3제1항" yields "12조의3", split on 조 into article "12" and
                    ' branch "3". "제5조" yields article "5" and an empty branch.
                    Dim srchJoIndex = UtilString.RegExpReturnSubMatch("(?<=제)\d+?조(의\d+)?", TargetJomun, 0, True)
                    Dim LawSearchJomun As String = If(srchJoIndex.Contains("조의"), srchJoIndex.Split(New Char() {"조"c})(0), If(srchJoIndex.Contains("조"), srchJoIndex.Substring(0, srchJoIndex.IndexOf("조")), ""))
                    Dim LawSearchGaji As String = If(srchJoIndex.Contains("조의"), srchJoIndex.Split(New Char() {"조"c})(1), "")
                    ' The server is queried with this law's LSID plus the article and branch
                    ' numbers, and the first result's RLAT_LS_JO_NO is taken.
                    Dim web As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.URL_LawLinkSearch, HttpWebHelper.HttpWebServerType.Gallera)

                    web.WebParameter.Add("LS_ID", Me.LawViewData.LawLSID)
                    web.WebParameter.Add("LS_JO_NO", LawSearchJomun)
                    web.WebParameter.Add("LS_JO_BR_NO", LawSearchGaji)

                    Dim result As System.Data.DataTable

                    result = web.HttpWebRequest()

                    If Not result Is Nothing AndAlso result.Rows.Count > 0 Then
                        LinkJomun = result.Rows(0)("RLAT_LS_JO_NO")
                    End If


                ElseIf TargetGumun.Contains("규칙") Then
                    LinkLaw = LinkLaw & " 시행규칙"
                ElseIf TargetGumun.Contains("법") Then
                    LinkLaw = LinkLaw
                End If

                LinkJomun = ""

            End If

            Dim UtilComWork As New LawPGUtilComWork

            ' An empty law name is logged with the request index and phrase instead of being
            ' added.
            If LinkLaw.Length = 0 Then

                Call UtilLog.DateLog("문제발생 : [" & TargetJomun & "]" & TargetGumun)

            Else

                Dim dataRow As DataRow = table.NewRow

                ' The number is one past the current row count, so a copy holding 4 rows gives the
                ' new row 5.
                dataRow.Item(0) = table.Rows.Count + 1
                dataRow.Item(1) = TargetGumun
                dataRow.Item(2) = TargetJomun
                dataRow.Item(3) = LinkLaw
                dataRow.Item(4) = LinkJomun
                dataRow.Item(5) = "내용보기"
                dataRow.Item(6) = "삭제"
                ' The "AUTO" mark is what the manual-only checkbox in updateLinkList hides.
                dataRow.Item(7) = "AUTO"
                dataRow.Item(8) = LawViewData.LawSelectEFDate '시행일
                ' Columns 9 and 10 are passed to getLawLinkType along with the table and law name.
                ' hyperLinkView_Click later reads them as the linked law's ID and sequence.
                UtilComWork.getLawLinkType(LinkLaw, dataRow(9), dataRow(10), table, LawViewData.LawName)
                table.Rows.Add(dataRow)

            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
            'system 종료 스레드
        Catch ex As Exception

            Call UtilLog.DateLog(ex)
            Throw ex
        Finally

        End Try
    End Sub

    '참조 내용이 참조 테이블에 있는지 확인
    Public Sub updateReferencesTable(ByRef indexReferList As List(Of IndexReferData), ByVal revCoreData As RevCoreData, ByVal lawViewData As LawViewMainLawData)

        ' A checker bound to the workspace law list fills indexReferList from the parsed
        ' revCoreData and the model, and parseBody then turns that list into rows.
        Dim referchecker As New Biz.Structure.ReferenceContentsChecker(revCoreData.workspaceDataList.LawViewMainLawDataList, LawViewType.NOMAL)

        referchecker.getReferContentsList(indexReferList, revCoreData, lawViewData, False)

    End Sub

    ''' <summary>
    ''' The designer constructor leaves LawViewData and revCoreData unset and builds no list.
    ''' </summary>
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub

    ''' <summary>
    ''' Nothing runs on load, because the list is built in the model constructor.
    ''' </summary>
    Private Sub frmWebLinkInfoPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Removes the model row behind the focused grid row, then refreshes the grid.
    ''' </summary>
    Private Sub rowDeleteLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridRowDeleteLink.Click

        Try

            '실제 insert 된 테이블 지움
            Dim rowIndex As Integer = -1
            Dim dt As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.linkinfo)

            ' The focused index addresses the grid's own filtered table, not the model, which is
            ' why the model row is found by matching columns below.
            Dim row_viewdata As DataRow = grd_LinkList.DataSource.Rows.Item(gv_LinkList.GetFocusedDataSourceRowIndex)

            For index As Integer = 0 To dt.Rows.Count - 1

                Dim target As DataRow = dt.Rows(index)

                ' A grid row is matched to the model row on columns 1 to 4 and 7 to 9, with column 4
                ' blanked as in updateLinkList. The first
                ' match wins, so one click removes at most one row.
                If UtilString.nvl(target(1)) = UtilString.nvl(row_viewdata(1)) And UtilString.nvl(target(2)) = UtilString.nvl(row_viewdata(2)) And UtilString.nvl(target(3)) = UtilString.nvl(row_viewdata(3)) And If(UtilString.nvl(target(1)).EndsWith("정한") Or UtilString.nvl(target(1)).EndsWith("정하는"), String.Empty, UtilString.nvl(target(4))) = UtilString.nvl(row_viewdata(4)) And UtilString.nvl(target(7)) = UtilString.nvl(row_viewdata(7)) And UtilString.nvl(target(8)) = UtilString.nvl(row_viewdata(8)) And UtilString.nvl(target(9)) = UtilString.nvl(row_viewdata(9)) Then
                    rowIndex = index
                    Exit For
                End If

            Next

            ' Nothing is removed when no model row matches. After a removal the grid is rebuilt
            ' without reparsing, even if the date's last row was removed.
            If rowIndex >= 0 Then
                dt.Rows.RemoveAt(rowIndex)
                updateLinkList(False)
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
            'system 종료 스레드
        Catch ex As Exception

            Call UtilLog.DateLog(ex)
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Builds a web link from the focused grid row's phrase, law name, article, ID and sequence,
    ''' and opens it.
    ''' </summary>
    Private Sub hyperLinkView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridRowViewLink.Click

        Try

            Dim rowIndex As Integer = Me.gv_LinkList.GetFocusedDataSourceRowIndex
            Dim dt As DataTable = CType(Me.grd_LinkList.DataSource, DataTable)

            Dim gumun As String = dt.Rows.Item(rowIndex).Item(1)
            Dim LinkLaw As String = dt.Rows.Item(rowIndex).Item(3)
            Dim LinkJomun As String = dt.Rows.Item(rowIndex).Item(4)
            Dim linklawLSID As String = dt.Rows.Item(rowIndex).Item(9)
            Dim linkLawSEQ As String = dt.Rows.Item(rowIndex).Item(10)

            Dim UtilComWork As New LawPGUtilComWork

            Dim link As String = UtilComWork.makeLawLink(linkLawSEQ, LinkLaw, LinkJomun, linklawLSID, gumun)

            If link.Length > 0 Then

                ' Process.Start hands the link to the shell, which opens it with the system's
                ' default handler.
                System.Diagnostics.Process.Start(link)

            Else

                ' An empty link from makeLawLink is reported to the user instead of being opened.
                MessageBox.Show("연결할 법령명이 없습니다.", "법령안편집기")

            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
            'system 종료 스레드
        Catch ex As Exception

            Call UtilLog.DateLog(ex)

            Throw ex

        End Try

    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The refresh passes False, so toggling the filter never starts a body analysis.
    ''' </summary>
    Private Sub chk_viewOnlyManual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_viewOnlyManual.CheckedChanged
        updateLinkList(False)
    End Sub

    ''' <summary>
    ''' Regenerates only the selected date's links. The loop runs backwards so that RemoveAt does
    ''' not shift rows that have not been checked yet, and rows for other dates are kept.
    ''' </summary>
    Private Sub btn_parseBody_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_parseBody.Click
        Dim LinkDataTable As DataTable = Me.LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.linkinfo)

        '기존 테이블에서 해당 데이터 삭제
        For index As Integer = LinkDataTable.Rows.Count - 1 To 0 Step -1
            If LinkDataTable.Rows(index).Item(8) = Me.LawViewData.LawSelectEFDate Then
                LinkDataTable.Rows.RemoveAt(index)
            End If
        Next

        parseBody()

    End Sub
End Class
