' Prepares the before and after versions of an irregular document for comparison, then hands the
' comparison to a command descriptor. The base class holds the shared state: the pre-revision and
' post-revision part lists. It also declares empty overridable steps, and UnformalProcess fills in
' the pre and post steps. preProcess reads the first entry of the core data's table list and
' normalizes both sides, either by hanging their parts under a new table index node or by
' redrawing cells as rows. It then strips blank tables, links table relations, assigns temporary
' sort numbers and renumbers index symbols. postProcess must come after preProcess because it
' passes m_ori_law_list to the descriptor.
Imports LawEditor.Biz.Structure.LawCommonCd

''' --------------------------------------------------------------------------------
''' <summary>
''' 差分履歴処理の基底クラス
''' 多様な文書に対応するために使用し、
''' 主に大きい単位の文書改正を行う場合を対象とする
''' </summary>
''' --------------------------------------------------------------------------------
Public Class IDocRevProcess
    ''' 改正前法令のリスト
    Public m_ori_law_list As New List(Of [Structure].LawPart)
    ''' 改正後法令のリスト
    Public m_rev_law_list As New List(Of [Structure].LawPart)
    ''' 修正グループのリスト
    Public m_fxed_revl_grps As New List(Of [Structure].RevCommandGroup)
    ''' 例外的な場合
    Public m_is_single_excpt As Boolean = False

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 差分処理を開始する
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Overridable Sub preProcess()

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' すべてのリビジョン情報を纏める
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Overridable Sub updateAllRevision()

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 文書改正を実施する
    ''' </summary>
    ''' <param name="revResultDataList">操作リスト</param>
    ''' --------------------------------------------------------------------------------
    Public Overridable Sub postProcess(
        ByVal revResultDataList As List(Of [Structure].RevCommandGroup),
        Optional ByVal isOperateInCommand As Boolean = True
        )

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 修正グループ操作リストを追加する
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Overridable Sub addCommandGroup(ByRef orinalCommandGroupList As List(Of [Structure].RevCommandGroup),
        ByVal makesCompareTable As List(Of [Structure].RevCommandGroup)
    )

    End Sub
End Class

