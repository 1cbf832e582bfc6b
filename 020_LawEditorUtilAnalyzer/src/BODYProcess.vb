' Builds the revision documents for a law under analysis by overriding four steps of
' ForwardManager, all of which read and write the shared AzData. StructCreateRev parses the
' current and revised HWP data into document parsers. StructDataPrintRev colours both texts,
' stores them in the REV_CREATE sub data, and from them derives the revision-content detail and
' the comparison table. StructCreateRevEtc and StructDataPrintRevEtc work out the document title
' and assemble the revision-content document according to the revision type. In every step a
' thread abort or interrupt is swallowed, while any other exception is rethrown to the caller.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports System.Math

''' <summary>
''' 조문분석관리クラス
''' </summary>
Public Class BODYProcess
    Inherits ForwardManager
    Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' Runs only when revCoreData.m_body_ctxt_data is set: it parses HwpCurHwpData into the OLD_LAW
    ''' parser and HwpRevHwpData into the NEW_LAW parser, then clears OmitModifiedLaw. When
    ''' m_body_ctxt_data is Nothing, nothing is parsed.
    ''' </summary>
    Friend Overrides Sub StructCreateRev()
        Dim dtStart As DateTime = Now
        Dim dtEnd As DateTime = Now
        Dim logText As String = ""
        logText = String.Format("{0}" & vbTab, AzData.ViewMainLawData.LawName)

        Try
            'STEP:2-1(1) ADD START 2010/05/11 追加条文が入っている場合は、
            'm_body_ctxt_dataがNothingじゃないと思われる
            '一応ここでもNothingチェック
            If AzData.revCoreData.m_body_ctxt_data IsNot Nothing Then


                ' Adds the time elapsed since dtStart to logText; the timer is then restarted for
                ' the parsing phase.
                logText += String.Format("{0}", Now - dtStart) & vbTab & vbTab

                dtStart = Now

                '改正法令に追加法令が入っている -> 旧法令テキストを作成
                Dim parserOld As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.OLD_LAW)
                parserOld.toObject(AzData.HwpCurHwpData)
                Dim parserNew As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.NEW_LAW)
                parserNew.toObject(AzData.HwpRevHwpData)

                '本分とのやり取りが終わったらOmitModifiedLawを空にする必要あり？
                If AzData.revCoreData.m_body_ctxt_data IsNot Nothing Then
                    AzData.revCoreData.m_body_ctxt_data.OmitModifiedLaw = Nothing
                End If
            End If
            'STEP:2-1(1) ADD END 2010/05/11

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' The law name is first copied from revCoreData.m_doc_name. Each phase's elapsed time is
    ''' appended to logText, and the whole line is written once through UtilLog.DateLog at the end.
    ''' </summary>
    Friend Overrides Sub StructDataPrintRev()
        Dim dtStart As DateTime = Now
        Dim logText As String = ""
        AzData.ViewMainLawData.LawName = AzData.revCoreData.m_doc_name

        Try
            Dim reNewRevContHwpData As String

            '旧法令テキストエリアに色をつける
            Dim parser As DocumentParser = Nothing

            ' The REV_CREATE sub data fetched with the empty key is the store that both coloured
            ' texts are written into, and the NEW_LAW text is later read back from it.
            Dim ViewMainLawDataSub As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REV_CREATE).GetLawData("")

            '２即分改正でも外部修正がおこるため追加
            If AzData.viewType = LawViewType.REV_CREATE Then

                '20111031 新旧対照表時の色付け処理追加 S
                '旧法令 Upddate Coloring
                parser = AzData.revCoreData.getDocumentParser(LawWorkDetType.OLD_LAW, LawViewType.REV_CREATE)
                ' The True argument is passed to updateColoring, and the returned string replaces
                ' the OLD_LAW HwpData, so the store holds the coloured text rather than
                ' AzData.HwpCurHwpData.
                reNewRevContHwpData = parser.updateColoring(AzData.HwpCurHwpData, True)
                ViewMainLawDataSub.LawViewHwpData.Item(LawWorkDetType.OLD_LAW).HwpData = reNewRevContHwpData
                '20111031 新旧対照表時の色付け処理追加 E
                logText += String.Format("Coloring(ori):{0}", Now - dtStart) & vbTab

                dtStart = Now
                '20101220 ADD START
                If LoadingHelper.bFirstShow = True Then
                    ' The progress bar is advanced by 5 only during the first show. The same step
                    ' is taken again after the REV_CREATE block.
                    LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
                End If

                '改正法令 Update Coloring
                parser = AzData.revCoreData.getDocumentParser(LawWorkDetType.NEW_LAW, LawViewType.REV_CREATE)
                reNewRevContHwpData = parser.updateColoring(AzData.HwpRevHwpData, True)

                '国会修正有
                If AzData.ViewMainLawData.LawViewUserIntent IsNot Nothing Then
                    ' A non-empty LawViewUserIntent list means amendment information exists, so
                    ' the coloured new text is handed to redrawAllIntent before being stored. An
                    ' empty or Nothing list skips this.
                    If AzData.ViewMainLawData.LawViewUserIntent.Count > 0 Then
                        ' ２.修正原案、又は若しくは修正実施情報が存在する場合
                        '(1)上記画面項目.修正法令文字列を修正原案反映文字列から再度、着色する
                        ' ・ DLL・・・StyleLawBodyImparts.reDrawAllIntent()';
                        StyleLawBodyImpl.redrawAllIntent(reNewRevContHwpData, AzData.ViewMainLawData.LawViewUserIntent)
                    End If
                End If

                ViewMainLawDataSub.LawViewHwpData.Item(LawWorkDetType.NEW_LAW).HwpData = reNewRevContHwpData

                logText += String.Format("Coloring(mod):{0}", Now - dtStart) & vbTab

                dtStart = Now
            End If
            '20101220 ADD END

            If LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
            End If
            Dim revisedCommand As New HwpRevisedCommand
            ' The text is taken from the store rather than from the local variable. For views
            ' other than REV_CREATE, this is whatever NEW_LAW text the store already held.
            reNewRevContHwpData = ViewMainLawDataSub.LawViewHwpData.Item(LawWorkDetType.NEW_LAW).HwpData
            ' The detail document is built from revCoreData, the current HwpRevContHwpData, the
            ' view type and the coloured new text, and it overwrites HwpRevContHwpData.
            AzData.HwpRevContHwpData = revisedCommand.getRevContDetailHwp(AzData.revCoreData, _
                                                    AzData.HwpRevContHwpData, AzData.viewType, _
                                                    reNewRevContHwpData)

            Dim correctUtil As New TextCorrectUtil
            ' Special characters are corrected on the result before it is kept.
            AzData.HwpRevContHwpData = correctUtil.updateSpecCharsHwp(AzData.HwpRevContHwpData)

            logText += String.Format("Command:{0}", Now - dtStart) & vbTab
            dtStart = Now

            ''対照表作っちゃう。
            Dim compareTable As New HwpRevisedCompareTable
            ' The comparison table is built from the current and revised HWP data, with False and
            ' an empty string as its options, and is stored in HwpNewOrgHwpData.
            AzData.HwpNewOrgHwpData = compareTable.makesCompareTableDocs(AzData.revCoreData, False, "", AzData.HwpNewOrgHwpData, AzData.HwpCurHwpData, AzData.HwpRevHwpData)

            logText += String.Format("Table:{0}", Now - dtStart) & vbTab
            UtilLog.DateLog("      " & "Lap time [출력] " & logText)

        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the revised HWP data in an LEHwpEdit, which the Finally block disposes. It finds the
    ''' first non-blank paragraph and, for REV_CREATE, either writes the title above it or takes its
    ''' text as the law name.
    ''' </summary>
    Friend Overrides Sub StructCreateRevEtc()
        Dim reHwpCtrl As LEHwpEdit = Nothing
        Try
            Dim strText As String = ""
            Dim j As Integer, intLastPage As Integer

            '改正内容詳細　------------------------------------------------------------
            reHwpCtrl = New LEHwpEdit
            reHwpCtrl.UtilHwp.SetData(AzData.HwpRevHwpData)
            ' When m_doc_name is Nothing in REV_CREATE nothing happens. If it is present but
            ' blank, the paragraph at position 2 is passed to GetTextPara along with m_doc_name.
            If AzData.viewType = LawViewType.REV_CREATE AndAlso AzData.revCoreData.m_doc_name Is Nothing Then
            ElseIf AzData.revCoreData.m_doc_name.Trim.Length = 0 Then
                'タイトルがない時
                reHwpCtrl.UtilHwp.MovePos(2)
                reHwpCtrl.UtilHwp.GetTextPara(AzData.revCoreData.m_doc_name)
            End If

            reHwpCtrl.UtilHwp.MoveFileTop()

            j = 0
            intLastPage = 0
            strText = ""
            intLastPage = reHwpCtrl.UtilHwp.getLastPara
            ' Walks the paragraphs from the file top and stops at the first non-blank one, or at
            ' the last paragraph. For example, if paragraphs 0 and 1 are blank and 2 has text, the
            ' loop ends with j = 2 and strText holding that text. If every paragraph is blank,
            ' strText ends blank and the block below is skipped.
            Do
                j = reHwpCtrl.UtilHwp.GetPara()
                strText = reHwpCtrl.UtilHwp.GetParaText()
                If strText.Trim.Length > 0 OrElse j >= intLastPage Then
                    Exit Do
                Else
                    reHwpCtrl.UtilHwp.MoveNextPara()
                End If
            Loop


            If AzData.viewType = LawViewType.REV_CREATE AndAlso _
                strText.Trim.Length > 0 Then
                Dim TextItemKind As LawPartType = IndexParser.ITEM_LIST_TYPE(strText.Trim)

                ' Only item kinds 7 through 11, as returned by ITEM_LIST_TYPE, take this branch.
                If 7 <= TextItemKind AndAlso TextItemKind <= 11 Then
                    '20100820 障害No.135再対応
                    'タイトルがない時
                    If AzData.revCoreData.m_doc_name IsNot Nothing AndAlso AzData.revCoreData.m_doc_name.Trim.Length >= 0 Then
                        Dim OrgLawtmpLaypartData As LawViewMainLawDataSub = Nothing
                        ' Two line breaks are inserted before the first text. DeleteCrLf(2, False)
                        ' is then applied from the file top, and the title is typed at the top,
                        ' centred and in 14-point DOCUMENT_TYPO_FONT_HYGODIC.
                        reHwpCtrl.UtilHwp.MoveParaBegin()
                        reHwpCtrl.UtilHwp.InsertText(vbCrLf + vbCrLf)
                        reHwpCtrl.UtilHwp.MoveFileTop()
                        reHwpCtrl.UtilHwp.DeleteCrLf(2, False)
                        reHwpCtrl.UtilHwp.MoveFileTop()
                        reHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                        reHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                        reHwpCtrl.UtilHwp.InsertText(AzData.revCoreData.m_doc_name)
                        '2011/08/23 追加改正の公布文タイトルが表示されない問題を修正
                        OrgLawtmpLaypartData = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REV_CREATE).GetLawData("")
                        ' The titled document is written both to the REV_CREATE sub data's NEW_LAW
                        ' slot and to AzData.HwpRevHwpData, so later steps see the title.
                        OrgLawtmpLaypartData.LawViewHwpData(LawWorkDetType.NEW_LAW).HwpData = reHwpCtrl.UtilHwp.GetData
                        AzData.HwpRevHwpData = reHwpCtrl.UtilHwp.GetData
                    End If
                ElseIf AzData.ViewMainLawData.LawRevType = LawRevType.AD Or AzData.ViewMainLawData.LawRevType = LawRevType.ET_IK Or AzData.ViewMainLawData.LawRevType = LawRevType.CORRECTION AndAlso strText.Trim.Length > 0 Then
                    'タイトルにする
                    AzData.ViewMainLawData.LawName = strText.Trim
                    '20111025 修正開始 ===============================================================
                    '改め文の場合、元法令名、改め文内閣タグを更新
                    AzData.revCoreData.m_doc_name = strText.Trim
                    '20111025 修正終了 ===============================================================
                End If
            End If

        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        Finally
            If reHwpCtrl IsNot Nothing Then
                reHwpCtrl.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Assembles the revision-content document in reHwpCtrl, starting from HwpRevContHwpData or
    ''' from a template when that is empty. It places the revised HWP data according to m_rev_type,
    ''' rewrites the title line for the AD, CORRECTION, ET_IK and CHAPPEND types, and passes the
    ''' editor to StructDataPrintRevisionEtcCom before disposal.
    ''' </summary>
    Friend Overrides Sub StructDataPrintRevEtc()
        Dim reHwpCtrl As LEHwpEdit = Nothing

        '改正内容詳細　------------------------------------------------------------
        Try
            reHwpCtrl = New LEHwpEdit
            Dim targetPath As New List(Of String)
            Dim i As Integer
            Dim LaytxtData As String = ""
            Dim tmptargetFilePath As String = ""

            reHwpCtrl.SetData(AzData.HwpRevContHwpData)
            ' The template path is the document folder joined with RFiles.COM_TMPT_01.
            tmptargetFilePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01)

            '対象改正内容が空の時、テンプレートファイルを開く

            LaytxtData = reHwpCtrl.UtilHwp.GetText
            ' A Nothing or blank text opens the template read-only in place of the loaded data.
            If LaytxtData Is Nothing Then
                reHwpCtrl.UtilHwp.Open(tmptargetFilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
            Else
                If LaytxtData.Trim.Equals("") Then
                    reHwpCtrl.UtilHwp.Open(tmptargetFilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                End If
            End If


            ' These strings are passed to removeAndLocateOnCommands below. They are filled only
            ' when isTabeob is False, from the entries of targetPath.
            Dim paramRevisedCommand As New List(Of String)

            If AzData.ViewMainLawData.isTabeob = False Then
                For i = 0 To targetPath.Count - 1
                    '202条　条例用
                    paramRevisedCommand.Add(Chr(-24144) + targetPath(0) + Chr(-24143))
                    paramRevisedCommand.Add("""" + targetPath(0) + """")

                Next

            End If

            If (AzData.viewType = LawViewType.REV_CREATE AndAlso AzData.revCoreData.m_doc_name Is Nothing) Then
                'notting
            ElseIf AzData.revCoreData.m_doc_name.Trim.Length = 0 Then
                ' Uses a second editor over HwpRevHwpData, so reading the title does not move
                ' reHwpCtrl's cursor. This editor is disposed in its own Finally.
                Dim reHwpCtrl1 As LEHwpEdit = Nothing
                Try
                    reHwpCtrl1 = New LEHwpEdit
                    reHwpCtrl1.UtilHwp.SetData(AzData.HwpRevHwpData)
                    'タイトルがない時
                    reHwpCtrl1.UtilHwp.MovePos(2)
                    'タイトルが入らない時の原因がわからないため、
                    'UtilHwp.GetTextPara関数内でtxtDataが""に初期化されるのはおかしいため
                    'AzData.revCoreData.m_doc_nameに情報が入らない時があった
                    reHwpCtrl1.UtilHwp.GetTextPara(AzData.revCoreData.m_doc_name)
                Catch ex As Exception
                    Throw ex
                Finally
                    If reHwpCtrl1 IsNot Nothing Then
                        reHwpCtrl1.Dispose()
                    End If
                End Try
            End If

            '法令改正文から法令名を取得
            '2011/08/23 法令名ではなく、訂正内容を削除するのがおかしいので、修正
            Dim revisedCommand As New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)

            ' removeAndLocateOnCommands is run on the loaded content, with the view type and the
            ' command strings, before the revised text is merged.
            revisedCommand.removeAndLocateOnCommands(reHwpCtrl, AzData.viewType, paramRevisedCommand)

            '新旧対照表作る際に、.hwp作れない不具合修正 20101115
            If ((AzData.revCoreData.m_rev_type = LawRevType.AD) _
              Or (AzData.revCoreData.m_rev_type = LawRevType.CORRECTION) _
                Or (AzData.revCoreData.m_rev_type = LawRevType.ET_IK) _
                 Or (AzData.revCoreData.m_rev_type = LawRevType.CHAPPEND)) Then
                '未選択の時は一番先頭に追加
                reHwpCtrl.UtilHwp.InsertHwpDataToTop(AzData.HwpRevHwpData)

            ElseIf (AzData.revCoreData.m_rev_type = LawRevType.DEL) Then

                '削除　-----------------------------------------------------------------------------
                '1. 改正内容を経過規定.改正内容【対象】に設定する
                reHwpCtrl.UtilHwp.SetData(revisedCommand.getNewRevContHwp(AzData.revCoreData, ""))
            Else
                '「改め文制約」プロパティに従う（改正内容title_text）
                '初期値は、末尾に追加する（DEFAULT_MOVE_TILE_LAST_OR_TOP = 0)
                reHwpCtrl.UtilHwp.SetData(revisedCommand.getNewRevContHwp(AzData.revCoreData, ""))
                reHwpCtrl.UtilHwp.MovePos(3)    'トップレベルの文章の最後尾へ移動
                reHwpCtrl.UtilHwp.MoveParaEnd() '段落の末尾に移動する
                reHwpCtrl.UtilHwp.InsertText(vbCrLf)
                reHwpCtrl.UtilHwp.appendHwpData(AzData.HwpRevHwpData)
            End If

            If (AzData.revCoreData.m_rev_type = LawRevType.AD) _
             Or (AzData.revCoreData.m_rev_type = LawRevType.CORRECTION) _
              Or (AzData.revCoreData.m_rev_type = LawRevType.ET_IK) _
               Or (AzData.revCoreData.m_rev_type = LawRevType.CHAPPEND) Then

                '先頭行を取得
                reHwpCtrl.UtilHwp.MovePos(2)
                ' If the first paragraph's item kind is 7 through 11, two line breaks are inserted
                ' before it, so the paragraph deleted below is a blank one rather than that item.
                If reHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                    Dim TextItemKind As LawPartType = IndexParser.ITEM_LIST_TYPE(reHwpCtrl.UtilHwp.GetParaText().Trim)

                    If 7 <= TextItemKind AndAlso TextItemKind <= 11 Then
                        reHwpCtrl.UtilHwp.MoveParaBegin()
                        reHwpCtrl.UtilHwp.InsertText(vbCrLf + vbCrLf)
                        reHwpCtrl.UtilHwp.MovePos(2)
                    End If
                End If

                '先頭行　と一致する法令名があれば、その行を削除する
                reHwpCtrl.UtilHwp.DeleteCrLf(1, True)
                reHwpCtrl.UtilHwp.MoveParaBegin()
                reHwpCtrl.UtilHwp.MovePos(2, 0, 0)
                Dim iValue1 As Integer
                Dim iValue2 As Integer
                Dim iValue3 As Integer
                ' The paragraph to replace is chosen here. If the document name is found with the
                ' first position value 0 and the second at most 2, the found paragraph is kept as
                ' the target. For example, a hit at (0, 1, x) stays put, while a hit at (0, 5, x),
                ' or no hit at all, moves back to position 2.
                If reHwpCtrl.UtilHwp.findText(AzData.revCoreData.m_doc_name) Then
                    reHwpCtrl.UtilHwp.GetPos(iValue1, iValue2, iValue3)
                    If iValue1 > 0 Or iValue2 > 2 Then
                        reHwpCtrl.UtilHwp.MovePos(2)
                    End If
                Else
                    reHwpCtrl.UtilHwp.MovePos(2)
                End If
                reHwpCtrl.UtilHwp.MoveParaBegin()
                ' The chosen paragraph is selected and deleted, and the title is typed in its
                ' place.
                reHwpCtrl.UtilHwp.SelectPara()
                reHwpCtrl.UtilHwp.Delete()

                'タイトル設定
                reHwpCtrl.UtilHwp.InsertText(("" & AzData.revCoreData.m_doc_name).Trim + "안")
                ' Centring is applied only when DOCUMENT_COMMAND_AD_TITLE is found in the
                ' document.
                If reHwpCtrl.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                    '法令改題名（改め文書名）設定

                    reHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center)
                End If
            End If

            ' The finished editor is handed on here, before the Finally block disposes it.
            StructDataPrintRevisionEtcCom(reHwpCtrl)

        Catch ex1 As Threading.ThreadAbortException

        Catch ex2 As Threading.ThreadInterruptedException

        Catch ex As Exception
            Throw ex
        Finally
            If reHwpCtrl IsNot Nothing Then
                reHwpCtrl.Dispose()
            End If
        End Try

    End Sub

End Class
