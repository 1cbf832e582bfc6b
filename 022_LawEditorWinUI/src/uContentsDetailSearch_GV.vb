' Builds the search-result view for a selected grid row in the offscreen HWP editor and shows it
' in a popup. openSearchResultOnText opens a template document and calls
' updateHwpContentsSelectedRow. That method writes the row's headings, fetches the body through
' updateSelectedOriginalContents, writes it with updateHwpData, and then highlights the search
' keywords. The last law title and document type pass between calls by reference, so consecutive
' AD or SCRIPT rows of the same law can share one heading. Search-condition fields and text boxes
' of the control feed both the request and the highlighting.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports AxHWPCONTROLLib
Imports System.Threading
Imports DevExpress.XtraRichEdit
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.Json
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports Newtonsoft.Json.Linq
Imports LawEditor.Biz.Structure

Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl


#Region " 원문가져오기 - http "
    ''' <summary>
    ''' Fills contents_desc_list and bylurl_list from the first element of SEARCH_RESULT. When the
    ''' response is Nothing, reports F01, or has no rows, both ByRef values keep whatever the caller
    ''' passed in, so callers must pre-initialise them. A thread interrupt or abort is swallowed
    ''' silently and has the same effect. SelSearchServer is accepted but not read here.
    ''' </summary>
    Public Sub updateSelectedOriginalContents(ByVal ls_id As String,
                                              ByVal lsi_seq As String,
                                              ByVal ef_yd As String,
                                              ByVal doc_type As String,
                                              ByVal index_map As String,
                                              ByRef contents_desc_list As String(),
                                              ByRef bylurl_list As String,
                                              Optional ByVal SelSearchServer As Boolean = False)

        ' 원문조회 요청 처리
        Try
            ' 원문조회 웹요청
            Dim reqHTTP As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.tp_lawSearch_05)
            ' Every parameter is passed through UtilString.encodeBase, and the response fields are
            ' decoded with decodeBase below, so both sides use the same encoding.
            reqHTTP.WebServerType = Me.reqHttpWebServer
            reqHTTP.WebParameter_Jobject.Add("LS_ID", UtilString.encodeBase(ls_id))
            reqHTTP.WebParameter_Jobject.Add("LSI_SEQ", UtilString.encodeBase(lsi_seq))
            reqHTTP.WebParameter_Jobject.Add("EF_YD", UtilString.encodeBase(ef_yd))
            reqHTTP.WebParameter_Jobject.Add("DOC_TYPE_CODE", UtilString.encodeBase(doc_type))
            reqHTTP.WebParameter_Jobject.Add("INDEX_DESC_LIST", UtilString.encodeBase(index_map))
            ' 조회조건.
            reqHTTP.WebParameter_Jobject.Add("UP_LS_CLS_NM", UtilString.encodeBase(search_condition_LawType_gv))

            ' The title, content and exclusion search terms go with the request alongside the row
            ' keys, so the server can filter the index contents it returns.
            reqHTTP.WebParameter_Jobject.Add("SEARCH_TITLE", UtilString.encodeBase(search_condition_searchText_title_gv))
            reqHTTP.WebParameter_Jobject.Add("SEARCH_TEXT", UtilString.encodeBase(search_condition_searchText_contents_gv))
            reqHTTP.WebParameter_Jobject.Add("EXCEPT_TEXT", UtilString.encodeBase(search_condition_searchText_except_gv))

            ''list및 json-parameter check
            Dim webResponse As JObject = reqHTTP.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 100000)

            ' 웹 요청결과
            ' 에러유무
            If webResponse IsNot Nothing Then
                ' Only the F01 status is treated as an error. Any other status, or a missing one,
                ' falls through to reading SEARCH_RESULT.
                If CStr(webResponse.GetValue("RESULT_STATUS")) = "F01" Then
                    MessageHelper.openMessageBox(reqJobTitle_gv & " 중 오류가 발생하였습니다.")
                Else

                    Dim ja_searchResult As JArray
                    ja_searchResult = webResponse.GetValue("SEARCH_RESULT")
                    Dim rows As Integer = ja_searchResult.Count
                    If rows > 0 Then
                        ' Splitting with RemoveEmptyEntries drops blank lines, so consecutive
                        ' separators never produce empty paragraphs in updateHwpData.
                        contents_desc_list = UtilString.decodeBase(ja_searchResult.Item(0).Item("INDEX_CONTENTS")).ToString.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                        bylurl_list = UtilString.decodeBase(ja_searchResult.Item(0).Item("BYL_FILE_PATH")).ToString()
                    End If
                End If
            End If
        Catch ex As ThreadInterruptedException
        Catch ex As ThreadAbortException 'pass
        Catch ex As Exception
            ' Only exceptions other than thread interrupt or abort reach the caller.
            Throw ex
        End Try

    End Sub

