' Exports the search-result grid to an Excel file with one output row per grid row under nine
' fixed header columns, and handles the small UI behaviours of the keyword boxes. For each row,
' the export splits the bracketed announcement-info text into enforcement date, law kind,
' promulgation number, promulgation date and revision type. It then builds the article-title cell
' either from the grid's own description (SCRIPT and COMMAND rows) or from a web request,
' optionally wrapping each title in a link from getKlawLinkage. Progress is shown through
' LoadingHelper during the loop and closed in Finally. Focus on a keyword box is recorded so the
' special-character popup knows which box to insert into.
Imports System.Threading
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports Newtonsoft.Json.Linq



Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl

#Region "멤버변수|"   '멤버


#End Region

#Region "엑셀다운로드 관련 함수 및 변수 2011.03.15"  'gv_joContentsList_gv 검색결과 엑셀로 다운로드

    'grid 검색 결과(joContentsList)

    '열 번호 설정.
    Private Sub gv_joContentsList_EndSorting(ByVal sender As Object, ByVal e As EventArgs) Handles gv_joContentsList.EndSorting

        ' After every sort, col_seq is rewritten with 1-based positions in the new display order,
        ' so the top row shows 1; an empty grid leaves the loop unrun.
        For i As Integer = 0 To gv_joContentsList_gv.RowCount - 1
            gv_joContentsList_gv.SetRowCellValue(i, "col_seq", i + 1)
        Next
    End Sub


    '시점에 맞게 변환(TextEdit 용 update 2011.05.20)
    Private Sub txtEditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_searchText_lawName.EditValueChanged, txt_searchText_except.EditValueChanged
        Dim myCtl As TextEdit = CType(sender, TextEdit)
        ' An empty or missing value switches the box to the default font in italic; any text
        ' resets the appearance to its normal state.
        If myCtl.EditValue Is Nothing Or myCtl.EditValue = "" Then
            myCtl.Properties.Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            myCtl.Properties.Appearance.Reset()
        End If
    End Sub

    '2012.6.14 추가
    '프로토타입 엑셀생성
    '<param name="searchTypeDesc">타 시스템과 연계할 목적으로 검색 조문 설명 예) "[시행 2012. 2. 22.]" </param>
    Private Sub btn_saveExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_saveExcel.Click
        ' The fixed description passed here ends up inside the save dialog title built at the end
        ' of requestSaveExcel.
        requestSaveExcel("본문") '본문
    End Sub

    Sub requestSaveExcel( _
          ByVal searchTypeDesc As String _
        )

        ' Only a grid with at least one row opens the loading window; otherwise the user gets the
        ' message at the else branch and nothing is written.
        If gv_joContentsList_gv.RowCount > 0 Then
            LoadingHelper.NowLoading(reqJobTitle_gv & " 저장", "선택된 " & reqJobTitle_gv & " 결과를 엑셀파일로 저장합니다.", False, False)
            ' The range is the row count plus 5 with step 1, and each loop iteration below
            ' advances it by one step.
            LoadingHelper.ProgressBarInitSecond(0, gv_joContentsList_gv.RowCount + 5, 1)

            Try

                '셀에 입력될 값들
                Dim row As List(Of ExcelCellData)

                'Excel로 출력할 객체 생성
                Dim xlsCellList As New List(Of ExcelCellData)
                ' Nine header cells; every data row below adds exactly nine cells in this same
                ' order, so adding or moving a column means changing both lists together.
                xlsCellList.Add(New ExcelCellData(450, "법령명"))
                xlsCellList.Add(New ExcelCellData(80, "법령종류"))
                xlsCellList.Add(New ExcelCellData(80, "제개정구분"))
                xlsCellList.Add(New ExcelCellData(90, "공포번호"))
                xlsCellList.Add(New ExcelCellData(90, "공포일자"))
                xlsCellList.Add(New ExcelCellData(90, "시행일자"))
                xlsCellList.Add(New ExcelCellData(70, "유형"))
                xlsCellList.Add(New ExcelCellData(400, "조문번호(제목)"))
                xlsCellList.Add(New ExcelCellData(50, "조문수"))

                '출력할 데이터 배열
                Dim xlsData As New List(Of List(Of ExcelCellData))

                ' Ends up holding the first row's title, which the dialog title shows followed by
                ' "외".
                Dim saveFileName As String = ""
                For i As Integer = 0 To gv_joContentsList_gv.RowCount - 1

                    Dim tit As String = gv_joContentsList_gv.GetRowCellValue(i, "col_title")

                    Dim lsID As String = gv_joContentsList_gv.GetRowCellValue(i, "col_lsid")

                    ' The trimmed document type decides at the If further down whether titles come
                    ' from the grid or from the web request.
                    Dim e_docTypeCode As String = gv_joContentsList_gv.GetRowCellValue(i, "col_doc_type").trim()

                    Dim indexDesc As String = gv_joContentsList_gv.GetRowCellValue(i, "col_index_map").trim()
                    Dim ancInfo As String = gv_joContentsList_gv.GetRowCellValue(i, "col_ancinfo")

                    row = New List(Of ExcelCellData)

                    '진행상황
                    LoadingHelper.ProgressBarPerformStep("")

                    If saveFileName.Length = 0 Then
                        saveFileName = gv_joContentsList_gv.GetRowCellValue(i, "col_title")

                    End If

                    ' Data cells use the same constructor shape; the fourth argument is 0 for the
                    ' title and article-title text, 1 for the middle columns and 2 for the count.
                    row.Add(New ExcelCellData(tit, 0, 6, 0, 0, "", True))

                    Dim lawKind As String = ""
                    Dim revType As String = ""
                    Dim revNo As String = ""
                    Dim revDate As String = ""
                    Dim enforcementDate As String = ""

                    Dim bracketIndex As Integer
                    ' Worked example: "[시행 2012. 2. 22.] [KIND NO, 2012. 2. 1., TYPE]" gives
                    ' enforcementDate "2012. 2. 22." and lawKind "KIND" from the text before the
                    ' first space. It also gives revNo "NO", revDate "2012. 2. 1." and revType
                    ' "TYPE". With no "]", all five stay empty. Each later field is filled only if
                    ' its separator (space, then comma, then comma) is present.
                    bracketIndex = ancInfo.IndexOf("]")
                    If bracketIndex >= 0 Then
                        enforcementDate = ancInfo.Substring(0, ancInfo.IndexOf("]"))
                        enforcementDate = enforcementDate.Replace("[", "").Replace("]", "").Replace("시행", "").Trim


                        ancInfo = ancInfo.Substring(ancInfo.IndexOf("]") + 1).Trim
                        If ancInfo.Contains(" ") Then
                            lawKind = ancInfo.Substring(0, ancInfo.IndexOf(" ")).Replace("[", "").Trim()

                            ancInfo = ancInfo.Substring(ancInfo.IndexOf(" ") + 1).Trim
                            If ancInfo.Contains(",") Then
                                revNo = ancInfo.Substring(0, ancInfo.IndexOf(",")).Replace("[", "").Trim

                                ancInfo = ancInfo.Substring(ancInfo.IndexOf(",") + 1).Trim

                                If ancInfo.Contains(",") Then
                                    revDate = ancInfo.Substring(0, ancInfo.IndexOf(",")).Trim
                                    revType = ancInfo.Substring(ancInfo.IndexOf(",") + 1).Replace("]", "").Trim
                                End If
                            End If
                        End If
                    End If

                    ' A trailing dot is dropped, so "2012. 2. 1." becomes "2012. 2. 1" before
                    ' conversion.
                    If revDate.Trim.EndsWith(".") Then
                        revDate = revDate.Substring(0, revDate.LastIndexOf("."))
                    End If
                    If enforcementDate.Trim.EndsWith(".") Then
                        enforcementDate = enforcementDate.Substring(0, enforcementDate.LastIndexOf("."))
                    End If

                    ' Dots become dashes and blanks are removed, turning "2012. 2. 1" into
                    ' "2012-2-1", and an apostrophe is prefixed; values without any dot are left
                    ' unchanged.
                    If revDate.Contains(".") Then revDate = "'" + UtilString.removeBlank(UtilString.replaceAll(revDate, ".", "-"))
                    If enforcementDate.Contains(".") Then enforcementDate = "'" + UtilString.removeBlank(UtilString.replaceAll(enforcementDate, ".", "-"))
                    '법령종류
                    row.Add(New ExcelCellData(lawKind, 0, 6, 1, 0, "", True))
                    '제개정구분
                    row.Add(New ExcelCellData(revType, 0, 6, 1, 0, "", True))
                    '공포번호
                    row.Add(New ExcelCellData(revNo, 0, 6, 1, 0, "", True))
                    '공포일자
                    row.Add(New ExcelCellData(revDate, 0, 6, 1, 0, "", True))
                    '시행일자
                    row.Add(New ExcelCellData(enforcementDate, 0, 6, 1, 0, "", True))
                    '유형
                    row.Add(New ExcelCellData(CStr(gv_joContentsList_gv.GetRowCellValue(i, "col_contType")), 0, 6, 1, 0, "", True))
                    ' cntInfo stays 0 and titleXml keeps its initial value when no title source
                    ' yields anything, for example when the web request returns Nothing.
                    Dim contents As String = ""
                    Dim cntInfo As Integer = 0
                    Dim titleXml As String = UtilString.xmlEncoding(contents)

                    ' Example: "A., B." becomes "A.\r\n B.", then "A.\r\nB."; the two lines are
                    ' encoded and joined with "<br>", giving cntInfo 2.
                    If e_docTypeCode.Equals("SCRIPT") Or e_docTypeCode.Equals("COMMAND") Then
                        '별표는 indexDesc가 없음.
                        contents = gv_joContentsList_gv.GetRowCellValue(i, "col_index_desc")
                        contents = contents.Replace(".,", "." & vbCrLf)
                        contents = contents.Replace(vbCrLf & " ", vbCrLf)

                        For Each indexInfo As String In UtilString.split(contents, vbCrLf, False)

                            If titleXml.Length > 0 Then
                                titleXml += "<br>"
                            End If
                            titleXml += UtilString.xmlEncoding(indexInfo)
                            cntInfo += 1
                        Next

                    Else
                        '피인용일 경우, tit을 사용... 2012.10.05
                        Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.JomunTargetAnnouncesSearch_485730, 0)
                        http.WebParameter_Jobject.Add("LS_ID", UtilString.encodeBase(lsID))
                        http.WebParameter_Jobject.Add("DOC_TYPE_CODE", UtilString.encodeBase(e_docTypeCode))
                        http.WebParameter_Jobject.Add("INDEX_DESC_LIST", UtilString.encodeBase(indexDesc))
                        ' Reads the law-type combo's selected item, so that combo must have a
                        ' selection when a non-SCRIPT/COMMAND row is exported.
                        http.WebParameter_Jobject.Add("UP_LS_CLS_NM", UtilString.encodeBase(cb_LawType_gv.SelectedItem.Text))
                        Dim json As JObject = http.HttpWebRequestJObject(1, 100000)
                        If json IsNot Nothing Then
                            contents = json.GetValue("TITLE_LIST")

                            Dim splitStr As String = ","
                            ' With a comma, the list is split on comma plus space, so "X, Y" gives
                            ' two entries and cntInfo 2. Without one, the whole string is a single
                            ' entry with cntInfo 1. In the cited-article search each entry becomes
                            ' a link; otherwise it is only encoded.
                            If contents.IndexOf(splitStr) >= 0 Then
                                titleXml = ""
                                For Each indexInfo As String In UtilString.split(contents, splitStr + " ", False)

                                    If titleXml.Length > 0 Then
                                        titleXml += "<br>"
                                    End If

                                    If reqJobTitle_gv = "피인용조문 검색" Then
                                        titleXml += getKlawLinkage(tit, indexInfo)
                                    Else
                                        titleXml += UtilString.xmlEncoding(indexInfo)
                                    End If
                                    cntInfo += 1
                                Next
                            Else
                                If reqJobTitle_gv = "피인용조문 검색" Then
                                    titleXml = getKlawLinkage(tit, contents)
                                Else
                                    titleXml = UtilString.xmlEncoding(contents)
                                End If
                                cntInfo = 1
                            End If

                        End If
                    End If

                    ' The article-title cell is the only one built with False as its last
                    ' argument, and it carries the "<br>"-joined markup.
                    row.Add(New ExcelCellData(titleXml, 0, 6, 0, 0, "", False))
                    ' The count is turned into text by concatenating it with an empty string.
                    row.Add(New ExcelCellData(cntInfo & "", 0, 6, 2, 0, "", True))

                    '출력할 데이터에 ROW추가
                    xlsData.Add(row)
                Next

                'Excel로 내보내기
                UtilExcel.saveExcel(Me.saveFD_gv, reqJobTitle_gv & " 목록 저장(" & searchTypeDesc & ", " & saveFileName & " 외)", xlsCellList, xlsData, True)
            Catch tEx As ThreadInterruptedException
                'NULL LOG
            Catch tEx As ThreadAbortException
                'NULL LOG
            Catch ex As Exception
                ' Logged as the title search's 목록 저장 logs its error: the list is written before the file is opened.
                UtilLog.DateLog(ex)
            Finally
                ' Runs on success, on the swallowed thread interrupt or abort, and after logged
                ' errors alike, so the loading window is always closed.
                LoadingHelper.ProgressBarPerformStepAdd(100, "")
                LoadingHelper.LoadingClose()
            End Try

        Else
            MessageHelper.openMessageBox("저장할 목록이 없습니다.")
        End If
    End Sub


    ''' <summary>
    ''' Picks the law group from revCoreData: LOCAL gives 자치법규, NATIONAL gives 행정규칙, and anything
    ''' else, including a Nothing revCoreData, keeps 법령. It then builds the view URL from the law
    ''' name, the first index description and that group. The result is an anchor opening in the
    ''' parent frame, with the encoded titleDesc as its visible text.
    ''' </summary>
    Function getKlawLinkage(ByVal ls_nm As String, ByVal titleDesc As String)

        Dim lawType As String = "법령"
        If revCoreData IsNot Nothing Then
            If revCoreData.m_docm_grp = LawTopType.LOCAL Then
                lawType = "자치법규"
            ElseIf revCoreData.m_docm_grp = LawTopType.NATIONAL Then
                lawType = "행정규칙"
            End If
        End If

        Dim mSORTI_NO As String = IndexParser.getIndexFirstDesc(titleDesc)


        ' The "=" escaping runs after XML encoding, so every "=" in the encoded URL, such as "a=1"
        ' in a query, becomes "a=3D1".
        Dim url As String = UtilHttpWeb.getKlawVewLinkUrl(ls_nm, mSORTI_NO, lawType)
        ' =3D is the quoted-printable escape for "=", so the attributes and the URL read correctly
        ' once the saved content is decoded as quoted-printable.
        Return "<a href=3D'" + UtilString.xmlEncoding(url).Replace("=", "=3D") + "' target=3D'_parent' title=3D'&#53364;&#47533;&#49884; &#54644;&#45817; &#48277;&#47161;&#51004;&#47196; &#51060;&#46041;&#54633;&#45768;&#45796;.'> <span>" + UtilString.xmlEncoding(titleDesc) + "</span> </a>"
    End Function

#End Region

#Region "특수문자 관련 | "

    '특수문자 삽입 팝업
    Private Sub btn_specialChar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_specialChar.Click
        ' The popup opens at the current screen position of the mouse, is owned by this control,
        ' and receives whichever keyword box last had focus.
        Dim mx As Integer = MousePosition.X
        Dim my As Integer = MousePosition.Y
        Dim myfrm As New frmSpecialChr(txtCurrentControl)
        myfrm.Location = New Point(mx, my)
        myfrm.Show(Me)
    End Sub
#End Region

    '키워드 관련
    Private Sub txt_lawName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_searchText_title.Enter, txt_searchText_lawName.Enter, txt_searchText_except.Enter, txt_searchText_contents.Enter
        ' Records the last entered of the four keyword boxes; the special-character popup inserts
        ' into this box.
        txtCurrentControl = sender
    End Sub

    ''' <summary>
    ''' Delegate signature carrying a law count and an article count together.
    ''' </summary>
    Public Delegate Sub DGSetTotList(ByVal law_count As Integer, ByVal jo_count As Integer)
    Public Delegate Sub DgSearchPopShow(ByVal sData As String, ByVal fileName As String)

End Class
