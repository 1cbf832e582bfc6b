' Loads a law picked in the other-law grid into the workspace as a Tabeob entry and prepares its
' revision document. A double-click hit-tests the point saved by the MouseDown handler and then
' calls LawDataDown. LawDataDown takes the revision body from a styled HWP on the file server, or
' has RevTabeobWrite download and parse it. It then adds the attached tables and forms through
' LawViewTypeValue and applies the workspace term replacements in SetColoringHwp, whose temp file
' may be uploaded back to the server. JoMunListCreate separately rebuilds a law's indented article
' list together with its table and form entries.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com

Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class uRelRevisionSampling
    Inherits DevExpress.XtraEditors.XtraUserControl



    ''' <summary>
    ''' bExec decides whether this call owns the loading dialog: only when it is False does it open
    ''' the dialog here and close it on success.
    ''' </summary>
    Private Sub LawDataDown(ByVal DataItem As DataRow, ByVal bExec As Boolean)
        '다른 법령 이벤트 또는 클립보드
        Dim IsClipExec As Boolean = False

        '다른 법령용 법령 데이터
        Dim LawDataTabeob As LawViewMainLawData = Nothing

        '별지/별표/서식
        Dim atfmArrayTokens() As String
        ' Comma-separated list read from column 9 of the row; entries that start with "별지" are
        ' renamed below before they reach ATFMDataDown.
        Dim ATFMStr As String

        Dim rownum As Integer

        ' Becomes True only when this call builds the revision data itself; SetColoringHwp returns
        ' a temp file path (the upload trigger) only when it is True.
        Dim IsFileDown As Boolean
        Try
            ' The row is passed in as DataItem, so the focused handle serves only as a guard: with
            ' no focused row (negative handle) nothing is loaded.
            rownum = gv_otherLawList.FocusedRowHandle
            If rownum < 0 Then Exit Sub

            If bExec = False Then
                LoadingHelper.NowLoading("다른 법령 불러오기", "다른 법령 파일을 다운로드하고 있습니다.", False)
            End If

            '다운로드 성공했는지 여부
            IsFileDown = False

            LoadingHelper.ProgressBarPerformStep("현행법령의 형식을 검사하고 스타일링하고 있습니다.")
            ' Column positions used from the grid's table: 1 name, 3 law type text, 4 LSID, 6
            ' revision content, 7 download path, 9 attached-form list, 10 server file ID.
            Dim strLawNowPath As String = DataItem(7)
            Dim strLawNowID As String = DataItem(10)

            Dim law_ls_id As String = DataItem(4)
            Dim law_nm As String = DataItem(1)

            ATFMStr = DataItem(9)

            atfmArrayTokens = ATFMStr.Split(",")

            '별지에서 별을 제거해서 배열에 다시 값 넣어주기
            For i As Integer = 0 To atfmArrayTokens.Length - 1

                Dim token As String = atfmArrayTokens(i)

                If token.StartsWith("별지") Then
                    token = UtilString.GetFMName(token)
                    atfmArrayTokens(i) = token
                End If

            Next

            ' Reuses an existing Tabeob entry for the same LSID, so loading the same law again
            ' does not add a duplicate to LawViewMainDataListTabeob.
            LawDataTabeob = workspaceDataList.GetLawViewMainDataTabeobItem(law_ls_id)

            Dim bFirstOpen As Boolean = False
            If LawDataTabeob Is Nothing Then
                LawDataTabeob = New LawViewMainLawData
                LawDataTabeob.LawLSID = law_ls_id
                LawDataTabeob.LawName = law_nm
                LawDataTabeob.LawType = UtilContents.ConvertStrToLawType(DataItem(3))
                LawDataTabeob.LawCPTOFINM = workspaceDataList.LawViewMainLawDataList.LawCPTOFINM
                LawDataTabeob.LawRevType = LawRevType.Tabeob
                LawDataTabeob.isTabeob = True
                LawDataTabeob.LawIsExec = False
                workspaceDataList.LawViewMainDataListTabeob.Add(LawDataTabeob)
                bFirstOpen = True
            End If

            ' LSISeq and EFDate are read from the entry, not the row, so a newly created entry
            ' passes whatever defaults LawViewMainLawData gives them to the server download, form
            ' lookup and upload calls.
            Dim strNewLawTabeobLawLSISeq As String = LawDataTabeob.LawLSISeq
            Dim strNewLawTabeobLawEFYD As String = LawDataTabeob.LawEFDate

            Dim atFmName As DataTable = Nothing
            ' The whole build step runs only while the revision sub-entry is empty; a law that is
            ' already loaded skips to the 부칙 check and colouring.
            If LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData() Is Nothing Then

                '이름이 '개정법령'인 탭이 있으면
                'revision

                LoadingHelper.ProgressBarPerformStep("개정법령을 작성하고 있습니다.")
                Dim IsStyleHosuStr As Boolean = False

                ' A non-empty column-10 ID means a styled HWP may already be on the server; it is
                ' used only if it downloads to a path whose text, trimmed, is longer than 20
                ' characters, so an empty or near-empty file falls back to RevTabeobWrite.
                If strLawNowID IsNot Nothing AndAlso strLawNowID.Length > 0 Then    '기존 HWP파일 있으면 바로 불러오기.

                    Dim strFilePath As String = LawEditor.Util.Com.FileServerLoadUtil.downloadStyledHwpFromServer(workspaceDataList.LawViewMainLawDataList.LawTopType, law_ls_id, strNewLawTabeobLawLSISeq, strNewLawTabeobLawEFYD, LawMainDataWorkType.Tabeob)

                    If strFilePath IsNot Nothing AndAlso _
                        strFilePath.Length > 0 AndAlso _
                       UtilHwpCtrl.getHwpText(strFilePath).Trim.Length > 20 Then
                        '호수가 있는 경우
                        IsStyleHosuStr = True

                        LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).LawDataAdd(law_nm, "본문", True, strFilePath, strLawNowID, strLawNowID, LawViewDataFileStateType.초기값, LawViewDataFileType.Revision, LawRevPartType.부칙, "")
                        LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData().LawViewHwpData(LawWorkDetType.교정지).HwpData = strFilePath
                        LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData().LawViewHwpData(LawWorkDetType.교정지).HwpData = strFilePath
                    End If
                End If
                If IsStyleHosuStr = False Then
                    '호수가 없는 경우
                    RevTabeobWrite(strLawNowPath, LawDataTabeob, law_nm)
                End If
                LoadingHelper.ProgressBarPerformStep("")

                LoadingHelper.ProgressBarPerformStep("별표/서식 파일을 다운로드하고 있습니다.")

                LoadingHelper.ProgressBarPerformStep("")

                Dim loadUtil As New FileServerLoadUtil(workspaceDataList)

                ' Form info is looked up only in this build branch; on a reload atFmName stays
                ' Nothing when it reaches SetColoringHwp.
                atFmName = loadUtil.GetAtFmInfoList(law_ls_id, strNewLawTabeobLawLSISeq, strNewLawTabeobLawEFYD)

                LawViewTypeValue(LawDataTabeob, atFmName, atfmArrayTokens)

                LoadingHelper.ProgressBarPerformStep("")

                If LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData() IsNot Nothing Then
                    ' Resets the state to 초기값 after the attached tables and forms have been added.
                    LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData().LawViewDataFileStateType = LawViewDataFileStateType.초기값
                End If

                LawDataTabeob.LawViewLawSubUtil(LawViewType.부칙).LawDataAdd("부칙", "부칙", True, "", "", "", LawViewDataFileStateType.초기값, LawViewDataFileType.Revision, LawRevPartType.부칙, "")

                ' Marks this load as a fresh build, which lets SetColoringHwp write a temp file
                ' for upload further down.
                IsFileDown = True

                '첫번째로 새로 로드된 법령 파일이면
                If IsClipExec And bFirstOpen Then

                    Dim hwp As New LEHwpEdit
                    Try

                        hwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01))
                        hwp.UtilHwp.InsertText(vbCrLf)
                        hwp.UtilHwp.InsertText(vbCrLf)
                        hwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveScurPosRight)
                        hwp.UtilHwp.ApplyStyle(10)      '본칙1

                        hwp.UtilHwp.SetAlignType(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.AlignType.Center)

                        hwp.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)
                        hwp.UtilHwp.InsertText(law_nm)
                        hwp.UtilHwp.MovePos()
                        hwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveLineBegin)

                        Dim strRevCont As String
                        hwp.UtilHwp.SetAlignType(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.AlignType.Center)
                        hwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveLineBegin)
                        strRevCont = LawEditor.Biz.Structure.LawUtil.getTabeobRevContHwp(DataItem(6), workspaceDataList.LawViewMainLawDataList.LawRevType, True, False)
                        hwp.UtilHwp.InsertData(strRevCont)
                        LawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).GetLawData.LawViewHwpData(LawWorkDetType.교정문).HwpData = hwp.UtilHwp.GetData

                    Catch ex As Exception
                        Throw ex
                    Finally
                        hwp.Dispose()
                    End Try
                End If
            End If

            ' Ensures a 부칙 entry also exists for entries that were loaded earlier, which skip the
            ' build branch.
            If LawDataTabeob.LawViewLawSubUtil(LawViewType.부칙).GetLawData Is Nothing Then
                LawDataTabeob.LawViewLawSubUtil(LawViewType.부칙).LawDataAdd("부칙", "부칙", True, "", "", "", LawViewDataFileStateType.초기값, LawViewDataFileType.Revision, LawRevPartType.부칙)
            End If
            LoadingHelper.ProgressBarPerformStep("")

            ' When the file came from the server, colouring still runs so the stored 교정지 data gets
            ' the current term replacements, but its returned path is not used.
            If strLawNowID IsNot Nothing AndAlso strLawNowID.Length > 0 Then

                '기존 파일 있으면 바로 불러오기 가능하지만.
                '전처리는 해야한다.

                '법령 파일 DB에 전처리 파일 저장.
                SetColoringHwp(CType(Me.ParentForm, frmMain), workspaceDataList, LawDataTabeob, atFmName, IsFileDown)

            Else

                Dim strFilePath As String = SetColoringHwp(CType(Me.ParentForm, frmMain), workspaceDataList, LawDataTabeob, atFmName, IsFileDown)

                ' The upload needs a non-empty temp path, which happens only on a fresh build
                ' whose SaveAs worked, and only for 법령-type laws not yet saved; IsHwpServerSaved
                ' then blocks repeat uploads in this session.
                If strFilePath IsNot Nothing AndAlso strFilePath.Length > 0 AndAlso LawDataTabeob.LawTopType = LawTopType.법령 AndAlso (strLawNowID Is Nothing OrElse strLawNowID.Length = 0) AndAlso Not LawDataTabeob.IsHwpServerSaved Then
                    FileServerLoadUtil.uploadStyledHwpToServer(workspaceDataList.LawViewMainLawDataList.LawTopType, law_ls_id, strNewLawTabeobLawLSISeq, strNewLawTabeobLawEFYD, strFilePath, LawMainDataWorkType.Tabeob)
                    LawDataTabeob.IsHwpServerSaved = True
                End If

            End If

            Dim TabTextNew As String = UtilContents.getRevDocTitle(LawDataTabeob.LawName, LawDataTabeob.LawTopType, LawDataTabeob.LawType, LawDataTabeob.LawLawTypeEtcName, LawRevType.Tabeob, True)

            ' Refreshes all editor tabs after the entry has been filled.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)

            LoadingHelper.ProgressBarPerformStep("")
            If bExec = False Then
                LoadingHelper.LoadingClose()
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch exx As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' On any other failure the entry is cleared before rethrowing, whether this call
            ' created it or reused it. Thread interrupt or abort exceptions end the method without
            ' clearing.
            If LawDataTabeob IsNot Nothing Then
                LawDataTabeob.LawViewMainLawDataAllClear()
            End If
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Before the article list is cleared, the 개정법령 items are kept only when the list is rebuilt
    ''' for another view type. For 개정법령 itself they are rebuilt from PartLawList, and every new
    ''' article item is tagged 개정법령.
    ''' </summary>
    Sub JoMunListCreate(ByVal ViewMainLawData As LawViewMainLawData, ByVal PartLawList As List(Of LawPart), ByVal LawViewType As LawViewType)

        Dim LawTreeDM As String = "  "

        ' The stack starts with a blank sentinel item, so Count - 1 is the number of real
        ' ancestors and open siblings above it.
        Dim ItemStack As New Stack(Of LawViewDataLawListItem)
        ItemStack.Push(New LawViewDataLawListItem)

        Dim ListSource As List(Of LawViewDataLawListItem) = New List(Of LawViewDataLawListItem)

        Try
            '현행법령의 경우에는 유지.
            If LawViewType <> LawViewType.개정법령 Then
                '개정법령의 경우 조문데이터는 유지.
                ListSource.AddRange(ViewMainLawData.LawViewLawJoMunList.FindAll(Function(x) x.lawViewType = LawViewType.개정법령))
            End If
            ViewMainLawData.LawViewLawJoMunList.Clear()

            '조문 리스트 생성
            Try
                If PartLawList IsNot Nothing Then
                    For Each PartLawDtlVal As LawPartDtl In PartLawList
                        Dim item_mno As Integer = 0
                        Dim item_sno As Integer = 0
                        Dim ctxt_cont As String = ""
                        Dim law_idx_Val As Integer = 0
                        Dim JoMunTreeItemValue As LawViewDataLawListItem = New LawViewDataLawListItem()
                        If PartLawDtlVal Is Nothing Then
                            Continue For
                        End If
                        If PartLawDtlVal.m_indx_type = LawPartType.장 Or PartLawDtlVal.m_indx_type = LawPartType.절 Or PartLawDtlVal.m_indx_type = LawPartType.관 Or PartLawDtlVal.m_indx_type = LawPartType.조 Or PartLawDtlVal.m_indx_type = LawPartType.관_조 Then
                            ' Brackets are flattened for display: "제1조(목적)" becomes "제1조 목적".
                            ctxt_cont = Trim(PartLawDtlVal.m_ctxt_cont.Replace("(", " ").Replace(")", ""))
                            item_mno = PartLawDtlVal.m_item_mno
                            item_sno = PartLawDtlVal.m_item_sno
                            ' Key is main number, dash, sub number; m_item_mno 3 and m_item_sno 2
                            ' give "3-2".
                            JoMunTreeItemValue.m_law_key = item_mno & "-" & item_sno
                            JoMunTreeItemValue.HwpIdxType = PartLawDtlVal.m_indx_type
                            JoMunTreeItemValue.lawViewType = LawViewType.개정법령
                            Dim listItem As New LawViewDataLawListItem

                            ' Nesting follows the HwpIdxType enum values. A larger value than the
                            ' top item stays under it. A smaller value pops until the top is not
                            ' larger and keeps that top only if it is still smaller. An equal
                            ' value replaces the top as a sibling.
                            If ItemStack.Count > 1 Then
                                listItem = ItemStack.Pop

                                If JoMunTreeItemValue.HwpIdxType > listItem.HwpIdxType Then
                                    ItemStack.Push(listItem)
                                ElseIf JoMunTreeItemValue.HwpIdxType < listItem.HwpIdxType Then
                                    Do While (JoMunTreeItemValue.HwpIdxType < listItem.HwpIdxType)
                                        listItem = ItemStack.Pop
                                    Loop

                                    If JoMunTreeItemValue.HwpIdxType > listItem.HwpIdxType Then
                                        ItemStack.Push(listItem)
                                    End If
                                Else

                                End If
                            End If

                            ' Depth counts the sentinel. Trace with types A < B: A gives [S] and
                            ' depth 1; B gives depth 2 and [S,A,B]; a second B pops the first,
                            ' depth 2; a later A pops back to [S], depth 1.
                            JoMunTreeItemValue.HwpIdxDepts = ItemStack.Count
                            ' listItem is the item last taken from the stack, or a blank item when
                            ' only the sentinel was there.
                            JoMunTreeItemValue.CopyIdx(listItem)

                            ItemStack.Push(JoMunTreeItemValue)

                            ' After the push, Count - 2 indents of two spaces are added: a
                            ' top-level item (stack [S,A]) gets none, a child ([S,A,B]) gets "  ".
                            For index As Integer = 2 To ItemStack.Count - 1
                                ctxt_cont = LawTreeDM & ctxt_cont
                            Next

                            JoMunTreeItemValue.Text = ctxt_cont

                            ListSource.Add(JoMunTreeItemValue)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' Table and form entries are always appended after the articles, labelled "item name :
            ' title" and keyed by m_law_key.
            For Each dataItem As LawViewMainLawDataSub In ViewMainLawData.LawViewLawSubUtil(LawViewType.별표).GetLawDataList
                ListSource.Add(New LawViewDataLawListItem(Text:=String.Format("{0} : {1}", dataItem.LawItemName, dataItem.LawTitle), LawView:=LawViewType.별표, key:=dataItem.m_law_key))
            Next

            For Each DataItem As LawViewMainLawDataSub In ViewMainLawData.LawViewLawSubUtil(LawViewType.서식).GetLawDataList
                ListSource.Add(New LawViewDataLawListItem(Text:=String.Format("{0} : {1}", DataItem.LawItemName, DataItem.LawTitle), LawView:=LawViewType.서식, key:=DataItem.m_law_key))
            Next

            ' Replaces the list object instead of refilling the cleared one, so the kept items,
            ' new articles, tables and forms become the whole list.
            ViewMainLawData.LawViewLawJoMunList = ListSource

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch exx As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The download path decides the format. With XML, a path containing "eflawdown" is rewritten
    ''' to "eflaw" and downloaded again before conversion. With HWP, the file is opened read-only
    ''' and its data read. A result of "ERROR" shows a message and adds nothing. Any other extension
    ''' passes the downloaded path on as is.
    ''' </summary>
    Private Sub RevTabeobWrite(ByVal FILE_PATH As String, ByRef MainLawDataTabeob As LawViewMainLawData, ByVal LawName As String)
        '개정 본문 작성.

        Dim helpDataTabeobF As String

        Dim ExistKonanFile As Boolean = True
        helpDataTabeobF = LawEditor.FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , ExistKonanFile)
        Select Case System.IO.Path.GetExtension(helpDataTabeobF)
            Case ".xml"
                If FILE_PATH.Contains("eflawdown") Then
                    FILE_PATH = FILE_PATH.Replace("eflawdown", "eflaw")
                    ExistKonanFile = True
                    helpDataTabeobF = LawEditor.FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , ExistKonanFile)
                End If
                helpDataTabeobF = UtilContents.XmlToString(helpDataTabeobF)
                If helpDataTabeobF = "ERROR" Then
                    MessageHelper.openMessageBox("본문 xml 데이터 오류입니다.")
                    Exit Sub
                End If
            Case ".hwp"
                '<개정법령>

                Dim hwpEditor As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                Try
                    hwpEditor.UtilHwp.Open(helpDataTabeobF, UtilHwpCtrl.OpenModeType.ReadOnly)
                    helpDataTabeobF = hwpEditor.UtilHwp.GetData
                Catch ex As Exception
                    Throw ex
                Finally
                    hwpEditor.Dispose()
                End Try

                If helpDataTabeobF = "ERROR" Then
                    MessageHelper.openMessageBox("본문 hwp 데이터 오류입니다.")
                    Exit Sub
                End If


        End Select

        Dim coreData As RevCoreData
        Dim KlawDocParser As KlawDocParser

        coreData = New RevCoreData(MainLawDataTabeob)
        KlawDocParser = New KlawDocParser(coreData, LawWorkDetType.교정지, LawViewType.개정법령, OutDocumentType.Edit, , 100)

        ' The parser fills RevCoreData for the entry; m_style_hwpd_ori holds the styled HWP that
        ' becomes the revision body, with the path, possibly rewritten to "eflaw", used as its two
        ' IDs.
        KlawDocParser.parseDocument(helpDataTabeobF, True)
        ' 개정법령 HWP 데이터.

        MainLawDataTabeob.LawViewLawSubUtil(LawViewType.개정법령).LawDataAdd(LawName, "본문1", True, KlawDocParser.m_style_hwpd_ori, FILE_PATH, FILE_PATH)

    End Sub

    Private Sub gv_otherLawList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gv_otherLawList.MouseDown
        ' Saved because DoubleClick gives no coordinates; the double-click handler hit-tests this
        ' point to ignore clicks outside rows.
        mMouseHitPoint = New Point(e.X, e.Y)
    End Sub

    Private Sub GridView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_otherLawList.DoubleClick
        '다른 법령 더블클릭하여 불러오기.
        Try
            Dim dtOtherLawList As DataTable
            dtOtherLawList = grd_otherLawList.DataSource
            Dim rowIndex As Integer = gv_otherLawList.GetFocusedDataSourceRowIndex
            ' Saves all open editor data before a new law is loaded and the editors are refreshed.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()
            Dim hitInfo As GridHitInfo = gv_otherLawList.CalcHitInfo(mMouseHitPoint)
            If hitInfo.InRow Then
                LawDataDown(dtOtherLawList.Rows(rowIndex), False)
                ' Column 4 is the LSID, the same value LawDataDown uses as the entry key.
                LawIDNow = dtOtherLawList.Rows(rowIndex)(4)
                gv_otherLawList.RefreshData()
            End If
        Catch exx As System.Threading.ThreadAbortException
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Failures are logged and shown here rather than rethrown; the loading dialog is
            ' closed again in Finally, so it never stays open.
            LoadingHelper.LoadingClose()
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        Finally
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing table adds nothing. Each row goes to ATFMDataDown as 별표 when BYL_TABLE_YN is "Y"
    ''' and as 서식 otherwise, with its name, before and after file paths and ORI_DOC_YN flag.
    ''' </summary>
    Private Sub LawViewTypeValue(ByRef MainLawDataTabeob As LawViewMainLawData, ByVal Table As DataTable, ByVal ATFMLIst As String())
        Dim nodesc As String
        Dim LawDataFileState As LawViewDataFileStateType
        Dim LawViewType As LawViewType
        Dim strDownResult As String
        Try
            If Table IsNot Nothing Then

                For Each row As DataRow In Table.Rows

                    ' The node description is built from the table flag, number and class name of
                    ' the row.
                    nodesc = UtilString.getBylNodesc(row("BYL_TABLE_YN"), row("BYL_NO"), row("BYL_CLS_NM"))

                    LawViewType = LawEditor.FrameWork.Com.LawViewType.별표
                    LawDataFileState = LawViewDataFileStateType.ATFM

                    If row("BYL_TABLE_YN") = "Y" Then
                        LawViewType = LawEditor.FrameWork.Com.LawViewType.별표
                    Else
                        LawViewType = LawEditor.FrameWork.Com.LawViewType.서식
                    End If

                    strDownResult = ATFMDataDown(LawViewType, MainLawDataTabeob, row("BYL_NM"), ATFMLIst, nodesc, row("FILE_PATH_BEFORE"), row("FILE_PATH"), row("ORI_DOC_YN"))

                Next

            End If

        Catch exx As System.Threading.ThreadAbortException
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch exx As System.NullReferenceException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 다른 법령의 개정법령(교정지)에서 개정할 말(TermUnitList: 1열 전, 2열 후)을 바꾸고 붉게 칠한다. 새로 내려받은 법령이면
    ''' 그 문서를 임시 HWP 파일로 저장해 경로를 돌려준다(서버에 올릴 스타일 파일). 아니면 "".
    ''' </summary>
    Private Function SetColoringHwp(ByVal main As frmMain, ByVal workspaceDataList As LawViewMainList, ByVal lawData As LawViewMainLawData, ByVal atFmName As DataTable, ByVal isFileDown As Boolean) As String
        Dim lawSub As LawViewMainLawDataSub = lawData.LawViewLawSubUtil(LawViewType.개정법령).GetLawData()
        If lawSub Is Nothing Then Return ""
        Using hwp As New LEHwpEdit
            Dim data As String = lawSub.LawViewHwpData(LawWorkDetType.교정지).HwpData
            ' The 교정지 data may be a file path (server download) or document data (parser output),
            ' so an existing file is opened and anything else is loaded as data.
            If data IsNot Nothing AndAlso IO.File.Exists(data) Then hwp.UtilHwp.Open(data) Else hwp.UtilHwp.SetData(data, False)
            For Each row As DataRow In workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.TermUnitList).Rows
                ' Deleted rows are skipped because their values cannot be read, and an empty
                ' column-1 term is skipped since there is nothing to search for.
                If row.RowState = DataRowState.Deleted OrElse CStr(row(1)).Length = 0 Then Continue For
                hwp.UtilHwp.replaceAllText(CStr(row(1)), CStr(row(2)), True)
                ' Colouring searches for the replacement text, so any place that already held the
                ' after-term is also painted red.
                hwp.UtilHwp.replaceAllColor(CStr(row(2)), CStr(row(2)), RGB(255, 0, 0))
            Next
            ' Written back as document data, so a later colouring pass loads it with SetData
            ' instead of reopening the downloaded file.
            lawSub.LawViewHwpData(LawWorkDetType.교정지).HwpData = hwp.UtilHwp.GetData(False)
            If Not isFileDown Then Return ""
            ' The temp file is named by LSID alone, so the same law always writes to the same temp
            ' path.
            Dim filePath As String = IO.Path.Combine(IO.Path.GetTempPath(), lawData.LawLSID & ".hwp")
            ' A failed SaveAs returns "", which makes LawDataDown skip the upload.
            Return If(hwp.UtilHwp.SaveAs(filePath), filePath, "")
        End Using
    End Function

End Class
