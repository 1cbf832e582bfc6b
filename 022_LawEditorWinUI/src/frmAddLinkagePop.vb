' Builds a popup that links a phrase in the open law draft to another law. The constructor takes
' text from the selected HWP control as the phrase. findWordInBody scans a separate copy of the
' document paragraph by paragraph and records, under each item index, the paragraph numbers that
' contain the phrase; updateIndexList then shows those indexes in the combo box. The add button
' reads the same two parallel lists: for each index with no matching LawPgLink row for the
' selected effective date, it adds a row and inserts hyperlinks at each occurrence in the recorded
' paragraphs of the live document. The form closes itself once that handler ends.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure


Public Class frmAddLinkagePop

    ''' <summary>
    ''' Index descriptions from the last scan, in first-seen order. gv_indexParaList holds, at the
    ''' same position, a comma-joined list of paragraph numbers, such as "5,9" when the phrase
    ''' appeared under one index in paragraphs 5 and 9.
    ''' </summary>
    Dim gv_indexDescList As List(Of String)
    Dim gv_indexParaList As List(Of String)
    ''' <summary>
    ''' Workspace tab that supplies the selected HWP control and the law data tables used for
    ''' linking.
    ''' </summary>
    Private Property LawEditorMainTab As uWorkspaceMainTab

    Public Sub New(ByVal LawEditorMainTab As uWorkspaceMainTab)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent()를 호출한 다음 초기화 코드를 추가하세요.
        Me.LawEditorMainTab = LawEditorMainTab

        ' The first search runs here, so the combo box is already filled when the form opens.
        Dim sourceText As String = LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetText(True)
        txt_sourceText.Text = sourceText
        updateIndexList(sourceText)

    End Sub

    Private Sub frmAddLinkagePop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Rescans for the phrase and refills the combo box. Only descriptions of at least three
    ''' characters after trimming are offered, so the default "제명" (two characters) never shows.
    ''' Every description stays in gv_indexDescList, though, and BtnLinkageAdd_Click still links it.
    ''' </summary>
    Sub updateIndexList(ByVal linkage_word As String)
        findWordInBody(linkage_word)
        Dim cmt_items As New List(Of ComboBoxData)
        For Each index As String In gv_indexDescList
            If index.Trim.Length >= 3 Then
                cmt_items.Add(New ComboBoxData(index, index, Nothing))
            End If
        Next

        cmb_sourceIndex.Properties.Items.Clear()
        cmb_sourceIndex.Properties.Items.AddRange(cmt_items)
        cmb_sourceIndex.SelectedIndex = 0
    End Sub

    Sub findWordInBody(ByVal linkage_word As String)

        gv_indexDescList = New List(Of String)
        gv_indexParaList = New List(Of String)

        Dim hwp As New LEHwpEdit
        Dim indexDesc As String
        Try

            ' Loads the selected document's data into a fresh editor, so the paragraph navigation
            ' during the scan happens there rather than in the selected control.
            hwp.UtilHwp.SetData(LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetData(False), False)

            Dim end_Para As Integer = hwp.UtilHwp.getLastPara()
            hwp.UtilHwp.MoveFileTop()
            ' Paragraphs before the first item heading are grouped under this default description.
            indexDesc = "제명"

            While True
                Dim textval As String = hwp.UtilHwp.GetParaText(-1)
                Dim curPara = hwp.UtilHwp.GetPara()

                Dim PartType = IndexParser.ITEM_LIST_TYPE(textval.Trim)

                ' Only paragraphs whose type falls in the PT목 to PT세목 range change the current
                ' index. Other paragraphs keep the last one, so each match is filed under the
                ' nearest preceding item heading.
                If PartType >= LawPartType.PT목 And PartType <= LawPartType.PT세목 Then
                    indexDesc = IndexParser.getIndexSymbol(textval.Trim, Nothing, 0, 0).Trim
                End If

                If textval.IndexOf(linkage_word) >= 0 And indexDesc.Length > 0 Then
                    If Not gv_indexDescList.Contains(indexDesc) Then
                        gv_indexParaList.Add("" & curPara & "")
                        gv_indexDescList.Add(indexDesc)
                    Else
                        ' A repeated index adds the paragraph to that index's own entry.
                        If gv_indexParaList.Count > 0 Then
                            ' The stored list is split before appending, so the same paragraph is
                            ' never recorded twice for one index.
                            Dim paraList = UtilString.split(gv_indexParaList(gv_indexDescList.IndexOf(indexDesc)), ",", True)
                            If Not paraList.Contains("" & curPara & "") Then
                                gv_indexParaList(gv_indexDescList.IndexOf(indexDesc)) &= "," & curPara
                            End If
                        End If
                    End If

                End If

                ' The end test comes after the processing, so the last paragraph is scanned before
                ' the loop stops.
                If end_Para <= curPara Then Exit While
                hwp.UtilHwp.MoveNextPara()
            End While

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            ' Runs even after a logged exception, so the scratch editor is always released.
            hwp.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Reruns the scan with whatever phrase the user has typed, replacing both lists.
    ''' </summary>
    Private Sub BtnTxtFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findSourceIndex.Click
        Dim text As String = txt_sourceText.Text
        updateIndexList(text)
    End Sub

    Private Sub BtnLawFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findLaw.Click
        Dim frmFindLaw As New frmRevisionLwAdd(LawEditorMainTab.workspaceDataList, 1)
        frmFindLaw.ShowDialog()

    End Sub

    Private Sub BtnLinkageAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_addLinkage.Click
        Try


            ' Three checks run in order: a phrase, at least one combo entry and a target law name.
            If txt_sourceText.Text.Length <= 0 Then
                System.Windows.Forms.MessageBox.Show("대상구문을 입력하세요", "법령안편집기")
                Exit Sub
            End If

            If cmb_sourceIndex.Properties.Items Is Nothing Or cmb_sourceIndex.Properties.Items.Count <= 0 Then
                System.Windows.Forms.MessageBox.Show("대상조문 검색 결과가 없습니다", "법령안편집기")
                Exit Sub
            End If

            If txt_targetLawName.Text.Length <= 0 Then
                System.Windows.Forms.MessageBox.Show("연결법령을 입력하세요", "법령안편집기")
                Exit Sub
            End If

            Dim util As New LawPGUtilComWork()

            Dim table As System.Data.DataTable = LawEditorMainTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.LawPgLink)
            ' Rows for the current effective date; their count plus one becomes the sequence
            ' number passed to AddRowLawPGLink.
            Dim drs As DataRow() = table.Select("Val9 = '" & LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate & "'", "Val1 ASC")

            For i As Integer = 0 To gv_indexDescList.Count - 1
                Dim indexName As String = gv_indexDescList(i)
                If indexName.Trim.Length = 0 Then Continue For

                ' An index is skipped when a row already pairs this phrase with it for the same
                ' effective date. Single quotes are doubled because DataTable.Select filters use
                ' quoted string literals.
                Dim drs_index As DataRow() = table.Select("Val2 = '" & txt_sourceText.Text.Replace("'", "''") & "' and Val3 = '" & indexName.Replace("'", "''") & "' and Val9 = '" & LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate & "'")
                If drs_index.Length = 0 Then
                    Dim linkageType As String = ""
                    util.getLawLinkType(txt_targetLawName.Text, linkageType, "", table, LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawName)
                    LawEditorMainTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.AddRowLawPGLink(drs.Length + 1, txt_sourceText.Text, indexName, txt_targetLawName.Text, txt_targetIndex.Text, "MANUAL", LawEditorMainTab.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate, "", "")

                    If gv_indexParaList.Count > i Then
                        Dim indexParaList = UtilString.split(gv_indexParaList(i), ",", True)
                        ' Paragraph numbers were recorded in document order, so this walks them
                        ' from the last back to the first.
                        For j As Integer = indexParaList.Count - 1 To 0 Step -1
                            Dim paranum As Integer = UtilString.parseInt(indexParaList(j))
                            ' Puts the cursor at the start of the paragraph so the search begins
                            ' there.
                            LawEditorMainTab.GetSelectedHwpControl().UtilHwp.MovePos(0, paranum, 0)
                            Dim startpos As Integer = -1
                            Dim iCount As Integer = 0
                            While True
                                If (Not LawEditorMainTab.GetSelectedHwpControl().UtilHwp.findText(txt_sourceText.Text, UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Document, "")) Then Exit While

                                Dim para As Integer, endpos As Integer
                                LawEditorMainTab.GetSelectedHwpControl().UtilHwp.GetPos(0, para, endpos)

                                ' Stops when a match lies in another paragraph, when iCount
                                ' exceeds 100 (so at most 101 links per paragraph), or when the
                                ' search returns the same end position as the previous match.
                                If para <> paranum Or iCount > 100 Or startpos = endpos Then Exit While

                                ' The link starts at the match end minus the phrase length; a
                                ' four-character phrase ending at offset 12 starts at 8.
                                util.addPGHyperLink(LawEditorMainTab.GetSelectedHwpControl(), "", txt_sourceText.Text, txt_targetLawName.Text, txt_targetIndex.Text, linkageType, 0, paranum, endpos - txt_sourceText.Text.Length, False)
                                iCount = iCount + 1
                                startpos = endpos
                            End While
                        Next
                    End If
                End If
            Next
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            ' Thread interrupt and abort exceptions are swallowed silently above; any other
            ' exception is logged, then rethrown to the caller.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            ' This Finally also runs after the early Exit Sub paths, so a validation message
            ' closes the popup as well. Closed, not disposed: Mono keeps a modal dialog that is
            ' disposed inside ShowDialog as the modal window, and the main window took no more clicks.
            Close()
        End Try
    End Sub

  
End Class
