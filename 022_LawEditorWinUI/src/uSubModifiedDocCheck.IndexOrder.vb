' Checks a law document under edit for two kinds of problems and reports progress through
' LoadingHelper while doing so. 단축용어 walks the parts of the modified body in order. It keeps
' per-run lists of the abbreviation keys and Hangul readings already defined, with the place where
' each was first seen, and adds an ErrorCollectData to errorList_abbrWords for each forbidden,
' malformed or repeated definition. 인용조문참조 parses the HTML editor's document into revCoreData,
' then runs the body, AD, 별표 and 서식 reference checks the user ticked, in that order.
' fnCheckIndexOrder parses either the attached tables and forms or the main document into the
' shared revCoreData and returns the index errors an ErrorDetector collects from it.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Analyzer
Imports System.Threading
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports LawEditor.Biz.Structure.State
Imports LawEditor.Biz.Structure.Repaired
Imports LawEditor.Biz.Structure.Context

Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

#Region "단축용어 정의 검사"

    ''' <summary>
    ''' Runs only in the HTML editor view and needs revCoreData.m_body_ctxt_data.ModifiedPart to be
    ''' built already. The four lists below live for one call only, so a repeat is detected only
    ''' against parts earlier in PartLawList during the same run, and the first occurrence is never
    ''' flagged itself.
    ''' </summary>
    Public Sub 단축용어()

        ' ThreadAbortException and ThreadInterruptedException end the check quietly, though the
        ' runtime still re-raises an abort at the end of its catch block; any other exception goes
        ' back to the caller.
        Try

            ' 기존의 html 비교 및 문서 비교
            If DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType <> LawViewType.HtmlEditor Then
                ' In other views errorList_abbrWords is left untouched.
                Exit Sub
            End If

            LoadingHelper.ProgressBarPerformStep(5, "단축용어 검사를 진행하고 있습니다.")
            LoadingHelper.ProgressBarPerformStep(10, "")

            ' With no modified part or no part list there is nothing to scan, and the method
            ' returns after the two progress steps.
            If Not IsNothing(revCoreData.m_body_ctxt_data.ModifiedPart) AndAlso Not IsNothing(revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList) Then
                '// 본문 단축용어 검사
                Dim abbress_desc_list As List(Of String) = New List(Of String)
                ' abbress_symbol_list and abbress_desc_list are appended in pairs, so one index
                ' gives a defined key and the location text of its first definition.
                Dim abbress_symbol_list As List(Of String) = New List(Of String)
                ' These two hold the bracketed readings taken from words such as "甲乙(갑을)" and, at
                ' the same index, where each reading first appeared.
                Dim abbress_start_symbol_list As List(Of String) = New List(Of String)
                Dim abbress_start_desc_list As List(Of String) = New List(Of String)

                '// 법령 본문 전체를 읽음
                Dim idx As Integer
                For idx = 0 To revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count - 1

                    Dim lawPart As LawPart = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Item(idx)
                    ' The parts share 80 progress points evenly; with 4 parts each adds 20, so the
                    ' bar moves from 10 to about 90.
                    LoadingHelper.ProgressBarPerformStepAdd(80 / revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count, "")

                    If Not IsNothing(lawPart.m_ctxt_cont) Then
                        ' A part without both brackets cannot hold a definition and skips both
                        ' checks below.
                        If lawPart.m_ctxt_cont.Contains("(") AndAlso lawPart.m_ctxt_cont.Contains(")") Then

                            Dim found_word_list As List(Of String) = New List(Of String)
                            ' The call fills found_word_list as well as returning the dictionary,
                            ' but only the dictionary being non-empty gates the first check.
                            Dim found_list_dic As Dictionary(Of String, String) = ReferenceContentsChecker.makesAbbressiveDictionaries(lawPart.m_ctxt_cont, found_word_list)

                            If found_list_dic.Count > 0 Then

                                'section name (목적) 인것은 제외 되어야 함
                                Dim rootLaw As LawPart = lawPart.getRootLaw()
                                ' The root part is tested, so every part under a BPART whose
                                ' heading, blanks removed, is "(목적)" gets a single error, and none
                                ' of its keys are recorded for later comparison.
                                If (Not IsNothing(rootLaw)) AndAlso (rootLaw.m_indx_type = LawPartType.BPART) AndAlso (Not IsNothing(rootLaw.m_indx_else)) AndAlso (UtilString.removeBlank(rootLaw.m_indx_else).Equals("(목적)")) Then

                                    Dim errCollectData As New ErrorCollectData
                                    errCollectData.chekProcessType = CheckProcessType.CHECK_ABBRESS
                                    errCollectData.LawData = lawPart

                                    errCollectData.errorDesc = """(목적)"" 조문내에서는 용어를 정의할 수 없습니다."
                                    errCollectData.has_error = True

                                    errorList_abbrWords.Add(errCollectData)
                                Else
                                    If found_word_list.Count > 0 Then

                                        ' Each term that this part defines a second time is
                                        ' reported as a duplicate.
                                        For Each item As String In found_word_list
                                            Dim errCollectData As New ErrorCollectData
                                            errCollectData.chekProcessType = CheckProcessType.CHECK_ABBRESS
                                            errCollectData.LawData = lawPart
                                            errCollectData.errorTypedesc = "단축용어 검사"
                                            errCollectData.errorDesc =
                                                "본문내에서 ""(" & item & ")""의 내용이 중복 되었습니다."
                                            errCollectData.has_error = True

                                            errorList_abbrWords.Add(errCollectData)
                                        Next

                                    End If

                                ' A key not seen before is recorded only when the part's type lies
                                ' outside HO up to but not including BPART. Inside that range it
                                ' is reported as wrong and not recorded, so a later use of the
                                ' same key is not flagged as a repeat.
                                For Each item As KeyValuePair(Of String, String) In found_list_dic
                                    If item.Key.Length > 0 Then

                                        ' Location text of this part, stored beside a new key so
                                        ' that later messages can point back to the first
                                        ' definition.
                                        Dim symbolDesc As String = IndexParser.getIndexSymbolDesc(lawPart, -1, -1)
                                        If abbress_symbol_list.Contains(item.Key) Then
                                            '// 첨자의 설명을 붙임
                                            Dim idx_abbress As Integer = abbress_symbol_list.IndexOf(item.Key)
                                            ' Because the two lists grow together, this test holds
                                            ' whenever Contains found the key. A hit gives a
                                            ' duplicate error and keeps the first entry.
                                            If (idx_abbress >= 0) AndAlso (abbress_desc_list.Count > idx_abbress) Then
                                                Dim errCollectData As New ErrorCollectData
                                                errCollectData.chekProcessType = CheckProcessType.CHECK_ABBRESS
                                                errCollectData.LawData = lawPart
                                                errCollectData.errorDesc =
                                                    "본문내에서 ""(" & item.Key & ")""의 내용이 중복 되었습니다."
                                                errCollectData.has_error = True

                                                errorList_abbrWords.Add(errCollectData)
                                            End If
                                        Else
                                            '조문의 경우 단축어를 쓸수 없다.
                                            If lawPart.m_indx_type >= LawPartType.HO AndAlso
                                                lawPart.m_indx_type < LawPartType.BPART Then
                                                '// 에러 다이어로그
                                                Dim errCollectData As New ErrorCollectData
                                                errCollectData.chekProcessType = CheckProcessType.CHECK_ABBRESS
                                                errCollectData.LawData = lawPart
                                                errCollectData.errorDesc =
                                                    "본문내에서 ""(" & item.Key & ")""의 내용이 잘못 되었습니다."
                                                errCollectData.has_error = True

                                                errorList_abbrWords.Add(errCollectData)
                                            Else
                                                abbress_symbol_list.Add(item.Key)
                                                abbress_desc_list.Add(symbolDesc)
                                            End If
                                        End If
                                    End If
                                Next
                                End If
                            End If

                            'abbress 단어가 (부터 )까지 다음의 글자가 있으면 abbres로 인식됨 이상한
                            '것을 추출 하기 위해서 별도 분리함
                            If Not (lawPart.m_indx_type >= LawPartType.HO AndAlso lawPart.m_indx_type <= LawPartType.BPART) Then
                                ' This second pass runs for every bracketed part, even when the
                                ' dictionary above was empty. It skips types from HO to BPART
                                ' inclusive, one type wider than the range used above.
                                Dim abbress_desc As String
                                Dim abbress_symbol As String

                                Dim spliter As Char() = New Char() {" "c}
                                ' Splitting only on single spaces keeps punctuation and particles
                                ' attached, so a word such as "甲乙(갑을)에" arrives whole and the
                                ' Substring calls below cut the trailing "에" away.
                                Dim wordList As String() = lawPart.m_ctxt_cont.Split(spliter)
                                Dim idx_word As Integer
                                For idx_word = 0 To wordList.Length - 1
                                    Dim word As String = wordList(idx_word)
                                    ' The IndexOf("("c) < IndexOf(")"c) test keeps the Substring
                                    ' length below from going negative. Without it, a word like
                                    ' "a)b(c" would throw ArgumentOutOfRangeException. The brackets
                                    ' are looked up as characters (ordinal): a culture's string
                                    ' search can miss a "(" that a Hanja follows, as in "법령(規則)은".
                                    If word.Contains("(") AndAlso word.Contains(")") AndAlso word.IndexOf("("c) < word.IndexOf(")"c) Then
                                        ' For "甲乙(갑을)에", "(" is at 2 and ")" at 5, so the symbol
                                        ' is "甲乙" and the description is the 5 - (2 + 1) = 2
                                        ' characters "갑을".
                                        abbress_symbol = word.Substring(0, word.IndexOf("("c))
                                        abbress_desc = word.Substring(word.IndexOf("("c) + 1, word.IndexOf(")"c) - (word.IndexOf("("c) + 1))

                                        ' One-character pairs such as "甲(갑)" are skipped, so
                                        ' single-character glosses are never recorded or compared.
                                        If (abbress_symbol.Length = 1 And abbress_desc.Length = 1) Then
                                            Continue For
                                        End If

                                        ' Only pairs of equal length count, with the description's
                                        ' first and last characters classed CHAR_TYPE.KOR. So
                                        ' "甲乙(갑을)" passes with 2 and 2, while "甲乙(갑)" and an empty
                                        ' prefix such as "(갑을)" do not.
                                        If (abbress_symbol.Length > 0) AndAlso (abbress_symbol.Length = abbress_desc.Length) AndAlso (UtilString.checkCharType(abbress_desc.Substring(0, 1)) = CHAR_TYPE.KOR) AndAlso (UtilString.checkCharType(abbress_desc.Substring(abbress_desc.Length - 1, 1)) = CHAR_TYPE.KOR) Then
                                            Dim symbolDesc As String = IndexParser.getIndexSymbolDesc(lawPart, -1, -1)
                                            ' The list is keyed by the description, so the same
                                            ' reading after a different prefix also counts as a
                                            ' repeat. The message names the current word and the
                                            ' location recorded for the first sighting.
                                            If (abbress_start_symbol_list.Contains(abbress_desc)) Then
                                                '// 첨자의 설명을 붙임
                                                Dim errCollectData As New ErrorCollectData
                                                errCollectData.LawData = lawPart
                                                Dim idx_abbress As Integer = abbress_start_symbol_list.IndexOf(abbress_desc)
                                                If (idx_abbress >= 0) AndAlso (abbress_start_desc_list.Count > idx_abbress) Then
                                                    errCollectData.chekProcessType = CheckProcessType.CHECK_ABBRESS
                                                    errCollectData.has_error = True

                                                    errCollectData.errorDesc = "한글/한자 """ & abbress_symbol & "(" & abbress_desc & ")""" & UtilString.getPostPosition(abbress_symbol, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False) & " 이미 " & abbress_start_desc_list(idx_abbress) & "에서 기술되었습니다."
                                                    errorList_abbrWords.Add(errCollectData)

                                                End If
                                            Else
                                                ' On a first sighting, the reading and this part's
                                                ' location are stored at the same index for later
                                                ' messages.
                                                abbress_start_symbol_list.Add(abbress_desc)
                                                abbress_start_desc_list.Add(symbolDesc)
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                        End If
                    End If
                Next

            End If

        Catch tae As ThreadAbortException
        Catch tex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "조문열, 인용조문 검사"
    ''' <summary>
    ''' Counts the ticked checks first, so each helper receives the total and its own position among
    ''' the ticked checks, from 0 to the count minus 1. The checks then run against a freshly parsed
    ''' copy of the HTML editor's document.
    ''' </summary>
    Private Sub 인용조문참조()
        Try
            Dim check_type_cnt As Integer = 0
            Dim check_type_index As Integer = 0
            If (cb_selectBody.Checked = True) Then
                check_type_cnt += 1
            End If
            If (cb_selectAD.Checked = True) Then
                check_type_cnt += 1
            End If
            If (cb_selectAT.Checked = True) Then
                check_type_cnt += 1
            End If
            If (cb_selectFM.Checked = True) Then
                check_type_cnt += 1
            End If

            ' Both workspace references are read again from the parent form on each run. If the
            ' parent is not a frmMain, the cast or member access throws and the outer catch only
            ' logs it.
            workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceDataList
            revCoreData.workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.workspaceDataList

            Dim dt As DataTable = DirectCast(grd_checkErrorList.DataSource, DataTable)

            ' Without a DataTable bound to grd_checkErrorList, no check runs and earlier errors
            ' stay as they are.
            If (dt Is Nothing) Then
                Exit Sub
            End If

            ' Earlier INDEX_REFERENCE rows are removed from the main tree before checking, so
            ' running again does not pile up old results.
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.MainTreeList, ErrorType.INDEX_REFERENCE)

            Try
                ' The orgData copy of the HTML editor's document is the text parsed below as the
                ' Current document.
                Dim current_hwpData As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HtmlEditor, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.orgData).HwpData

                '// 첨부님 조문
                revCoreData.workspaceDataList = DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.workspaceDataList
                gv_atFmAttachList.AddRange(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT_FM_ATTACH, Nothing).GetLawDataList())
                ' Parsing finishes before any check, so checkBodyReference and checkADReference
                ' receive revCoreData already holding this document.
                revCoreData.getDocumentParser(LawWorkDetType.Current, LawViewType.HtmlEditor, True).toObject(current_hwpData, False, True)

                If (cb_selectBody.Checked = True) Then
                    ' The index advances only after a ticked check. With body and 서식 ticked, the
                    ' body check gets 0 of 2 and 서식 gets 1 of 2.
                    checkBodyReference(revCoreData, check_type_cnt, check_type_index)
                    check_type_index = check_type_index + 1
                End If

                If (cb_selectAD.Checked = True) Then
                    checkADReference(revCoreData, check_type_cnt, check_type_index)
                    check_type_index = check_type_index + 1
                End If

                If (cb_selectAT.Checked = True) Then
                    ' 별표 and 서식 share one helper, chosen by the label string passed in.
                    checkATFMReference("별표", check_type_cnt, check_type_index)
                    check_type_index = check_type_index + 1
                End If

                If (cb_selectFM.Checked = True) Then
                    checkATFMReference("서식", check_type_cnt, check_type_index)
                    check_type_index = check_type_index + 1
                End If
                LoadingHelper.ProgressBarPerformStep(97, "")
            Catch tae As ThreadAbortException
            Catch tex As ThreadInterruptedException
            Catch ex As Exception
                ' A failure in parsing or in any check is shown to the user. It also skips the
                ' remaining checks and the step to 97.
                Call MessageHelper.openMessageBox(ex.ToString())
            Finally

            End Try

        Catch tae As ThreadAbortException
        Catch tex As ThreadInterruptedException
        Catch ex As Exception
            ' Only failures outside the inner block reach this log, such as the casts or the row
            ' deletion.
            Call UtilLog.DateLog(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Parses the documents of the given view into revCoreData and runs the matching ErrorDetector
    ''' pass. It returns the detector's errorDataList, which is never Nothing when the method
    ''' returns normally.
    ''' </summary>
    Public Function fnCheckIndexOrder(ByVal viewType As LawViewType) As List(Of ErrorCollectData)
        Dim error_detector As ErrorDetector = New ErrorDetector()

        Try

            LoadingHelper.ProgressBarInitSecond(0, 100, 10)
            LoadingHelper.ProgressBarPerformStep(5, "")
            ' Attached tables and forms are separate documents, so each item is loaded on its own
            ' and handed to one shared ATFMDocumentParser.
            If viewType = LawViewType.AT_FM_REVISION Or viewType = LawViewType.AT_FM_ATTACH Then
                Dim workspaceLawList As List(Of LawViewMainLawDataSub) = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawDataList()

                Dim atfmName As String
                Dim atfm_parser = New ATFMDocumentParser(revCoreData, True)

                ' Both lists on the shared revCoreData are emptied before any item is loaded, so
                ' this run starts from empty lists.
                Me.revCoreData.m_bylf_doc_list.Clear()
                Me.revCoreData.m_byla_tbl_list.Clear()

                ' Set here so that this path still returns a list when nothing is collected.
                error_detector.errorDataList = New List(Of ErrorCollectData)()

                For idx As Integer = 0 To workspaceLawList.Count - 1
                    Dim atfmlawitem As LawViewMainLawDataSub = workspaceLawList.Item(idx)

                    ' Items whose title starts with "삭제" are passed over without being loaded or
                    ' parsed.
                    If (atfmlawitem.LawTitle.StartsWith("삭제")) Then
                        Continue For
                    End If

                    atfmName = atfmlawitem.LawItemName

                    LoadingHelper.LoadingMessage("", "[" & idx + 1 & "/" & workspaceLawList.Count & "] " & atfmName & " - " & atfmlawitem.LawTitle)
                    ' Progress is 100 times the share of items before this one; the third of 8
                    ' items gives 100 * 2 / 8 = 25.
                    LoadingHelper.ProgressBarPerformStep(100 * (idx / workspaceLawList.Count), "")

                    '헤더 없는 버전 워크스페이스 목록 추출
                    Dim atfmLaw As List(Of LawPart) = New List(Of LawPart)
                    ' A new control is made for every item and disposed in the Finally block. The
                    ' Finally block also runs when Continue For leaves the Try early.
                    Dim hwpCtrl As LEHwpEdit = New LEHwpEdit()
                    Try

                        ' In-memory data is used for Normal items and for NoFile items that carry
                        ' non-empty current data. Every other item is downloaded from its current
                        ' and original web URLs and opened from the returned path.
                        If (atfmlawitem.LawViewDataFileStateType = LawViewDataFileStateType.Normal) Or (atfmlawitem.LawViewDataFileStateType = LawViewDataFileStateType.NoFile And (Not atfmlawitem.LawViewHwpData(LawWorkDetType.Current).HwpData Is Nothing) AndAlso atfmlawitem.LawViewHwpData(LawWorkDetType.Current).HwpData.Length > 0) Then
                            ' A Normal item whose current data is empty is skipped.
                            If (atfmlawitem.LawViewHwpData(LawWorkDetType.Current).HwpData.Length = 0) Then
                                Continue For
                            End If
                            hwpCtrl.UtilHwp.SetData(atfmlawitem.LawViewHwpData(LawWorkDetType.Current).HwpData, False)
                        Else
                            Dim lao_filePath As String = UtilHttpWeb.HttpKlawFileDownLoad(atfmlawitem.LawViewHwpData(LawWorkDetType.Current).LawViewHwpDataWebUrl, atfmlawitem.LawViewHwpData(LawWorkDetType.Original).LawViewHwpDataWebUrl, True, Nothing)
                            hwpCtrl.UtilHwp.Open(lao_filePath, UtilHwpCtrl.OpenModeType.Normal, False)
                        End If


                        ' However the item was loaded, its content is read back from the control
                        ' as a string for the parser.
                        Dim hwpString As String = hwpCtrl.UtilHwp.GetData(False)

                        ' The revision view registers the item as an attached table and the attach
                        ' view as an attached document, both under the item's law key as modified
                        ' source.
                        If viewType = LawViewType.AT_FM_REVISION Then
                            atfm_parser.SetAttachedTable("", hwpString, atfmlawitem.m_law_key, LawRevPartType.MODIFIED_SOURCE, False)
                        Else
                            atfm_parser.SetAttachedDocument("", hwpString, atfmlawitem.m_law_key, LawRevPartType.MODIFIED_SOURCE, False)
                        End If

                    Catch ex As Exception
                        ' A failure on one item is logged and the loop goes on to the next, so one
                        ' unreadable file does not stop the rest.
                        Call UtilLog.DateLog(ex)
                    Finally
                        hwpCtrl.Dispose()
                    End Try

                Next

                If (viewType = LawViewType.AT_FM_REVISION) Then
                    ' Only the revision view goes on to the diff pass. Each revised part has
                    ' clearDiff called on it before collectIndex reads the list.
                    Dim atd_diff_process_obj As IDocRevProcess = New ATDiffProcess(revCoreData)

                    If Not IsNothing(atd_diff_process_obj) Then

                        atd_diff_process_obj.preProcess()

                        For Each atfm_part As LawPart In atd_diff_process_obj.m_rev_law_list
                            atfm_part.clearDiff()
                        Next

                        error_detector.collectIndex(atd_diff_process_obj.m_rev_law_list, viewType)
                    End If

                End If
            Else
                Dim hwp_parser As DocumentParser
                ' A main document goes through the view's own parser: the orgData HWP text is
                ' parsed, then assigned back to the same object.
                hwp_parser = revCoreData.getDocumentParser(LawWorkDetType.Current, viewType, True)
                Dim lvdsd As LawViewHwpData
                Dim hwpdata As String


                lvdsd = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.orgData)

                hwpdata = lvdsd.HwpData

                hwp_parser.toObject(hwpdata, False, True)
                lvdsd.HwpData = hwpdata

                If (viewType = LawViewType.Editor) Then
                    Try
                        ' The shared revCoreData gets the view type of this branch before detect
                        ' runs, so a value left from an earlier run is not kept.
                        revCoreData.m_view_type = LawViewType.Editor
                        error_detector.detect(revCoreData, workspaceDataList.LawViewMainLawDataList, False, LawWorkDetType.Current, False)


                    Catch ex As Exception
                        Throw ex
                    End Try

                Else
                    ' Every view other than Editor is handled as HtmlEditor, with the revision
                    ' type copied from the workspace first.
                    revCoreData.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType
                    revCoreData.m_view_type = LawViewType.HtmlEditor
                    error_detector.detect(revCoreData, workspaceDataList.LawViewMainLawDataList, False, LawWorkDetType.Current, False)
                End If
            End If


        Catch tex As ThreadInterruptedException
        Catch tae As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        ' After a swallowed thread exception, or a detect pass that left no list, callers still
        ' get an empty list instead of Nothing.
        If (error_detector.errorDataList Is Nothing) Then
            error_detector.errorDataList = New List(Of ErrorCollectData)()
        End If

        Return error_detector.errorDataList
    End Function
#End Region

End Class
