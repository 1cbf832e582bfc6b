' Builds the title and header lines of a law revision command, both in the in-memory command group
' lists and in an HWP document edited through LEHwpEdit. setRevisionTitle chooses which
' RevCoreData lists to update from the view type and passes each one to setRevlTitleContents. That
' method drops old title entries and puts a fresh title and header at the front of the list.
' updateCommandTitle works on the live document, using the values stored by the parameterized
' constructor: it writes the same title and header text when missing, then styles them.
' setFontEseldavo restyles a title that has already been written, a TILT title line and the
' DOCUMENT_COMMAND_AD_TITLE paragraph.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork.HwpControl

Partial Public Class HwpRevisedCommand

#Region "1.Variable Definition"
    ''' <summary>
    ''' Document descriptors set only by the parameterized constructor; updateCommandTitle reads
    ''' them to build its title and header strings, so they are left at default values after the
    ''' empty constructor.
    ''' </summary>
    Private m_docm_grp As LawEditor.FrameWork.Com.LawTopType
    Private m_docm_type As LawEditor.FrameWork.Com.LawType
    Private m_docm_etcn As String
    Private m_docm_name As String
    Private m_rev_type As LawEditor.FrameWork.Com.LawRevType
    Private m_law_name As String
    Public g_ind_list As Integer
    Public g_ind_para As Integer
    Public g_cont_para_start As Integer
    Public g_cont_para_end As Integer
#End Region

#Region "2.Initialization"
    Public Sub New()

    End Sub

    Public Sub New(ByVal innn_law_name As String, _
                   ByVal innn_docm_grp As LawEditor.FrameWork.Com.LawTopType, _
                   ByVal innn_docm_type As LawEditor.FrameWork.Com.LawType, _
                   ByVal innn_docm_name As String, _
                   ByVal innn_rev_type As LawEditor.FrameWork.Com.LawRevType, _
                   ByVal innn_docm_etcn As String)

        m_law_name = innn_law_name
        m_docm_grp = innn_docm_grp
        m_docm_type = innn_docm_type
        m_docm_name = innn_docm_name
        m_rev_type = innn_rev_type
        m_docm_etcn = innn_docm_etcn

    End Sub
#End Region

#Region "3.Public Method"

    Public Sub setRevisionTitle(ByRef rsp_data As RevCoreData)

        Dim rev_type = rsp_data.m_rev_type

        ' The current revision type is kept as the previous one; the value passed to
        ' setRevlTitleContents below is the one read before this assignment.
        rsp_data.m_rev_type_bef = rsp_data.m_rev_type
        rsp_data.m_rev_type = rev_type

        ' For VIEW_TYPE_NOTHING the body context list is updated and for VIEW_TYPE_AD_FILE an
        ' attached document's list; the other view types add nothing here.
        Select Case rsp_data.m_view_type
            Case LawEditor.FrameWork.Com.LawViewType.VIEW_TYPE_NOTHING
                setRevlTitleContents(rsp_data.m_body_ctxt_data.m_rev_grp_list, _
                                     rsp_data.m_docm_grp, _
                                     rsp_data.m_docm_type, _
                                     rsp_data.m_docm_etcn, _
                                     rsp_data.m_doc_name, _
                                     rev_type)

            Case LawEditor.FrameWork.Com.LawViewType.VIEW_TYPE_AD_FILE
                For Each v_ad_data In rsp_data.m_ad_docs
                    setRevlTitleContents(v_ad_data.m_rev_grp_list, _
                                         rsp_data.m_docm_grp, _
                                         rsp_data.m_docm_type, _
                                         rsp_data.m_docm_etcn, _
                                         rsp_data.m_doc_name, _
                                         rev_type)
                    ' The loop leaves after its first pass, so only the first entry of m_ad_docs
                    ' gets a title and header.
                    Exit For
                Next
            Case LawEditor.FrameWork.Com.LawViewType.VIEW_TYPE_BODY_N_AD

            Case LawEditor.FrameWork.Com.LawViewType.BODY
            Case Else
        End Select

        ' Runs for every view type, so m_revl_grp_list always receives a fresh title and header in
        ' addition to any list updated above.
        setRevlTitleContents(rsp_data.m_revl_grp_list, _
                             rsp_data.m_docm_grp, _
                             rsp_data.m_docm_type, _
                             rsp_data.m_docm_etcn, _
                             rsp_data.m_doc_name, _
                             rev_type)

    End Sub

    Public Sub updateCommandTitle(ByRef revl_docx As LEHwpEdit)

        '업데이트 명령문 입력  진행한다.
        Dim contpos_sttx = -1
        Dim contpos_endx = -1
        Dim contpos_nstx = New List(Of String)

        ' Both positions start at -1, so if this call leaves them untouched the insertion branch
        ' below runs.
        getContPosHwp(revl_docx, LawEditor.FrameWork.Com.RevionCommandContextType.BODY_REV, contpos_sttx, contpos_endx, contpos_nstx, Nothing)

        ' Title and header text are inserted only when neither the start nor the end position of
        ' the body revision context reaches 2.
        If contpos_sttx < 2 Then
            If contpos_endx < 2 Then

                Dim rev_bf = ""
                Dim strRevTitle = ""
                Dim strRevHead = ""

                strRevTitle = LawEditor.FrameWork.Com.UtilContents.getRevDocTitle(m_law_name, m_docm_grp, m_docm_type, m_docm_etcn, m_rev_type, True)
                strRevHead = LawEditor.FrameWork.Com.UtilContents.getRevDocHeader(m_law_name, m_rev_type, m_docm_type)

                revl_docx.UtilHwp.MovePos(2)
                If strRevTitle.Length > 0 Then
                    ' The search runs from the top of the document, and the title is written only
                    ' when its exact text is not found, so repeated calls do not add it twice.
                    If revl_docx.UtilHwp.findText(strRevTitle, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = False Then
                        ' An empty paragraph is opened and the cursor stepped back into it, so the
                        ' title sits in its own centered, bold, size-16 paragraph followed by two
                        ' paragraph breaks.
                        revl_docx.UtilHwp.InsertText(vbNewLine)
                        revl_docx.UtilHwp.MovePrevPara()
                        revl_docx.UtilHwp.setFontSize(16, "")
                        revl_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                        revl_docx.UtilHwp.setFontBold(True, "")
                        revl_docx.UtilHwp.InsertText(strRevTitle)
                        revl_docx.UtilHwp.InsertEnter(True)
                        revl_docx.UtilHwp.InsertEnter(True)
                    End If
                End If

                If strRevHead.Length > 0 Then
                    If revl_docx.UtilHwp.findText(strRevHead, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = False Then
                        ' Alignment and bold are reset before the header is written so it does not
                        ' carry over the title's formatting.
                        revl_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                        revl_docx.UtilHwp.setFontBold(False, "")
                        revl_docx.UtilHwp.MoveParaBegin()
                        revl_docx.UtilHwp.InsertText(strRevHead)
                        revl_docx.UtilHwp.InsertEnter(True)
                        revl_docx.UtilHwp.DeleteCrLf(0, False)
                    End If
                End If

                revl_docx.UtilHwp.MoveParaBegin()
                revl_docx.UtilHwp.GetTextPara(rev_bf)
                ' If the paragraph under the cursor, with blanks removed, equals either literal
                ' heading word, an extra break is put before it to separate it from the header.
                If UtilString.removeBlank(rev_bf).Equals("부칙") Or UtilString.removeBlank(rev_bf).Equals("附則") Then
                    revl_docx.UtilHwp.InsertEnter(True)
                End If

            End If
        End If

        ' Runs whether or not anything was inserted: the paragraph at this position gets style 9,
        ' then bold, size 16 and centering are applied after the style.
        revl_docx.UtilHwp.MovePos(2)
        revl_docx.UtilHwp.SelectPara()
        revl_docx.UtilHwp.ApplyStyle(9, False)
        revl_docx.UtilHwp.setFontBold(True, "")
        revl_docx.UtilHwp.setFontSize(16, "")
        revl_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

        ' The search result is not checked; the paragraph index read next decides whether to
        ' format, and a cursor on paragraph 0 is left alone.
        revl_docx.UtilHwp.findText(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

        Dim list_no As Integer, para As Integer, pos As Integer

        revl_docx.UtilHwp.GetPos(list_no, para, pos)
        If para > 0 Then
            revl_docx.UtilHwp.SelectPara()
            revl_docx.UtilHwp.setFontBold(True, "")
            revl_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
        End If

    End Sub

    ''' <summary>
    ''' Rewrites a command group list in place so that its first entry is the TITLE text and its
    ''' second is the CMD_BODY header. Any exception is caught inside the method, so a failure
    ''' leaves the list as far as it got.
    ''' </summary>
    Public Sub setRevlTitleContents(ByRef rsp_data As List(Of RevCommandGroup), _
                                    ByVal docm_grp_type As LawEditor.FrameWork.Com.LawTopType, _
                                    ByVal docm_type As FrameWork.Com.LawType, _
                                    ByVal docm_etcn As String, _
                                    ByVal lawTitle As String, _
                                    ByVal rev_type As LawEditor.FrameWork.Com.LawRevType)

        Try

            If lawTitle Is Nothing Then lawTitle = ""

            ' Because the parameter is ByRef, a new empty list created here replaces the caller's
            ' Nothing.
            If rsp_data Is Nothing Then rsp_data = New List(Of RevCommandGroup)

            Dim rev_title = ""
            Dim revl As RevCommandGroup = Nothing

            ' Entries whose text starts with lawTitle are removed unless they are CMD_DEL; the
            ' loop walks backward so RemoveAt does not shift unvisited items. Example with
            ' lawTitle "Foo": entries "Foo title" (TITLE), "Foo rule" (CMD_DEL) and "Bar". Index 2
            ' is kept, index 1 is kept as a deletion, index 0 is removed. An empty lawTitle
            ' matches every entry, so all non-delete entries go.
            If rsp_data.Count >= 2 Then
                For i As Integer = rsp_data.Count - 1 To 0 Step -1
                    revl = rsp_data.Item(i)
                    If revl.m_rev_indi_sbr.ToString.StartsWith(lawTitle) And revl.m_revl_indi_type <> RevCommandDescType.CMD_DEL Then
                        rsp_data.RemoveAt(i)
                    End If
                Next
            ElseIf rsp_data.Count = 1 Then
                revl = rsp_data.Item(0)
                If revl.m_rev_indi_sbr.ToString.StartsWith(lawTitle) And revl.m_revl_indi_type <> RevCommandDescType.CMD_DEL Then
                    rsp_data.RemoveAt(0)
                End If
            End If

            rev_title = ""
            rev_title = LawEditor.FrameWork.Com.UtilContents.getRevDocTitle(lawTitle, docm_grp_type, docm_type, docm_etcn, rev_type, True)

            ' Inserting at 0 and then at 1 gives the title first and the header second; in the Foo
            ' example the final list is title, header, "Foo rule", "Bar".
            revl = New RevCommandGroup()
            revl.m_rev_indi_sbr.Append(rev_title)
            revl.m_revl_indi_type = RevCommandDescType.TITLE

            rsp_data.Insert(0, revl)

            revl = New RevCommandGroup()
            revl.m_rev_indi_sbr.Append(LawEditor.FrameWork.Com.UtilContents.getRevDocHeader(lawTitle, rev_type, docm_type))
            revl.m_revl_indi_type = RevCommandDescType.CMD_BODY

            rsp_data.Insert(1, revl)

        Catch ex As Exception
            Dim i As Integer = 0
        End Try

    End Sub

    ''' <summary>
    ''' Restyles a title paragraph already in the document, found by searching from the top for
    ''' cmdRevTitleDesc. lawTitle must not be Nothing, because Trim is called on it.
    ''' </summary>
    Public Sub setFontEseldavo(ByVal innn_docx As LEHwpEdit, _
                               ByVal cmdRevTitleDesc As String, _
                               ByVal lawTitle As String, _
                               ByVal RevType As LawEditor.FrameWork.Com.LawRevType)

        innn_docx.UtilHwp.MovePos(2)

        innn_docx.UtilHwp.findText(cmdRevTitleDesc, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

        If lawTitle.Trim().Length > 0 Then
            ' Formatting applies only when the paragraph found by the search starts with the
            ' trimmed lawTitle.
            If innn_docx.UtilHwp.GetParaText(-1).StartsWith(lawTitle.Trim()) Then
                innn_docx.UtilHwp.MoveParaBegin()
                innn_docx.UtilHwp.SelectPara()
                innn_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                innn_docx.UtilHwp.hwpCtrlSetFont(16, FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                innn_docx.UtilHwp.setFontSize(16, "")
                innn_docx.UtilHwp.setFontBold(True, "")
                innn_docx.UtilHwp.MoveNextPara()
                ' If the next paragraph holds text or an object, an empty paragraph is inserted
                ' and entered, so one blank line follows the title.
                If (innn_docx.UtilHwp.GetParaText(-1).Trim().Length > 0) OrElse innn_docx.UtilHwp.hasObjectInLine(-1) Then
                    innn_docx.UtilHwp.InsertEnter(True)
                    innn_docx.UtilHwp.MovePrevPara()
                End If
                innn_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                innn_docx.UtilHwp.DeleteCrLf(1, False)
            End If
        End If

        ' For TILT revisions, paragraphs are searched for one whose trimmed text equals lawTitle.
        ' cnt is raised after each miss and the loop exits once it passes 10, so at most 11 tries
        ' are made.
        If RevType = FrameWork.Com.LawRevType.TILT Then
            '별표 개정 명령문일때 별표 명령 적용
            Dim text = ""
            Dim cnt = 0

            innn_docx.UtilHwp.MoveNextPara()
            Do
                innn_docx.UtilHwp.findText(lawTitle, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                innn_docx.UtilHwp.MoveParaBegin()
                innn_docx.UtilHwp.GetTextPara(text)
                If text.Trim().Equals(lawTitle) = True Then
                    innn_docx.UtilHwp.MoveParaEnd()
                    Dim list_no As Integer, para As Integer, pos As Integer
                    innn_docx.UtilHwp.GetPos(list_no, para, pos)
                    ' Selects from column 0 to the paragraph end position read just above, so only
                    ' this paragraph's text is reformatted.
                    innn_docx.UtilHwp.SelectText(para, 0, para, pos)
                    innn_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                    innn_docx.UtilHwp.setFontBold(True, "")
                    innn_docx.UtilHwp.setFontSize(16, "")
                    innn_docx.UtilHwp.hwpCtrlSetFont(16, FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                    innn_docx.UtilHwp.MoveParaEnd()
                    Exit Do
                End If
                innn_docx.UtilHwp.MoveNextPara()
                cnt += 1
                If cnt > 10 Then Exit Do
            Loop
        End If

        Dim rev_bf = ""

        innn_docx.UtilHwp.findText(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
        innn_docx.UtilHwp.GetTextPara(rev_bf)

        ' The DOCUMENT_COMMAND_AD_TITLE paragraph is centered and bolded only when its trimmed
        ' text equals that constant exactly, not when it merely contains it.
        If rev_bf.Trim().Equals(LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
            innn_docx.UtilHwp.MoveParaBegin()
            innn_docx.UtilHwp.SelectPara()
            innn_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            innn_docx.UtilHwp.setFontBold(True, "")
            innn_docx.UtilHwp.MoveParaEnd()

        End If
    End Sub

#End Region

#Region "4.Delegate Method"

#End Region

#Region "5.Event Method"

#End Region

#Region "6.Private Method"

#End Region


End Class