''' --------------------------------------------------------------------------------
''' <summary>
''' 非正規文書の処理クラス
''' </summary>
''' --------------------------------------------------------------------------------
Public Class UnformalProcess
    Inherits IDocRevProcess
    ''' <summary>
    ''' Core data given to the constructor; preProcess reads its table list and document-diff flag,
    ''' and postProcess passes it to the descriptor.
    ''' </summary>
    Private m_rev_core_data As [Structure].RevCoreData

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Sub New(ByRef innn_rev_core_data As [Structure].RevCoreData)
        m_rev_core_data = innn_rev_core_data
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 差分処理を開始する
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Overrides Sub preProcess()
        ' With a missing or empty table list there is nothing to compare, so both part lists keep
        ' their initial empty values and a later postProcess gives the descriptor an empty
        ' original list.
        If (m_rev_core_data.m_byla_tbl_list Is Nothing) OrElse
            (m_rev_core_data.m_byla_tbl_list.Count = 0) Then
            Return
        End If

        ' Only index 0 of the table list is read by this method; the current side comes from its
        ' Now table and the revised side from its Rev table.
        Dim clsATData As New ATDiffProcess(m_rev_core_data)
        '2.1.1 法令の改定履歴であれば、改正処理を行う
        '現行及び改正後の内容をリスト化する
        m_ori_law_list = m_rev_core_data.m_byla_tbl_list(0).NowAttachedTable.LawParts
        m_rev_law_list = m_rev_core_data.m_byla_tbl_list(0).RevAttachedTable.LawParts

        ' When the flag is off, renewLaw is called only for its effects on the parts, and its
        ' returned container is not kept. Both branches handle the current side first with True
        ' and the revised side with False.
        If (m_rev_core_data Is Nothing) OrElse (Not m_rev_core_data.m_is_doc_diff) Then
            ' 現行および改定後の法令の内容をリスト化する
            renewLaw(m_rev_core_data.m_byla_tbl_list(0).NowAttachedTable, True)
            renewLaw(m_rev_core_data.m_byla_tbl_list(0).RevAttachedTable, False)
        Else
            ' 文書改正時は表要素を行に再設定して、各処理を行うようにする
            ' 不要なデータを削除する
            [Structure].TableCellUtils.redrawCellsToRows(m_rev_core_data.m_byla_tbl_list(0).NowAttachedTable.LawParts, True)
            [Structure].TableCellUtils.redrawCellsToRows(m_rev_core_data.m_byla_tbl_list(0).RevAttachedTable.LawParts, False)
        End If

        ' 2.1.2 不要な空行や表を削除する
        ' 不要な表を削除する
        clsATData.RemoveBlankTable(m_ori_law_list)
        ' Blank tables are removed before relations, sort numbers and index renumbering, so those
        ' later steps work only on the tables that remain.
        clsATData.RemoveBlankTable(m_rev_law_list)

        ' 2.1.3 関連する法令データを処理する
        ' [表]関係の法令データを設定する
        ' 改正前
        clsATData.renewTableRelation(m_ori_law_list)
        ' 改正後
        clsATData.renewTableRelation(m_rev_law_list)

        ' 2.1.3.1 整理用矢印および挿入文字列を設定する為の一時ソート番号を追加する
        ' 改正前
        clsATData.setSort(m_ori_law_list)
        ' 改正後
        clsATData.setSort(m_rev_law_list)

        ' 2.1.3.2 条文中のインデックスを連番に変更する
        ' 改正前
        clsATData.renewIndexSymbol(m_ori_law_list)
        ' 改正後
        clsATData.renewIndexSymbol(m_rev_law_list)
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 法令の内容情報を抽出する
    ''' </summary>
    ''' <param name="docLawData">一括法令のデータ</param>
    ''' <param name="isCurrentLaw">True:現行法令,False:改正後法令</param>
    ''' <returns>条文リスト</returns>
    ''' --------------------------------------------------------------------------------
    Public Function renewLaw(ByRef docLawData As [Structure].AttachedTableDtl,
                             ByVal isCurrentLaw As Boolean
                            ) As [Structure].LawPart
        ' 条文の設定を行う
        '追加行:20120410 start
        '結果の条文フォルダー
        Dim newLaws As [Structure].LawPart = Nothing
        '構造法令データ
        Dim oneData As [Structure].LawPart = Nothing
        'register one data
        newLaws = New [Structure].LawPart
        ' The container is typed as an article whose index kind is a table index, with the table's
        ' index content used as both its index text and its content.
        newLaws.m_ctxt_type = ContextType.Joubun ' "条"
        newLaws.m_indx_type = LawEditor.FrameWork.Com.LawPartType.TableIndex
        '表のインデックスを設定する
        newLaws.m_indx_else = docLawData.IdxCont
        newLaws.m_ctxt_cont = docLawData.IdxCont

        '設定位置を新たに追加する
        newLaws.m_is_curr = isCurrentLaw
        oneData = New [Structure].LawPart
        'register  lawpart data
        Dim i As Integer
        For i = 0 To docLawData.LawParts.Count - 1
            oneData = docLawData.LawParts(i)
            ' Every part gets a sort number in list order starting at 2, whether or not it is
            ' adopted below. For example, the parts at positions 0, 1 and 2 get 2, 3 and 4.
            oneData.m_sort_indx = i + 2

            '着目ノードとして使用する
            If oneData.m_pppp_lawi Is Nothing Then
                '表のインデックスがNothingでない場合
                If Not docLawData.IdxPosition Is Nothing Then
                    ' The table's position is copied onto the container each time a parentless
                    ' part is found, always with the same values. If the table has no position,
                    ' the container's position fields keep whatever the LawPart constructor gave
                    ' them.
                    newLaws.m_pos_list = docLawData.IdxPosition.List
                    newLaws.m_pos_para = docLawData.IdxPosition.Para
                    newLaws.m_pos_posi = docLawData.IdxPosition.Pos
                End If

                ' Only parts without a parent are adopted, so a part already attached elsewhere
                ' keeps its parent and is not added to this container's children.
                oneData.m_pppp_lawi = newLaws
                newLaws.m_child_list.Add(oneData)
            End If
        Next
        ' 行の要素に変更する
        [Structure].TableCellUtils.redrawCellsToRows(newLaws.m_child_list, isCurrentLaw)

        ' Returns the container, whose children are the adopted parts after the cell-to-row
        ' redraw.
        Return newLaws
        '追加行:20120410 end
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 文書改正を実施する
    ''' </summary>
    ''' <param name="revResultDataList">操作リスト</param>
    ''' --------------------------------------------------------------------------------
    Public Overrides Sub postProcess(
        ByVal revResultDataList As List(Of [Structure].RevCommandGroup),
        Optional ByVal isOperateInCommand As Boolean = True
        )
        ' 3.1 リスト操作を行うディスクリプター(オブジェクト)を生成する
        ' 以前のデータ
        Dim clsDescriptor As CommandDescriptor = Nothing
        ' The descriptor works from m_ori_law_list as left by preProcess, together with the
        ' supplied command groups. If preProcess was not run or returned early, the list is
        ' whatever the field holds, which is empty by default.
        clsDescriptor = New CommandDescriptor(m_rev_core_data, revResultDataList, m_ori_law_list)

        ' 3.2 差分表示に関する処理を実行する
        ' -.ディスクリプタのparseDiffメソッドを呼び出す
        clsDescriptor.parseDiff()
    End Sub
End Class
