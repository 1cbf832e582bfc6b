' Builds a paged law-article search request from the control's current options, appends each
' returned hit to the shared result table as a formatted row, and saves a chosen subset of those
' rows into a document file. appendResultToTable reads checkbox and combo state, encodes most
' parameters with UtilString.encodeBase, and branches on the server's RESULT_STATUS, handing
' paging state back to its caller through ByRef arguments. Saving runs from the button click
' through requestSaveHwpContents, which sets reqHttpWebServer and runs saveHwpContents directly or
' on a ThreadHelper. saveHwpContents collects row numbers from a popup, fills a template through
' getSearchResultOnHwp and writes the file. dt_jomunSearchList_gv is filled by the search, and the
' save reads its row count to clamp ranges.
Imports LawEditor.FrameWork
Imports System.Web
Imports LawEditor.FrameWork.Com
Imports Newtonsoft.Json.Linq
Imports System.Threading
Imports System.Data.OleDb
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Windows.Forms.ComponentModel
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports System.Windows.Forms.Keys
Imports DevExpress.XtraTreeList.Nodes
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraTab
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Localization
Imports DevExpress.XtraTreeList.Frames
Imports DevExpress.XtraTreeList.ViewInfo
Imports DevExpress.XtraTreeList.ToolTipControl
Imports DevExpress.XtraTreeList.Handler
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports Diff.OriHang
Imports LawEditor.WinUI.ContentsViewer

Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sends one page request and appends its hits to dt_jomunSearchList_gv. On return, page holds
    ''' the decoded PAGE_NEXT and page_total holds PAGE_COUNT when the reply carries them.
    ''' jo_total_count grows by the number of index-map entries of each appended row. The caller
    ''' drives paging by calling again with the updated page. The method returns without any request
    ''' when no search area is selected.
    ''' </summary>
    Public Sub appendResultToTable(ByVal dt_jomunSearchList_gv As DataTable, ByVal s_LS_CLS_NM As String, ByVal JsonArray_REV_WORD As JArray, ByVal JsonArray_CLS_TYPE As JArray, ByRef page As Integer, ByRef page_total As Integer, ByRef jo_total_count As Integer)
        ' The requested page is kept here because page is overwritten with PAGE_NEXT below, and
        ' the status checks must compare the page that was actually asked for.
        Dim pageIdx As Integer = page

        'ls_id조문정보
        '법령대분류(ls_cls_nm) 를 
        '시행령(Enc)로 변환하여 상위분류로 내려보내자 
        Dim UP_LS_CLS_NM As String = ""
        ' With no law type selected, UP_LS_CLS_NM stays empty but is still sent. The value is
        ' already encoded here, so it is added to the request without a second encodeBase.
        If (Not (cb_LawType_gv.SelectedItem Is Nothing)) Then
            UP_LS_CLS_NM = FrameWork.Com.UtilString.encodeBase(cb_LawType_gv.SelectedItem.Text)
        End If

        ' The exclude-article-contents flag is sent as a raw Y or N, not passed through encodeBase
        ' like the other flags.
        Dim s_banAllJo As String = "N"

        Try

            If cb_banAllJoContents_gv.Checked Then
                s_banAllJo = "Y"
            End If

            ' If all seven listed area flags are "N", the loading indicator is closed and the user
            ' is asked to pick a search range. No request is sent.
            If is_selectBody_gv = "N" AndAlso _
                 is_selectAD_gv = "N" AndAlso _
                 is_selectAT_gv = "N" AndAlso _
                 is_selectFM_gv = "N" AndAlso _
                 is_selectMainDesc_gv = "N" AndAlso _
                 is_selectReason_gv = "N" AndAlso _
                 is_selectIncludeRvsCommand_gv = "N" Then

                LoadingHelper.LoadingClose()
                MessageHelper.openMessageBox("검색법위를 선택하세요.")

                Exit Sub
            End If

            '문서종류, 관련검색어, 근거조문 등 검색하는 부분 처리 시작'-----------------
            Dim jHW As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.HandleJobdocSearchList, Me.reqHttpWebServer)

            '----------------'소관부처'----------
            If (cb_orgcd_gv.SelectedIndex > 0) Then

                ' RP_ORG_NM is only sent when an entry after the first is chosen, so index 0 means
                ' no organization filter. The entry with id "ALL" sends the encoded word for all
                ' instead of its display text.
                If (Not (cb_orgcd_gv.SelectedItem Is Nothing)) Then

                    If (cb_orgcd_gv.SelectedItem.id = "ALL") Then
                        jHW.WebParameter_Jobject.Add("RP_ORG_NM", UtilString.encodeBase("전체"))
                    Else
                        jHW.WebParameter_Jobject.Add("RP_ORG_NM", UtilString.encodeBase(cb_orgcd_gv.SelectedItem.Text))
                    End If
                End If
            End If

            jHW.WebParameter_Jobject.Add("AREA_Body", UtilString.encodeBase(is_selectBody_gv))
            jHW.WebParameter_Jobject.Add("AREA_AT", UtilString.encodeBase(is_selectAT_gv))
            jHW.WebParameter_Jobject.Add("AREA_FM", UtilString.encodeBase(is_selectFM_gv))
            jHW.WebParameter_Jobject.Add("AREA_AD", UtilString.encodeBase(is_selectAD_gv))
            jHW.WebParameter_Jobject.Add("AREA_MAINDESC", UtilString.encodeBase(is_selectMainDesc_gv))
            jHW.WebParameter_Jobject.Add("AREA_REASON", UtilString.encodeBase(is_selectReason_gv))
            jHW.WebParameter_Jobject.Add("AREA_RVS_COMMAND", UtilString.encodeBase(is_selectIncludeRvsCommand_gv))
            jHW.WebParameter_Jobject.Add("AREA_RVS_CONTENTS", UtilString.encodeBase(is_selectIncludeRvsContents_gv))

            jHW.WebParameter_Jobject.Add("START_ANC_YD", UtilString.encodeBase(strStartDate))

            ' With page at 0 or below, no PAGE parameter is sent and the server picks the page.
            If (page >= 1) Then
                ''Job Doc Search에 페이지 번호를 넣어서 검색 
                jHW.WebParameter_Jobject.Add("PAGE", UtilString.encodeBase(page & ""))
            End If

            ''Job Doc Search에 법령대분류를 영문으로 넣어 검색
            jHW.WebParameter_Jobject.Add("UP_LS_CLS_NM", UP_LS_CLS_NM)

            ''-------검색할 법령 대분류, '법률','시행령','시행규칙'
            jHW.WebParameter_Jobject.Add("LS_CLS_NM", s_LS_CLS_NM)

            ''정비단어들을 문서구조각 하여, Array에 배열로 담아두고, 
            ''정비단어 개수만큼, Loop를 돌려서 Query를 조립한다. 
            jHW.WebParameter_Jobject.Add("REV_WORD", JsonArray_REV_WORD)

            ' REV_WORD and CLS_TYPE go in as JSON arrays, and LS_CLS_NM is sent exactly as the
            ' caller passed it, without encoding here.
            jHW.WebParameter_Jobject.Add("CLS_TYPE", JsonArray_CLS_TYPE)

            ''관련 색인어,, 가지고 있으면, 
            ''없으면 공백 
            jHW.WebParameter_Jobject.Add("REFER_INDEX_DESC", UtilString.encodeBase(referIndexDesc_gv))

            jHW.WebParameter_Jobject.Add("INC_PLAN_JO", UtilString.encodeBase(is_incPlanJo_gv)) '시행예정법령 포함

            jHW.WebParameter_Jobject.Add("INC_TITLE_DESC", UtilString.encodeBase("N"))

            '-------특수문자 포함 검색 

            ''특수문자에서 검색이 되어야 하나, 
            If (cb_incSpecChars_gv.Checked = True) Then
                jHW.WebParameter_Jobject.Add("INC_SPEC_CHARS", UtilString.encodeBase("Y"))
            Else
                jHW.WebParameter_Jobject.Add("INC_SPEC_CHARS", UtilString.encodeBase("N"))
            End If


            ''조문 단위로 찾을 것인가, 아니면 전체 색인어에서 찾을 것인가


            If (cb_searchWholeIndex_gv.Checked = True) Then
                ' A checked box sends SEARCH_WHOLE_INDEX as N and a cleared box sends Y.
                jHW.WebParameter_Jobject.Add("SEARCH_WHOLE_INDEX", UtilString.encodeBase("N"))
            Else
                jHW.WebParameter_Jobject.Add("SEARCH_WHOLE_INDEX", UtilString.encodeBase("Y"))
            End If

            jHW.WebParameter_Jobject.Add("EXCEPT_TEXT", UtilString.encodeBase(txt_searchText_except_gv.Text))
            jHW.WebParameter_Jobject.Add("EXCEPT_JO_CONTENTS_YN", s_banAllJo)
            ' doForceToSearch is set in the F02 branch below. Nothing in this method clears it, so
            ' later requests keep sending DO_FORCE_TO_SEARCH.
            If doForceToSearch Then jHW.WebParameter_Jobject.Add("DO_FORCE_TO_SEARCH", "Y")

            ' A reply of Nothing skips all result handling, and the method ends without touching
            ' the table.
            Dim jReceive As JObject = jHW.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.GET, -1)

            If (Not (jReceive Is Nothing)) Then

                Try

                    ' Both paging values arrive encoded and are converted to Integer on
                    ' assignment. Both reads share one Try, so a failure on PAGE_COUNT is only
                    ' logged and also skips PAGE_NEXT, leaving the caller's previous values.
                    If (Not jReceive.GetValue("PAGE_COUNT") Is Nothing) Then
                        page_total = UtilString.decodeBase(jReceive.GetValue("PAGE_COUNT"))
                    End If

                    If (Not jReceive.GetValue("PAGE_NEXT") Is Nothing) Then
                        page = UtilString.decodeBase(jReceive.GetValue("PAGE_NEXT"))

                    End If

                Catch ex As Exception
                    LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                End Try

                ' F01 reports a search error and F04 reports a busy server. F02 means a large
                ' result set: doForceToSearch is set first, so that on Yes the recursive call with
                ' page 1 carries DO_FORCE_TO_SEARCH=Y and appends its hits to the same table.
                If jReceive.GetValue("RESULT_STATUS") = "F01" Then
                    LoadingHelper.LoadingClose()
                    MessageHelper.openMessageBox("검색 중 오류가 발생하였습니다.")

                ElseIf jReceive.GetValue("RESULT_STATUS") = "F02" Then

                    doForceToSearch = True
                    If MessageHelper.openMessageYesNo("검색결과가 많아 처리시간이 오래 걸릴 수 있습니다." & Environment.NewLine & Environment.NewLine & Environment.NewLine & _
                     "    검색조건 변경없이 계속 진행을 하시겠습니까?", MessageHelper.DialogType.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                        appendResultToTable(dt_jomunSearchList_gv, s_LS_CLS_NM, JsonArray_REV_WORD, JsonArray_CLS_TYPE, 1, page_total, jo_total_count)
                    End If

                ElseIf jReceive.GetValue("RESULT_STATUS") = "F03" AndAlso pageIdx >= page_total Then

                    ' F03 is handled here only when the requested page is at or beyond page_total.
                    ' For example, F03 with pageIdx 2 and page_total 5 falls through to the final
                    ' branch and is parsed as results. The empty-result label is shown only when
                    ' no rows were gathered from earlier pages.
                    If dt_jomunSearchList_gv.Rows.Count = 0 Then
                        setLabelVisable(True)
                    End If

                    LoadingHelper.LoadingClose()

                ElseIf jReceive.GetValue("RESULT_STATUS") = "F04" Then

                    LoadingHelper.LoadingClose()
                    MessageHelper.openMessageBox("현재 서버의 업무량이 많아 검색을 진행할 수 없습니다. " & Environment.NewLine & _
                                                 "잠시후 다시 시도해주세요.")
                Else

                    ' LIST1_COUNT, not the array length, sets how many SEARCH_RESULT items the
                    ' loop below reads.
                    Dim LS_CNT As Integer = jReceive.GetValue("LIST1_COUNT")
                    Dim jArrayRet As JArray = jReceive.GetValue("SEARCH_RESULT")

                    ' The no-result label is shown only for a first page that has no later pages
                    ' and an empty array, e.g. pageIdx 1, page_total 1, zero items. An empty later
                    ' page falls through and appends nothing.
                    If pageIdx <= 1 And jArrayRet.Count = 0 And pageIdx >= page_total Then
                        LoadingHelper.LoadingClose()
                        Dim safstring As String = "{0}검색결과가 없습니다."
                        Dim tstr As String = ""

                        If txt_searchText_title_gv.Text.Trim().Length = 0 Then
                            tstr = reqJobTitle_gv & "(""" & txt_searchText_contents_gv.Text.Trim() & """)에 대한 "
                        ElseIf txt_searchText_contents_gv.Text.Trim().Length = 0 Then
                            tstr = "조문제목(""" & txt_searchText_title_gv.Text.Trim() & """)에 대한 "
                        End If

                        setLabelVisable(True)

                        Exit Sub
                    End If

                    For i As Integer = 0 To LS_CNT - 1

                        Dim lsnm As String
                        lsnm = UtilString.decodeBase(jArrayRet.Item(i).Item("LS_NM")).ToString()
                        ' Each 「, 」 and ㆍ counts as one extra character against the length limit.
                        ' Example: a 30-character name with 2 brackets gives 32. That exceeds 27
                        ' in main-description mode, so it becomes the first 25 characters plus
                        ' "...". In normal mode 32 ≤ 37, so the name stays whole.
                        Dim bIdx As Integer = UtilString.containCount(lsnm, "「") + UtilString.containCount(lsnm, "」") + UtilString.containCount(lsnm, "ㆍ")

                        ' Names get the shorter 27 limit when the main-description or reason area
                        ' is selected, and 37 otherwise.
                        If is_selectMainDesc_gv.Equals("Y") Or is_selectReason_gv.Equals("Y") Then
                            '개정이유 및 주요내용
                            If lsnm.Length + bIdx > 27 Then
                                lsnm = lsnm.Substring(0, 27 - bIdx) & "..."
                            End If
                        Else
                            If lsnm.Length + bIdx > 37 Then
                                lsnm = lsnm.Substring(0, 37 - bIdx) & "..."
                            End If
                        End If

                        Dim ANC_INFO As String = UtilString.decodeBase(jArrayRet.Item(i).Item("ANC_INFO"))
                        Dim EF_YD As String = UtilString.decodeBase(jArrayRet.Item(i).Item("EF_YD"))

                        Dim ANC_YD As String = ""
                        ' ANC_YD is the second comma-separated field of ANC_INFO, taken only when
                        ' there are at least three fields; "a,b,c" gives "b". With fewer fields it
                        ' stays empty.
                        If ANC_INFO.Split(",").Length >= 3 Then
                            ANC_YD = ANC_INFO.Split(",")(1)

                        End If

                        ' This entry becomes the second colour in the RTF colour table, which \cf2
                        ' below applies to the ANC_INFO text. It switches to red when EF_YD is
                        ' after today. An unparsable EF_YD is swallowed and keeps the blue
                        ' default.
                        Dim colorstring As String = "\red0\green0\blue255" '기본색 파란색
                        Try
                            Dim nowDate As Date = Date.Today
                            Dim effectDate As Date = FrameWork.Com.UtilString.toDateFormat(EF_YD)

                            If Date.Compare(effectDate, nowDate) > 0 Then
                                colorstring = "\red255\green0\blue0"
                            End If

                        Catch ex As Exception

                        End Try

                        ' The RTF cell holds two parts: the shortened name as a paragraph in font
                        ' f20, then the full decoded ANC_INFO in colour 2. Column 10 keeps the
                        ' untruncated name for later use.
                        Dim LS_INFO As String = "{\rtf1{\fonttbl{\f0\fbidi \froman\fcharset0\fprq2{\*\panose 02020603050405020304}Times New Roman;}{\f20\fbidi \fmodern\fcharset129\fprq2{\*\panose 020b0600000101010101}\'b1\'bc\'b8\'b2{\*\falt Gulim};}}" & _
                             "{\colortbl;\red0\green0\blue0;" & colorstring & ";}" & _
                             "\pard\plain \ltrpar\qj \li0\ri0\sa80{\rtlch\fcs1 \fs25 \loch\f20 " & lsnm & "" & Environment.NewLine & "\par }" & _
                             "{\rtlch\fcs1 \af31507\afs24 \fs24\cf2\kerning0 \loch\af20\hich\af20\dbch\af20\insrsid11958026\charrsid11958026 " & _
                             "\loch\af20\hich\af20\dbch\f20 " & UtilString.decodeBase(jArrayRet.Item(i).Item("ANC_INFO")).ToString() & "}}"


                        Dim row As DataRow = dt_jomunSearchList_gv.NewRow()
                        Dim lsTypeDescString As String = UtilString.decodeBase(jArrayRet.Item(i).Item("LS_TYPE_DESC")).ToString()
                        ' This one type description is split over two lines so it fits the grid
                        ' cell.
                        If lsTypeDescString.Equals("개정이유 및 주요내용") Then
                            lsTypeDescString = "개정이유" + Environment.NewLine + "주요내용"
                        End If

                        ' Row numbers are 1-based and continue across pages because they come from
                        ' the table's current row count. The save popup's row numbers refer to
                        ' this numbering.
                        row(0) = dt_jomunSearchList_gv.Rows.Count + 1 & ""
                        row(1) = LS_INFO
                        row(2) = lsTypeDescString
                        row(3) = UtilString.decodeBase(jArrayRet.Item(i).Item("JO_INDEX_TITLE_LIST")).ToString()
                        ' Column 4 always gets the same fixed label text.
                        row(4) = "삭제"
                        row(5) = UtilString.decodeBase(jArrayRet.Item(i).Item("LS_ID"))
                        row(6) = UtilString.decodeBase(jArrayRet.Item(i).Item("LS_CLS_NM"))
                        row(7) = UtilString.decodeBase(jArrayRet.Item(i).Item("RVS_JOMUN_DATA"))
                        row(8) = UtilString.decodeBase(jArrayRet.Item(i).Item("ANC_INFO"))
                        row(9) = UtilString.decodeBase(jArrayRet.Item(i).Item("RVS_JO_CONTENTS"))
                        row(10) = UtilString.decodeBase(jArrayRet.Item(i).Item("LS_NM"))
                        row(11) = UtilString.decodeBase(jArrayRet.Item(i).Item("DOC_TYPE_CODE"))
                        row(12) = UtilString.decodeBase(jArrayRet.Item(i).Item("INDEX_MAP_LIST"))
                        row(13) = EF_YD
                        row(14) = UtilString.decodeBase(jArrayRet.Item(i).Item("LSI_SEQ"))
                        row(15) = ANC_YD

                        ' Split always yields at least one element, so an empty INDEX_MAP_LIST
                        ' still adds 1. "3,7,9" adds 3.
                        jo_total_count += row(12).ToString().Split(",").Length

                        dt_jomunSearchList_gv.Rows.Add(row)

                    Next

                End If

            End If
        Catch ex As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex3 As Exception
            ' Thread interrupt and abort end the search silently, while any other exception goes
            ' back to the caller.
            Throw ex3

        Finally

        End Try


    End Sub

    Private Sub btn_saveHwp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_saveHwp.Click
        ' Local ordinances always go to the real server. Other law types use the test server only
        ' on the ZalvavelTest net type.
        If cb_LawType.Text.Trim.ToString = "자치법규" Then
            requestSaveHwpContents()
        Else
            Dim selSearchServer As Boolean = True
            If LawComGlobal.LawNetType = LawNetType.ZalvavelTest Then
                selSearchServer = True
            Else
                selSearchServer = False
            End If

            requestSaveHwpContents(selSearchServer)
        End If
    End Sub

    ''' <summary>
    ''' The chosen server is stored in the reqHttpWebServer field, which appendResultToTable also
    ''' passes to HttpWebHelper, so the choice carries over to later searches. ExceptionLaw is
    ''' replaced by a generic save-failure ExceptionLaw, a thread abort is swallowed, and other
    ''' exceptions propagate.
    ''' </summary>
    Public Sub requestSaveHwpContents(Optional ByVal SelSearchServer As Boolean = False)

        Try
            '테스트 모드 전환 20130312

            If SelSearchServer Then
                reqHttpWebServer = LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.TestServer
            Else
                reqHttpWebServer = LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.RealServer
            End If

            ' When threads are not allowed, saveHwpContents runs on the calling thread. Otherwise
            ' it runs through ThreadHelper with IsThreadWait set before AnalyzerWorkStart.
            If LawEditorProgramInfo.isPossibletoUseThread = False Then
                saveHwpContents()
            Else
                Dim ThreadHelper_inst As ThreadHelper = New ThreadHelper(ParentForm, AddressOf saveHwpContents)

                ThreadHelper_inst.IsThreadWait = True
                ThreadHelper_inst.AnalyzerWorkStart()
            End If

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As ExceptionLaw
            Throw New ExceptionLaw("저장 실패")
        End Try

    End Sub
    ''' <summary>
    ''' The popup decides which 1-based row numbers go into savingList. The template is then filled
    ''' by getSearchResultOnHwp and saved only if that call returns True. Cancel, or option 1 with a
    ''' blank number box, stops before any document is opened.
    ''' </summary>
    Private Sub saveHwpContents()


        Dim cnt As Integer = dt_jomunSearchList_gv.Rows.Count

        Dim frm As New frmSelectSavingPop
        Dim savingList As New List(Of Integer)
        ' Results other than OK and Cancel skip the selection logic and continue with an empty
        ' savingList.
        Dim result As DialogResult = frm.ShowDialog()

        If result = DialogResult.Cancel Then
            frm.Dispose()
            Return
        ElseIf result = DialogResult.OK Then
            ' Option 0 adds nothing, so savingList is passed on empty.
            If frm.rd_saveAreaType.SelectedIndex = 0 Then
            ElseIf frm.rd_saveAreaType.SelectedIndex = 1 AndAlso frm.txtsavingNumber.Text.Trim.Length = 0 Then
                frm.Dispose()
                Return
            Else
                ' With a blank number box, the focused grid row handle, which is 0-based, is
                ' turned into a 1-based row number.
                If frm.txtsavingNumber.Text.Trim.Length = 0 _
                   AndAlso Not gv_joContentsList Is Nothing _
                AndAlso gv_joContentsList.FocusedRowHandle >= 0 Then
                    savingList.Add(UtilString.toInt(gv_joContentsList.FocusedRowHandle + 1))
                Else
                    ' Entries are comma-separated. Each entry is either a range using ~ or -,
                    ' placed after at least one character, or a single number. Numbers already in
                    ' savingList are skipped. Example: "1, 3~5, 9, 4" gives 1, 3, 4, 5, 9.
                    Dim list As List(Of String) = UtilString.split(frm.txtsavingNumber.Text, ",", True)
                    For Each item As String In list
                        If item.IndexOf("~") > 0 Or item.IndexOf("-") > 0 Then
                            Dim txt As String = ""
                            Dim txt2 As String = ""
                            Dim v As Integer = 0
                            Dim v2 As Integer = 0

                            ' When an entry holds both separators, ~ is used.
                            If item.IndexOf("~") >= 0 Then
                                txt = item.Substring(0, item.IndexOf("~")).Trim
                                txt2 = item.Substring(item.IndexOf("~") + 1).Trim
                            ElseIf item.IndexOf("-") >= 0 Then
                                txt = item.Substring(0, item.IndexOf("-")).Trim
                                txt2 = item.Substring(item.IndexOf("-") + 1).Trim
                            End If
                            If IsNumeric(txt) Then
                                v = UtilString.toInt(txt)
                            End If
                            If IsNumeric(txt2) Then
                                v2 = UtilString.toInt(txt2)
                            End If

                            ' Range ends are clamped to 1 through the table's row count. With 10
                            ' rows, "8-20" gives 8 to 10 and "0~4" gives 1 to 4. A non-numeric end
                            ' stays 0, so "5~x" adds nothing because v2 < v.
                            If v <= 0 Then
                                v = 1
                            End If
                            If v2 >= dt_jomunSearchList_gv.Rows.Count Then
                                v2 = dt_jomunSearchList_gv.Rows.Count
                            End If
                            If v2 >= v Then
                                For i As Integer = v To v2
                                    If Not savingList.Contains(i) Then
                                        savingList.Add(i)
                                    End If
                                Next
                            End If

                        Else
                            If IsNumeric(item) Then
                                If Not savingList.Contains(UtilString.toInt(item)) Then
                                    savingList.Add(UtilString.toInt(item))
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If

        frm.Dispose()
        ' The document object is created only after a selection is made and is disposed in Finally
        ' on every path.
        Dim hwp As New LEHwpEdit

        Dim title As String = ""
        Try
            ' The template file from the document folder is opened in view mode and then filled
            ' with the selected rows.
            hwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, LawEditor.FrameWork.Resource.RFiles.COM_TMPT_02), OpenModeType.View, False)

            ' The terms come from the contents box, the title box, or both joined by ", ", so "A"
            ' and "B" give "A, B". Asterisks become spaces.
            Dim searchTitle As String = txt_searchText_contents_gv.Text.Trim
            If searchTitle.Length = 0 And txt_searchText_title_gv.Text.Trim.Length > 0 Then
                searchTitle = txt_searchText_title_gv.Text.Trim
            ElseIf txt_searchText_title_gv.Text.Trim.Length > 0 Then
                searchTitle = searchTitle + ", " + txt_searchText_title_gv.Text.Trim
            End If

            searchTitle = searchTitle.Replace("*", " ")

            ' The term list is wrapped between Chr(-24144) and Chr(-24143), and each ", "
            ' separator gets Chr(-24144) on both sides. The result is both the document title and
            ' the default file name.
            Dim str As String = reqJobTitle_gv & " 결과 (" & Chr(-24144) & UtilString.replaceAll(searchTitle, ", ", Chr(-24144) & ", " & Chr(-24144)) & Chr(-24143) & ")"
            title = str

            saveFD_gv.Title = reqJobTitle_gv & " 결과 PC저장"
            saveFD_gv.Filter = Com.UtilUI.FilterString(Com.UtilUI.FilterType.hwp_hwpx)
            saveFD_gv.FileName = title

            If saveFD_gv.ShowDialog = DialogResult.OK Then

                Dim saveFileName As String = saveFD_gv.FileName

                'SearchArea 확인
                If getSearchResultOnHwp(hwp, title, savingList, saveFileName) Then
                    ' Only names ending in "hwp" are saved as HWP. Any other extension, including
                    ' .hwpx, is saved as HWPX.
                    If saveFileName.ToLower.Trim.EndsWith("hwp") Then
                        hwp.UtilHwp.SaveAs(saveFileName, "HWP", "lock:FALSE")
                    Else
                        hwp.UtilHwp.SaveAs(saveFileName, "HWPX", "lock:FALSE")
                    End If

                    Dim showHwpView As New DgSearchPopShow(AddressOf openHwpView)
                    ' The saved file is opened with the shell's default handler for its extension.
                    System.Diagnostics.Process.Start(saveFD_gv.FileName)
                End If
            End If
        Catch ex As System.Threading.ThreadAbortException
            ' On a thread abort, a document that already has text is not lost. Its data is read
            ' here, before Finally disposes hwp, and passed with the title to openHwpView on
            ' requestForm_gv's thread through BeginInvoke.
            If Not title Is Nothing AndAlso title.Length > 0 AndAlso Not hwp Is Nothing AndAlso hwp.UtilHwp.GetText(False).Trim.Length > 0 Then
                Dim showHwpView As New DgSearchPopShow(AddressOf openHwpView)
                requestForm_gv.BeginInvoke(showHwpView, New Object() {hwp.UtilHwp.GetData(False), title})
            End If

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Other exceptions go back to the caller after Finally disposes the document.
            Throw ex
        Finally
            hwp.Dispose()

        End Try
    End Sub
End Class