#End Region ' 원문가져오기 - http

    ''' <summary>
    ''' 선택된 행의 원문을 에디터에 출력한다.
    ''' </summary>
    Public Function updateHwpContentsSelectedRow(ByVal partIdx As Integer,
                                                 ByRef partHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit,
                                                 ByRef lawTitle_last As String,
                                                 ByRef documentType_last As String,
                                                 Optional ByVal viewMultiLaw As Boolean = True,
                                                 Optional ByVal SelSearchServer As Boolean = False) As Boolean

        ' foundList, foundPara and foundPos are declared once for the whole method. Each keyword
        ' search therefore starts with SetPos at the position where the previous keyword's last
        ' match was found, and the first keyword starts at 0, 0, 0.
        Dim curPara As Integer
        Dim curPos As Integer
        Dim foundList As Integer
        Dim foundPara As Integer
        Dim foundPos As Integer

        Try
            ' All row values come from gv_joContentsList_gv at partIdx. The doc_type and index_map
            ' cells are trimmed before they are compared or sent.
            Dim ls_id As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_lsid"))
            Dim ef_yd As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_ef_yd"))
            Dim lsi_seq As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_lsi_seq"))
            Dim lawTitle As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_title"))
            Dim jomun As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_jomun"))
            Dim doc_type As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_doc_type").trim())
            Dim index_map As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_index_map").trim())
            Dim anc_info As String = CStr(gv_joContentsList_gv.GetRowCellValue(partIdx, "col_ancinfo"))

            If viewMultiLaw Then
                partHwpCtrl.UtilHwp.MovePos(3)
                If lawTitle_last.Trim().Length = 0 Then
                    Dim tmptPath As String = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02)
                    partHwpCtrl.UtilHwp.InsertHWPFile(tmptPath, True)
                    partHwpCtrl.UtilHwp.MovePos(3)
                Else
                    ' A row continues the previous group only when its type is AD or SCRIPT,
                    ' equals documentType_last, and its title equals lawTitle_last. For example,
                    ' two consecutive AD rows of the same law get no separating break and no
                    ' second title, but an AD row followed by a SCRIPT row of that law does.
                    If Not ((doc_type.Equals("AD") OrElse doc_type.Equals("SCRIPT")) AndAlso doc_type.Equals(documentType_last) AndAlso lawTitle.Equals(lawTitle_last)) Then
                        partHwpCtrl.UtilHwp.InsertEnter(True)
                    End If
                End If
            End If

            ''법령제목 출력
            If Not ((doc_type.Equals("AD") OrElse doc_type.Equals("SCRIPT")) AndAlso doc_type.Equals(documentType_last) AndAlso lawTitle.Equals(lawTitle_last)) Then
                ' The title is styled twice. First the whole paragraph gets style 11, black and
                ' size 12. Then, after a paragraph break is added and the cursor steps back, the
                ' title is re-selected, centred and set to size 14.
                partHwpCtrl.UtilHwp.InsertText(lawTitle)
                partHwpCtrl.UtilHwp.MoveParaBegin()
                partHwpCtrl.UtilHwp.SelectPara()
                partHwpCtrl.UtilHwp.ApplyStyle(11, False)
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                partHwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2, False, False, False, "")
                partHwpCtrl.UtilHwp.MoveParaEnd()
                partHwpCtrl.UtilHwp.InsertEnter(True)
                partHwpCtrl.UtilHwp.MovePrevPara()
                partHwpCtrl.UtilHwp.SelectPara()
                partHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                partHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                partHwpCtrl.UtilHwp.MoveNextPara()
                If doc_type.Equals("AD") OrElse doc_type.Equals("SCRIPT") Then
                    ' AD and SCRIPT groups get an extra empty paragraph under the title, before
                    ' their per-row headings.
                    partHwpCtrl.UtilHwp.InsertEnter(True)
                End If
            End If

            ''조문제목 또는 부가정보 출력
            If doc_type.Equals("AD") Or doc_type.Equals("SCRIPT") Then
                ' The heading is inserted with four leading spaces in blue. Then everything from
                ' the paragraph start up to the first "<" is reselected and changed to black with
                ' a different font. For a paragraph "    A<B>", IndexOf gives 5, so columns 0
                ' through 5 are restyled and the rest stays blue.
                partHwpCtrl.UtilHwp.ApplyStyle(12, False)
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                partHwpCtrl.UtilHwp.hwpCtrlSetFont(9, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2, False, False, False, "")
                partHwpCtrl.UtilHwp.InsertText("    " & jomun.Trim())
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                partHwpCtrl.UtilHwp.MoveParaBegin()
                partHwpCtrl.UtilHwp.GetPos(0, curPara, curPos)
                partHwpCtrl.UtilHwp.SelectBlock(curPara, 0, curPara, curPos + partHwpCtrl.UtilHwp.GetParaText(-1).IndexOf("<"))
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                partHwpCtrl.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                partHwpCtrl.UtilHwp.MoveParaEnd()
            Else
                ' Rows of other types show anc_info as a centred blue line instead of a heading.
                partHwpCtrl.UtilHwp.ApplyStyle(12, False)
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                partHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                partHwpCtrl.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2, False, False, False, "")
                partHwpCtrl.UtilHwp.InsertText(anc_info)
                partHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                partHwpCtrl.UtilHwp.InsertEnter(True)
            End If

            partHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Justify, "")
            partHwpCtrl.UtilHwp.InsertEnter(True)
            partHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, True)
            ' These ByRef values are what the next call compares against to decide whether a row
            ' starts a new group.
            lawTitle_last = lawTitle
            documentType_last = doc_type
            partHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Justify, "")

            ''원문 조회 및 출력
            Dim contents_desc_list As String() = Nothing
            Dim bylurl_list As String = ""
            ' Both output variables are pre-initialised because the fetch can leave them untouched
            ' on an error or an empty result. updateHwpData returns at once when the list is still
            ' Nothing.
            updateSelectedOriginalContents(ls_id, lsi_seq, ef_yd, doc_type, index_map, contents_desc_list, bylurl_list, SelSearchServer)
            updateHwpData(partHwpCtrl, doc_type, contents_desc_list, bylurl_list)

            ''검색어 강조
            Dim searchText As String = UtilString.replaceAll(txt_searchText_contents_gv.Text & "+" & txt_searchText_title_gv.Text, "*", "+")
            ' When the result has an attachment path, "#", "~" and "^" are also normalised. For
            ' example, contents text "a*b" and title text "c" give "a+b+c", which splits into a, b
            ' and c.
            If bylurl_list.Trim().Length > 0 Then
                searchText = searchText.Replace("#", "+").Replace("~", "+").Replace("^", " ").Trim()
            End If
            Dim keywordList As List(Of String) = UtilString.split(searchText, "+", False)
            partHwpCtrl.UtilHwp.MoveFileTop()

            For idx As Integer = 0 To keywordList.Count - 1
                Dim keyword As String = keywordList(idx)
                If keyword.Trim().Length > 0 Then
                    Dim prevList As Integer = 0
                    Dim prevPara As Integer = 0
                    Dim prevPos As Integer = 0
                    Dim pageNo As Integer = 0
                    partHwpCtrl.UtilHwp.SetPos(foundList, foundPara, foundPos)
                    Dim foundPosList As New List(Of String)
                    Dim loopCount As Integer = 0
                    ' The condition on the next highlight call is always true, so every match is
                    ' highlighted. The loop stops when the position repeats, was seen before,
                    ' moves backwards in the same list (the search wrapped), or after more than
                    ' 10000 matches.
                    Do While True
                        If Not partHwpCtrl.UtilHwp.findText(keyword, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "") Then
                            Exit Do
                        End If
                        partHwpCtrl.UtilHwp.GetPos(foundList, foundPara, foundPos)
                        partHwpCtrl.UtilHwp.KeyIndicator(0, 0, pageNo, 0, 0, 0, 0, "")
                        If True Or pageNo > 1 Then
                            partHwpCtrl.UtilHwp.rollOverSelection("SELECTION", RGB(0, 0, 0), RGB(255, 255, 0), False, False, True, "")
                        End If
                        ' The exit test runs after highlighting, so the wrapped match that ends
                        ' the loop has already been painted a second time.
                        If prevList = foundList And prevPara = foundPara And prevPos = foundPos _
                            Or foundPosList.Contains(foundList & "_" & foundPara & "_" & foundPos) _
                            Or prevList = foundList And prevPara > foundPara _
                            Or prevList = foundList And prevPara = foundPara And prevPos > foundPos _
                            Or loopCount > 10000 Then
                            Exit Do
                        End If
                        foundPosList.Add(foundList & "_" & foundPara & "_" & foundPos)
                        prevList = foundList
                        prevPara = foundPara
                        prevPos = foundPos
                        loopCount += 1
                    Loop
                End If
            Next

            ' Trailing blank pages are removed, and a final paragraph break is added at the end of
            ' the file, so the next appended row starts on a new line.
            partHwpCtrl.UtilHwp.removeBlankPage()
            partHwpCtrl.UtilHwp.MoveFileEnd(False)
            partHwpCtrl.UtilHwp.InsertEnter(True)

        Catch ex As ThreadInterruptedException
        Catch ex As ThreadAbortException
            ' A thread interrupt falls through to return True, while an abort returns False.
            Return False
        Catch ex As Exception
            Throw ex
        End Try

        Return True

    End Function

    ''' <summary>
    ''' 원문검색결과를 에디터에 출력한다.
    ''' </summary>
    ''' <param name="partIdx"> 
    ''' partIdx : grid_ContentsMain의 ds_Contents Dataset의 행순번
    ''' dataset에서 호출되는 것이 아닐 경우 음수
    ''' </param>
    ''' <remarks></remarks>
    Public Sub openSearchResultOnText(ByVal partIdx As Integer, Optional ByVal isSelSearchServer As Boolean = False)


        ' The editor instance exists only for this call. Its content is copied out with GetData
        ' before Dispose runs in Finally.
        Dim partHwpCtrl As New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Dim part_lawTitle_last As String = ""

        Try

            '편집기인스턴스에 기본문서열기
            partHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02), UtilHwpCtrl.OpenModeType.Edit, False)

            ''조회결과를 출력
            updateHwpContentsSelectedRow(partIdx, partHwpCtrl, part_lawTitle_last, "", False, isSelSearchServer)
            ' Because viewMultiLaw is False and lawTitle_last starts empty, no template is
            ' inserted again and the law title is always written for this single row.
            partHwpCtrl.UtilHwp.InsertEnter(True)

            ''교정코드 치환
            textCorrUtil.correctRevisionHistoryTags(partHwpCtrl, True, OutDocumentType.Common)

            ''결과를 팝업으로 출력한다.'
            If gv_frmContentsSearchPop IsNot Nothing Then
                ' Any earlier reference is simply replaced. The loop below then closes the first
                ' open popup with the same form name and this control's UID, so each control keeps
                ' at most one result popup.
                gv_frmContentsSearchPop = Nothing
            End If
            gv_frmContentsSearchPop = New frmHwpViewPop
            gv_frmContentsSearchPop.parentUID = UID
            gv_frmContentsSearchPop.setData(String.Format("{0} 결과", reqJobTitle_gv), partHwpCtrl.UtilHwp.GetData(False), part_lawTitle_last)
            For Each opened_form As Form In Application.OpenForms
                If opened_form.Name = gv_frmContentsSearchPop.Name Then
                    If CType(opened_form, frmHwpViewPop).parentUID = UID Then
                        opened_form.Close()
                        Exit For
                    End If
                End If
            Next
            ' If the first FormShow reports failure, the same call is made once more. Its result
            ' is not checked.
            If Not LawUtilCom.FormShow(gv_frmContentsSearchPop, ParentForm, False, True) Then
                LawUtilCom.FormShow(gv_frmContentsSearchPop, ParentForm, False, True)
            End If

        Catch ex As ThreadInterruptedException

        Catch ex As ThreadAbortException 'pass
            '여기에대한 처리는 없다.
        Catch ex As Exception
            Throw ex
        Finally
            ''Hwp 사용 종료
            partHwpCtrl.Dispose()
        End Try


    End Sub
    ''' <summary>
    ''' 원문의 줄들을 에디터의 현재 위치에 한 문단씩 적는다. 표시쌍 5로 싼 말은 파란 글자로 강조하고, 다른 개정문 태그는 지운다.
    ''' </summary>
    Public Shared Sub updateHwpData(ByVal hwpCtrl As LEHwpEdit, ByVal doc_type As String, ByVal contents_desc_list As String(), ByVal bylurl_list As String)
        ' doc_type and bylurl_list are not read. Each array entry becomes one paragraph at the
        ' current caret.
        If contents_desc_list Is Nothing Then Return
        ' Only marker pair 5 is rendered as blue text. Every other revision tag is removed by
        ' removeRevisionTag before insertion.
        Dim markOpen As String = RevisionResouce.REV_MARKTAG_PAIR(5, 0), markClose As String = RevisionResouce.REV_MARKTAG_PAIR(5, 1)
        For Each line As String In contents_desc_list
            Dim rest As String = line
            ' The loop runs only while an opening marker has a closing marker after it. An
            ' unmatched opening marker stays in the remainder and is handled by removeRevisionTag.
            ' With one-character markers O and C, the line "abOxCcd" gives s=2 and t=4. It writes
            ' "ab", then "x" in blue, then continues with "cd".
            Do While rest.Contains(markOpen) AndAlso rest.IndexOf(markClose, rest.IndexOf(markOpen)) >= 0
                Dim s As Integer = rest.IndexOf(markOpen), t As Integer = rest.IndexOf(markClose, s)
                hwpCtrl.UtilHwp.InsertText(RevisionResouce.removeRevisionTag(rest.Substring(0, s)))
                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                hwpCtrl.UtilHwp.InsertText(RevisionResouce.removeRevisionTag(rest.Substring(s + markOpen.Length, t - s - markOpen.Length)))
                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                rest = rest.Substring(t + markClose.Length)
            Loop
            hwpCtrl.UtilHwp.InsertText(RevisionResouce.removeRevisionTag(rest))
            hwpCtrl.UtilHwp.InsertEnter(True)
        Next
    End Sub

End Class
