' Builds the leading index text of a revision command, which says where in a law document a change
' sits, and returns it with leading whitespace trimmed. The constructor stores the comparison
' context in fields. getIndexDesc sends non-article parts to makesEmpTableCommand when
' m_is_prsl_comp is set, and everything else to getDiffIndexDesc. getDiffIndexDesc finds a
' matching index part against lastLaw, optionally adds a "same as" lead, picks a table or parent
' part to anchor on, and passes the pieces to inherited helpers. It overwrites the fields pLaw and
' skipSameLawDesc, and makesEmpTableCommand overwrites isEmpCompConnect, so a second call on the
' same instance can start from changed state.
Imports LawEditor.Biz.Structure
Imports System.Threading


Partial Public Class ATFMIndexDescriptor
    Inherits ICommonIndexDescriptor

    ''' <summary>
    ''' Read only to get its m_rev_indi_sbr text, so that a "(종전의 …)" suffix already written in that
    ''' group is not added again.
    ''' </summary>
    Private lastRevGroup As RevCommandGroup
    ''' <summary>
    ''' The part being described. getDiffIndexDesc may replace it with its connected part, and that
    ''' change stays in the field after the call returns.
    ''' </summary>
    Private pLaw As LawPart
    ''' <summary>
    ''' Position of the current part in its run. getDiffIndexDesc uses pIdx &gt; 0 to omit repeated
    ''' siblings, and makesEmpTableCommand compares pIdx with 0 and with total.
    ''' </summary>
    Private pIdx As Integer
    ''' <summary>
    ''' Run length compared against pIdx. When pIdx &gt;= total on a creation with earlier text
    ''' present, an InnerSelect marker is appended.
    ''' </summary>
    Private total As Integer
    ''' <summary>
    ''' The part handled before pLaw, used to find a shared index. Nothing means there is no
    ''' predecessor, and several branches then fall back to root or own-index text.
    ''' </summary>
    Private lastLaw As LawPart
    Private revision_type As FrameWork.Com.LawRevPartType
    Private revision_area As FrameWork.Com.LawRevPartArea
    ''' <summary>
    ''' When set, the "same as" lead and the upper-index block are suppressed. getDiffIndexDesc
    ''' clears it when the matched part gives an empty abbreviation, so later steps and later calls
    ''' see False.
    ''' </summary>
    Private skipSameLawDesc As Boolean
    ''' <summary>
    ''' Consulted only when deciding whether a newly created article that matches lastLaw is
    ''' replaced by its parent.
    ''' </summary>
    Private hasMultiLastLaw As Boolean
    ''' <summary>
    ''' Set from the isEmpCompare constructor argument. When True, non-article parts go to
    ''' makesEmpTableCommand instead of getDiffIndexDesc.
    ''' </summary>
    Private m_is_prsl_comp As Boolean
    ''' <summary>
    ''' Chooses between the table-view branches and the article-view branches in getDiffIndexDesc.
    ''' </summary>
    Private viewType As FrameWork.Com.LawViewType

    ''' <summary>
    ''' Overwritten by makesEmpTableCommand. It is False for side-line or dockey revisions and for
    ''' row titles ending in 계, and True otherwise.
    ''' </summary>
    Private isEmpCompConnect As Boolean

    ''' <summary>
    ''' Copies every argument into its matching field without validation. Null parts are accepted
    ''' here, and only the methods below check or dereference them.
    ''' </summary>
    Public Sub New(ByVal lastRevGroup As RevCommandGroup, ByVal pLaw As LawPart, ByVal pIdx As Integer, ByVal total As Integer, ByVal lastLaw As LawPart, ByVal revision_type As FrameWork.Com.LawRevPartType, ByVal revision_area As FrameWork.Com.LawRevPartArea, ByVal skipSameLawDesc As Boolean, ByVal hasMultiLastLaw As Boolean, ByVal isEmpCompare As Boolean, ByVal viewType As FrameWork.Com.LawViewType, ByVal isEmpCompConnect As Boolean)
        Me.lastRevGroup = lastRevGroup
        Me.pLaw = pLaw
        Me.pIdx = pIdx
        Me.total = total
        Me.lastLaw = lastLaw
        Me.revision_type = revision_type
        Me.revision_area = revision_area
        Me.skipSameLawDesc = skipSameLawDesc
        Me.hasMultiLastLaw = hasMultiLastLaw
        Me.m_is_prsl_comp = isEmpCompare
        Me.viewType = viewType

        Me.isEmpCompConnect = isEmpCompConnect
        viewType = FrameWork.Com.LawViewType.TBL_VIEW
    End Sub

    ''' <summary>
    ''' The DirectCast to LawPartDtl runs only when m_is_prsl_comp is True, because AndAlso
    ''' short-circuits. In that mode pLaw must be a LawPartDtl, or the cast throws.
    ''' </summary>
    Public Overrides Function getIndexDesc() As String
        '인별 비교인 경우 현재 인덱스가 조문인 경우에만 처리(다른 인덱스는 표 비교와 무관함)
        If m_is_prsl_comp AndAlso DirectCast(pLaw, LawPartDtl).m_indx_type <> FrameWork.Com.LawPartType.JO Then
            Return makesEmpTableCommand(pLaw, pIdx, total, lastLaw, revision_type)
        Else
            Return getDiffIndexDesc()
        End If

    End Function

    ''' <summary>
    ''' Works in stages. It finds a matching index part (iSameIdxLaw) and may adjust it up the tree,
    ''' optionally writes a "same as" lead, chooses a table or parent anchor (SameMoveTablePart),
    ''' and adds an upper index. It then sets maxIdx from the anchor's depth, lets
    ''' getCreationCommand act, builds iSkipType, and joins the two strings.
    ''' </summary>
    Public Function getDiffIndexDesc() As String
        ' Starts at 0 and is given to findSameIndex and to the getUpperIndexDesc calls. After an
        ' anchor is chosen it is reset to that anchor's parent-list count.
        Dim maxIdx As Integer = 0
        Dim iSameIdxLaw As LawPart = Nothing
        Dim idxDesc, iUpperIndx As String
        ' True by default. It is False for a dockey revision, or for an end-title difference with
        ' no area. It is passed through to every index-description call below.
        Dim beforeDockey As Boolean = True
        Dim preLawProp As DiffProps = Nothing
        Dim SameMoveTablePart As LawPart = Nothing
        Dim lastIndex As String = ""
        Try
            If revision_type = FrameWork.Com.LawRevPartType.REVISION_DOCKEY Then
                beforeDockey = False
            End If
            If revision_type = FrameWork.Com.LawRevPartType.END_TITLE_DIFF AndAlso revision_area = FrameWork.Com.LawRevPartArea.NONE Then
                beforeDockey = False
            End If

            ' A root part on a string-line revision is replaced by its connected counterpart. This
            ' assigns the field, so later code and any later call work on the connected part.
            If pLaw.m_pppp_lawi Is Nothing AndAlso revision_type = FrameWork.Com.LawRevPartType.REVISION_STR_LINE Then
                pLaw = pLaw.m_conn_lawi
            End If
            If lastLaw IsNot Nothing Then
                preLawProp = DiffUtils.getBeforeDiffProp(lastLaw, revision_type, revision_area, False)
                ' Finds the part in lastLaw's tree whose index matches pLaw. A Nothing result
                ' means no shared index, and no "same as" lead is written later.
                iSameIdxLaw = IndexParser.findSameIndex(pLaw, lastLaw, maxIdx)
                ' For a newly created article that matches pLaw on context and index type while
                ' several last parts exist, the match moves to its parent, or to Nothing at the
                ' root, so the new article itself is not cited as unchanged.
                If iSameIdxLaw IsNot Nothing AndAlso iSameIdxLaw.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(iSameIdxLaw, LawPartDtl).m_indx_type = DirectCast(pLaw, LawPartDtl).m_indx_type AndAlso DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.REVISION_CREATION) AndAlso hasMultiLastLaw Then
                    If iSameIdxLaw.m_pppp_lawi IsNot Nothing Then
                        iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                    Else
                        iSameIdxLaw = Nothing
                    End If
                Else
                    '원문의 개체와 비교할 조문의 개체가 같은 경우에도 정정문에
                    '원문인 경우 정정문의 상위 조문을 SAME...개체로 주지않는다.
                    If skipSameLawDesc AndAlso iSameIdxLaw IsNot Nothing Then
                        ' When same-law text is skipped, a created match that is lastLaw or pLaw
                        ' itself is too close to cite, so the parent is used instead.
                        If DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.REVISION_CREATION) Then
                            If iSameIdxLaw.Equals(lastLaw) OrElse iSameIdxLaw.Equals(pLaw) Then
                                iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                            End If
                        End If
                    End If
                End If
            End If

            ' A first chapter item whose index symbol is not printed has no visible number to
            ' cite, so the match moves one level up.
            If iSameIdxLaw IsNot Nothing AndAlso iSameIdxLaw.m_pppp_lawi IsNot Nothing Then
                If iSameIdxLaw.m_ctxt_type = LawCommonCd.ContextType.CHAPTER_CTXT AndAlso DirectCast(iSameIdxLaw, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG Then
                    If DirectCast(iSameIdxLaw, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(iSameIdxLaw, LawPartDtl).m_is_indx_symb_prn Then
                        iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                    End If
                End If
            End If

            '조 제목 [삭제]삭제 인 경우는 동일한 조문 개체로 주지않는다.
            If Not skipSameLawDesc AndAlso (DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.REVISION_CREATION) OrElse DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.INSERT) OrElse DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.SOJAE_DELETE)) Then
                ' An article match that has a parent and a connected part with an unprinted symbol
                ' is replaced by its parent.
                If iSameIdxLaw.m_pppp_lawi IsNot Nothing AndAlso DirectCast(iSameIdxLaw, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JO AndAlso iSameIdxLaw.m_conn_lawi IsNot Nothing AndAlso Not DirectCast(iSameIdxLaw.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn Then
                    '조문제목이 삭제 표시만된 조문인 경우 원문의 상위개체를 동일한 개체를 준다.
                    iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                ElseIf revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION AndAlso iSameIdxLaw IsNot Nothing Then
                    ' On a creation revision with matching index types, the match is dropped when
                    ' lastLaw, or its connected part, is itself created with pLaw's index. It is
                    ' also dropped when lastLaw or its connection is missing.
                    If DirectCast(pLaw, LawPartDtl).m_indx_type = DirectCast(iSameIdxLaw, LawPartDtl).m_indx_type Then
                        If lastLaw IsNot Nothing AndAlso lastLaw.m_conn_lawi IsNot Nothing Then
                            '같은 개체의 조문이 신설/개정된 조문일 경우
                            If (DiffUtils.hasDiffType(lastLaw, FrameWork.Com.LawRevPartType.REVISION_CREATION) AndAlso lastLaw.sameIndexAs(pLaw)) OrElse (DiffUtils.hasDiffType(lastLaw.m_conn_lawi, FrameWork.Com.LawRevPartType.REVISION_CREATION) AndAlso lastLaw.m_conn_lawi.sameIndexAs(pLaw)) Then
                                iSameIdxLaw = Nothing
                            End If
                        Else
                            'lastLaw 가 없으면 iSameIdxLaw는 신설 또는 개정인경우만 처리
                            iSameIdxLaw = Nothing
                        End If
                    End If

                End If
            End If
            ' The same unprinted-first-item lift as for chapters, here for article-context JO
            ' parts, done only when both pLaw and the match have parents.
            If iSameIdxLaw IsNot Nothing Then
                '조제목이 삭제표시됐지만 항 번호를 포함하는경우 조문을 찾음
                If pLaw.m_pppp_lawi IsNot Nothing AndAlso iSameIdxLaw.m_pppp_lawi IsNot Nothing Then
                    If iSameIdxLaw.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(iSameIdxLaw, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JO Then
                        If DirectCast(iSameIdxLaw, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(iSameIdxLaw, LawPartDtl).m_is_indx_symb_prn Then
                            iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                        End If
                    End If
                End If
                ' A creation revision gets no "same as" lead when there is no connected
                ' predecessor, or when the predecessor already has pLaw's index.
                Dim bSameLawDesc As Boolean = Not skipSameLawDesc
                If bSameLawDesc AndAlso revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION AndAlso (lastLaw Is Nothing OrElse lastLaw.m_conn_lawi Is Nothing OrElse lastLaw.sameIndexAs(pLaw)) Then
                    bSameLawDesc = False
                End If
                If bSameLawDesc Then
                    '현재조문과 원문조문이 같지 않은경우만
                    '조항호목중 같은 간격의 index면 상위 인덱스만 
                    '조문제목은 같지않으면 조문제목만 출력하고 
                    If pIdx > 0 AndAlso lastLaw IsNot Nothing AndAlso lastLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.Equals(lastLaw.m_pppp_lawi) AndAlso Not pLaw.Equals(lastLaw) Then
                        '상위 목록이 같고 개정 결과가 같은경우 생략
                    Else
                        'conn찾은 대상 조문 setting
                        Dim iConnLawi As LawPart = iSameIdxLaw
                        '경과규정은 innerDiff되서 taplae가 frmo이고 conn이 current다.
                        If Not iConnLawi.m_is_curr Then
                            ' A match that is not current is cited through its connected current
                            ' part, if it has one.
                            If iConnLawi.m_conn_lawi IsNot Nothing Then
                                iConnLawi = iConnLawi.m_conn_lawi
                            End If
                        End If
                        ' Starts from the abbreviated description of the cited part. A paragraph
                        ' (HANG) directly under an article or SOJAE is then cited by its parent's
                        ' abbreviation instead.
                        idxDesc = IndexParser.ITEM_TYPE_ABBR_DESC(iConnLawi)
                        '정정문 - A
                        '개정문 - A의   2. 한글 가나다   2. 부터 출력함 ㅜ.ㅡ;
                        '정정문이 개정문을 덮어씌운 형태

                        '13.04.30 - [2871] 개정문에서 조문제목의 공백이 출력되지 않아 보이지 않으는 것과 관련된 처리
                        If iConnLawi.m_ctxt_type = LawCommonCd.ContextType.HANG_CTXT Then
                            If iConnLawi.m_pppp_lawi IsNot Nothing Then
                                If iConnLawi.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT OrElse iConnLawi.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.SOJAE Then
                                    idxDesc = IndexParser.ITEM_TYPE_ABBR_DESC(iConnLawi.m_pppp_lawi)
                                End If
                            End If
                        End If
                        ' Stays empty unless the match is a creation. It is then built from the
                        ' former index of the connected part, or of the match itself when that
                        ' part is current or has no connection.
                        Dim editInnerDiffIndx As String = ""
                        '다른 권고안 주석에도 나오는 문장인경우 해당 주석을 작성하지 않음 
                        '정정문인경우만 다음 조문에 삭제부터 삽입까지 추가한다.
                        If DiffUtils.hasDiffType(iSameIdxLaw, FrameWork.Com.LawRevPartType.REVISION_CREATION) Then
                            If Not iSameIdxLaw.m_is_curr AndAlso iSameIdxLaw.m_conn_lawi IsNot Nothing Then
                                editInnerDiffIndx = "(종전의 " + IndexParser.getLawIndexDesc(iSameIdxLaw.m_conn_lawi, False, True).Trim + ")"
                            Else
                                editInnerDiffIndx = "(종전의 " + IndexParser.getLawIndexDesc(iSameIdxLaw, False, True).Trim + ")"
                            End If

                            ' The suffix is dropped when the group's text already contains it as a
                            ' substring. Example: if that text already includes the same "(종전의 …)"
                            ' phrase, only the plain "same as" lead is produced.
                            If lastRevGroup IsNot Nothing AndAlso lastRevGroup.m_rev_indi_sbr.ToString.IndexOf(editInnerDiffIndx) >= 0 Then
                                editInnerDiffIndx = ""
                            End If
                        End If
                        ' The result is SameAs, a space, the abbreviation, the suffix and a
                        ' trailing space. An empty abbreviation clears the skip field instead, so
                        ' the upper-index block below runs in its place.
                        If idxDesc.Trim.Length > 0 Then
                            '[정정-개정] => 추가되는 출력인지 확인
                            lastIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs & " " + idxDesc + editInnerDiffIndx + " "
                            'LAW 15491
                        Else
                            skipSameLawDesc = False
                        End If
                    End If

                End If
            End If
            ' Anchor selection runs only in table or article view. The three branches cover: pLaw
            ' inside a table, a change in a table area, and an ordinary paragraph with a parent.
            If viewType = FrameWork.Com.LawViewType.TBL_VIEW Or viewType = FrameWork.Com.LawViewType.JO_VIEW Then
                If TableCellUtils.hasTablePart(pLaw) Then
                    ' Runs only when the match is outside any table. The anchor becomes pLaw's
                    ' table, or the parent of its cell when pLaw is a first-row (m_item_sno 0)
                    ' table context nested in another table context.
                    If TableCellUtils.hasTablePart(iSameIdxLaw) = False Then
                        SameMoveTablePart = TableCellUtils.getTablePart(pLaw)

                        'hwp는 오른쪽에 테이블이 있는 경우에는 오른쪽 위에서 보내주기 때문에 왼쪽 표로 옮겨주어야한다.
                        Dim pParentCell As LawTbCell = TableCellUtils.getCellPart(pLaw)
                        If pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso DirectCast(pLaw, LawPartDtl).m_item_sno = 0 AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                            SameMoveTablePart = pParentCell.m_pppp_lawi
                        ElseIf revision_type = FrameWork.Com.LawRevPartType.REVISION_MOVE AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso pParentCell IsNot Nothing AndAlso DirectCast(pParentCell, LawPartDtl).m_item_sno > 0 Then
                            'TABLE_CTXT 인경우 이후에 오른쪽에서 맞추어 주기때문에 여기서는 SKIP한다.
                        End If
                    End If
                    '표의 제목, 서식
                ElseIf revision_area = FrameWork.Com.LawRevPartArea.TABLE_CAPTION OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_CELL OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_JOIN OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_ROW OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_FORM OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_IMAGE Then
                    '일반문단 
                    If iSameIdxLaw IsNot Nothing AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn Then
                    Else
                        ' A caption change anchors on pLaw's parent. Other table-area changes
                        ' anchor on pLaw itself, unless the parent is an unprinted first chapter
                        ' item and a match exists.
                        If pLaw.m_pppp_lawi IsNot Nothing AndAlso revision_area = FrameWork.Com.LawRevPartArea.TABLE_CAPTION Then
                            SameMoveTablePart = pLaw.m_pppp_lawi
                        Else
                            SameMoveTablePart = pLaw
                        End If
                    End If
                ElseIf Not pLaw.m_pppp_lawi Is Nothing Then
                    '표나 단락의 문단
                    If pLaw.m_pppp_lawi IsNot Nothing AndAlso DiffUtils.hasDiffType(pLaw.m_pppp_lawi, FrameWork.Com.LawRevPartType.REVISION_CREATION) AndAlso pLaw.m_pppp_lawi.m_is_curr AndAlso pLaw.m_pppp_lawi.m_conn_lawi IsNot Nothing Then
                        ' A parent that is newly created and current is replaced by its connected
                        ' part. Otherwise the anchor is the parent's table when it has one, or the
                        ' parent itself.
                        SameMoveTablePart = pLaw.m_pppp_lawi.m_conn_lawi
                    Else
                        If iSameIdxLaw IsNot Nothing AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn Then
                        Else
                            Dim pTableLaw As LawPart = pLaw.m_pppp_lawi
                            If TableCellUtils.hasTablePart(pTableLaw) Then
                                pTableLaw = TableCellUtils.getTablePart(pTableLaw)
                            End If
                            '표나 단락 자체가 신규 추가되거나 
                            'iSameIdxLaw가 null 이면 표 단락업는 문단 또는 표 단락과 연결된 문단은 무조건 출력
                            If iSameIdxLaw Is Nothing OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.INSERT, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.TABLE_FORM, Nothing) Then
                                SameMoveTablePart = pTableLaw
                            Else
                                SameMoveTablePart = pTableLaw
                            End If
                        End If
                    End If
                End If
            End If

            ' The upper index is computed only when the "same as" text is not suppressed, or was
            ' re-enabled above.
            If Not skipSameLawDesc Then
                iUpperIndx = ""
                If viewType = FrameWork.Com.LawViewType.TBL_VIEW Then
                    ' Runs in table view with no predecessor under a HANG or HO article-context
                    ' parent. The parent's own symbol is used, taken from its connected part when
                    ' the parent is current, and the parent becomes the anchor.
                    If iUpperIndx.Trim.Length = 0 AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso (DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.HANG Or DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.HO) AndAlso lastLaw Is Nothing Then
                        '만일 바로 상위가 항/호 이면 자신의 인덱스를 붙인다.
                        If pLaw.m_pppp_lawi.m_is_curr AndAlso pLaw.m_pppp_lawi.m_conn_lawi IsNot Nothing Then
                            iUpperIndx = DirectCast(pLaw.m_pppp_lawi.m_conn_lawi, LawPartDtl).m_indx_symb
                        ElseIf DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_symb IsNot Nothing Then
                            iUpperIndx = DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_symb.Trim + " "
                        End If
                        SameMoveTablePart = pLaw.m_pppp_lawi
                    ElseIf TableCellUtils.hasTablePart(pLaw) Then
                        iUpperIndx = IndexParser.getUpperIndexDesc(SameMoveTablePart, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, False)
                    Else
                        ' The sixth argument to getUpperIndexDesc is False only when the match
                        ' carries a difference in area NONE, and True in the other table-view
                        ' cases.
                        If DiffUtils.hasDiffArea(iSameIdxLaw, FrameWork.Com.LawRevPartArea.NONE) Then
                            iUpperIndx = IndexParser.getUpperIndexDesc(SameMoveTablePart, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, False, beforeDockey, False)
                        Else
                            iUpperIndx = IndexParser.getUpperIndexDesc(SameMoveTablePart, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, False)
                        End If
                    End If
                Else
                    ' In article view, table-area changes take the upper index from the anchor
                    ' chosen above. The caption and non-caption calls use the same arguments.
                    If revision_area = FrameWork.Com.LawRevPartArea.TABLE_CAPTION OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_CELL OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_JOIN OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_ROW OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_FORM OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_IMAGE Then
                        '일반문단 
                        If iSameIdxLaw IsNot Nothing AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn Then
                        Else
                            If pLaw.m_pppp_lawi IsNot Nothing AndAlso revision_area = FrameWork.Com.LawRevPartArea.TABLE_CAPTION Then
                                iUpperIndx = IndexParser.getUpperIndexDesc(SameMoveTablePart, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, False).Trim
                            Else
                                iUpperIndx = IndexParser.getUpperIndexDesc(SameMoveTablePart, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, False).Trim
                            End If

                        End If
                    ElseIf Not pLaw.m_pppp_lawi Is Nothing Then
                        '표나 단락의 문단
                        If pLaw.m_pppp_lawi IsNot Nothing AndAlso DiffUtils.hasDiffType(pLaw.m_pppp_lawi, FrameWork.Com.LawRevPartType.REVISION_CREATION) AndAlso pLaw.m_pppp_lawi.m_is_curr AndAlso pLaw.m_pppp_lawi.m_conn_lawi IsNot Nothing Then
                            ' A newly created current parent is described through its connected
                            ' part, with both flag arguments fixed to True.
                            iUpperIndx = IndexParser.getUpperIndexDesc(pLaw.m_pppp_lawi.m_conn_lawi, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, True, False).Trim
                        Else
                            '조문제목 
                            If iSameIdxLaw IsNot Nothing AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG AndAlso DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_item_mno = 1 AndAlso Not DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn Then
                            Else
                                Dim pTableLaw As LawPart = pLaw.m_pppp_lawi
                                If TableCellUtils.hasTablePart(pTableLaw) Then
                                    pTableLaw = TableCellUtils.getTablePart(pTableLaw)
                                End If
                                '표나 단락 자체가 신규 추가되거나 
                                'iSameIdxLaw가 null 이면 표 단락업는 문단 또는 표 단락과 연결된 문단은 무조건 출력
                                If iSameIdxLaw Is Nothing OrElse (pTableLaw.m_ctxt_type = LawCommonCd.ContextType.BAN_PARAGRAPH_CTXT AndAlso DirectCast(pTableLaw, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.BAN_PARAGRAPH) OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.INSERT, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse DiffUtils.hasDiffType(pLaw, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.TABLE_FORM, Nothing) Then
                                    iUpperIndx = IndexParser.getUpperIndexDesc(pTableLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, True, False).Trim
                                Else
                                    iUpperIndx = IndexParser.getUpperIndexDesc(pTableLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, False, True, False).Trim
                                End If
                                If iUpperIndx.Trim.Length > 0 Then
                                    iSameIdxLaw = pTableLaw
                                End If
                            End If
                        End If
                    End If
                End If
                '상위 인덱스가 처리끝난후 같은 상위 조문과 비교
                If lastIndex IsNot Nothing AndAlso lastIndex.Trim.Length > 0 Then
                    lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " "
                End If
                lastIndex += iUpperIndx
                '정정-00/00가 추가되어도 정정의 다음 조문은 이부분을 처리해여하는 경우도 있음 아래와 같은 경우 처리
                '제10조(사용료 개정) 등록원은 「등록령」이나 「증기용 및 관공용 등의 등록수수료규칙」(재무부령 제347호) 제2조에서 정한 바에 의하며, 부칙 제4조에 특례로서 정한 바에 의한다.
                ' => 제10조(사용료 개정) 등록원은 「개정등록령」이나 「증기용 및 관공용 등의 등록수수료규칙」(재무부령 제347호) 제2조에서 정한 바에 의하며, 부칙 제4조에 특례로서 정한 바에 의한다.
                If pLaw.m_pppp_lawi IsNot Nothing AndAlso ((Not pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT) Or DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.HANG Or DirectCast(pLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.HO) Then
                    lastIndex = lastIndex.Trim + " "
                End If

            End If
            If SameMoveTablePart IsNot Nothing Then
                ' Prefers the deeper part. Example: a match with 2 ancestors loses to a table
                ' anchor with 3, while a match with 3 or more is kept.
                If iSameIdxLaw Is Nothing OrElse iSameIdxLaw.getParentLawList(False, True).Count < SameMoveTablePart.getParentLawList(False, True).Count Then
                    iSameIdxLaw = SameMoveTablePart
                End If
            End If
            ' maxIdx becomes the ancestor count of the final match, which the creation and
            ' skip-type steps read.
            If iSameIdxLaw IsNot Nothing Then
                Dim iParentLawList As List(Of LawPart)
                iParentLawList = iSameIdxLaw.getParentLawList(False, True)
                If iParentLawList IsNot Nothing Then
                    maxIdx = iParentLawList.Count
                End If
            End If

            '정정문을 만들어야 하나?
            getCreationCommand(lastIndex, pLaw, revision_type, revision_area, viewType, beforeDockey, iSameIdxLaw, maxIdx, skipSameLawDesc)

            ' With no predecessor, a table part inside pLaw replaces the match, so the skip text
            ' is measured against the table.
            If lastLaw Is Nothing AndAlso TableCellUtils.hasTablePart(pLaw) Then
                iSameIdxLaw = TableCellUtils.getTablePart(pLaw)
            End If

            ' A form-area change uses a fixed label, and a title change on item number 0 uses
            ' another. All other cases derive iSkipType from the index tree.
            Dim iSkipType As String = ""
            If revision_area = FrameWork.Com.LawRevPartArea.TABLE_FORM Then
                iSkipType = "표"
            ElseIf revision_area = FrameWork.Com.LawRevPartArea.TABLE_TITLE AndAlso DirectCast(pLaw, LawPartDtl).m_item_mno = 0 Then
                iSkipType = "표의 제목"
            Else
                Dim hasTableAll As Boolean = False
                ' Detects a row insert in table view whose only word change equals the joined text
                ' of the non-table children. Current children give their own text and others give
                ' their connected part's text. Such a row then counts as fully added.
                If viewType = FrameWork.Com.LawViewType.TBL_VIEW AndAlso revision_type = FrameWork.Com.LawRevPartType.TBL_ROW_INSERT AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                    Dim lawAllStr As String = ""
                    '행삽입인 경우 테이블 포함하는 문단의 자구가 전체 추가되면 "행추가" 문구는 제외한다.
                    If pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                        For Each Law As LawPart In pLaw.m_child_list
                            If Not Law.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                                If Law.m_is_curr Then
                                    lawAllStr = lawAllStr + Law.m_subl_chgw_list.Trim
                                ElseIf Law.m_conn_lawi IsNot Nothing Then
                                    lawAllStr = lawAllStr + Law.m_conn_lawi.m_subl_chgw_list.Trim
                                End If
                            End If
                        Next
                    End If
                    Dim prop As DiffProps = DiffUtils.getDiffProp(pLaw, FrameWork.Com.LawRevPartType.TBL_ROW_INSERT, FrameWork.Com.LawRevPartArea.TABLE_ROW, False)
                    If prop IsNot Nothing AndAlso prop.wordChangeList IsNot Nothing AndAlso prop.wordChangeList.Count = 1 AndAlso lawAllStr.Trim.Length > 0 AndAlso lawAllStr.Trim.Equals(prop.wordChangeList.Item(0).m_curr_data.Trim) Then
                        hasTableAll = True
                    End If
                End If
                '표 조문이거나 표 문단 
                'OR 하위 조문 첫번째 셀까지 조문으로 변경됐는데 상위 조문은 표에 포함되어 있는 경우 
                If viewType = FrameWork.Com.LawViewType.TBL_VIEW AndAlso pLaw.m_pppp_lawi IsNot Nothing AndAlso (pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Or pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT) AndAlso TableCellUtils.getChildCellCount(TableCellUtils.getParentCellLaw(pLaw, 0)) = 0 Then

                    If pLaw.Equals(iSameIdxLaw) = False Then
                        iSkipType = IndexParser.getUpperIndexDesc(pLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, True)
                    End If
                ElseIf viewType = FrameWork.Com.LawViewType.JO_VIEW AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT Then
                    '조문보기에서도 조문제목 있어야 할 경우 때문에  추가
                    iSkipType = IndexParser.getUpperIndexDesc(pLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, True)

                ElseIf viewType = FrameWork.Com.LawViewType.TBL_VIEW AndAlso Not pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso TableCellUtils.getCellPart(pLaw) Is Nothing AndAlso (revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION Or revision_type = FrameWork.Com.LawRevPartType.INSERT) Then
                    If Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_CELL AndAlso Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_JOIN AndAlso Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_ROW AndAlso Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_FORM AndAlso Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_IMAGE AndAlso Not revision_area = FrameWork.Com.LawRevPartArea.TABLE_TITLE Then
                        iSkipType = IndexParser.getLawIndexDesc(pLaw, beforeDockey, False).Trim
                    End If
                ElseIf Not iSameIdxLaw Is Nothing AndAlso Not iSameIdxLaw.m_pppp_lawi Is Nothing AndAlso iSameIdxLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso (revision_area = FrameWork.Com.LawRevPartArea.TABLE_CELL OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_JOIN OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_ROW OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_FORM OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_IMAGE OrElse revision_area = FrameWork.Com.LawRevPartArea.TABLE_TITLE) Then
                    If iSameIdxLaw.sameIndexAs(pLaw) AndAlso TableCellUtils.hasTablePart(pLaw) Then
                        iSameIdxLaw = iSameIdxLaw.m_pppp_lawi
                        maxIdx = iSameIdxLaw.getParentLawList(False, True).Count
                    End If
                    iSkipType = IndexParser.getUpperIndexDesc(pLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, True, beforeDockey, True)
                    '같은 상위 문단 생략
                ElseIf Not iSameIdxLaw Is Nothing AndAlso Not iSameIdxLaw.sameIndexAs(pLaw) Then
                    ' Parent titles are shown unless a first-row table part, or a cell part under
                    ' a table, rules them out. Within the long condition below, AndAlso binds
                    ' tighter than OrElse, giving two alternatives.
                    Dim bShowPArentTitleContents As Boolean = True
                    If TableCellUtils.hasTablePart(pLaw) Then
                        Dim pTable As LawTb = TableCellUtils.getTablePart(pLaw)
                        ' Applies to a first-row table context whose table does not have exactly
                        ' two children. Titles stay shown when its first child is neither article
                        ' nor paragraph and the row is not fully added. They are hidden when there
                        ' is no title difference and the parent is not a TABLE_SEGEE.
                        If pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso DirectCast(pLaw, LawPartDtl).m_item_sno = 0 AndAlso pTable.m_child_list.Count <> 2 Then
                            If (pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 AndAlso Not (pLaw.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.JO_CTXT Or pLaw.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.HANG_CTXT)) AndAlso Not hasTableAll Then
                            ElseIf Not DiffUtils.hasDiffArea(pLaw, FrameWork.Com.LawRevPartArea.TABLE_TITLE) AndAlso Not pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_SEGEE Then
                                bShowPArentTitleContents = False
                            End If
                        ElseIf pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso TableCellUtils.getCellPart(pLaw) IsNot Nothing AndAlso DirectCast(TableCellUtils.getCellPart(pLaw), LawPartDtl).m_item_sno = 0 OrElse (pLaw.m_pppp_lawi IsNot Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso TableCellUtils.getChildCellCount(pLaw) > 1) Then
                            If Not pLaw.m_ctxt_type = LawCommonCd.ContextType.JO_CTXT AndAlso Not pLaw.m_ctxt_type = LawCommonCd.ContextType.HANG_CTXT Then
                                bShowPArentTitleContents = False
                            End If
                        End If
                    End If

                    iSkipType = IndexParser.getUpperIndexDesc(pLaw, revision_type, iSameIdxLaw, maxIdx, LawCommonCd.ContextType.HANG_CTXT, bShowPArentTitleContents, beforeDockey, True)
                ElseIf pLaw.m_pppp_lawi Is Nothing AndAlso iSameIdxLaw Is Nothing Then
                    '상위조문이 없는 조문인 경우만!
                    iSkipType = IndexParser.getLawIndexDesc(pLaw, beforeDockey, False).Trim
                End If
            End If
            ' Line breaks in the skip text are turned into spaces and the result is passed through
            ' TrimDblSpace, so it stays on one line.
            If iSkipType.Contains(vbNewLine) Then
                iSkipType = FrameWork.Com.UtilString.TrimDblSpace(iSkipType.Replace(vbNewLine, " "))

            End If
            ' A table-context part in area NONE that still has no skip text falls back to its own
            ' index, with both flags False.
            If iSkipType.Trim.Length = 0 And pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT And revision_area = FrameWork.Com.LawRevPartArea.NONE Then
                iSkipType = IndexParser.getLawIndexDesc(pLaw, False, False).Trim
            End If
            ' Combines the lead in lastIndex with the skip text through the inherited helper
            ' before the optional extra command is added.
            conjuctionCommandIndexes(lastIndex, iSkipType)
            '최초 개정이며 첫문장에 정정문 설정
            '정정-개정은 처리후 변경 amttype을 생성함 
            If Not pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT And (Not revision_area = FrameWork.Com.LawRevPartArea.NONE Or revision_type = FrameWork.Com.LawRevPartType.REVISION_ORDER) Then
                getAdditionalExraCommand(pLaw, lastIndex, revision_type, revision_area, viewType)
            End If

        Catch thex As ThreadAbortException
        Catch thix As ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions are caught without rethrowing, and control
            ' falls through to the return. Any other exception is rethrown to the caller.
            Throw ex
        End Try
        ' Leading whitespace is trimmed, since the lead or the skip text may start with a space.
        Return FrameWork.Com.UtilString.TrimLeft(lastIndex)
    End Function

    ''' <summary>
    ''' 도입문의 정정문 작성 구조
    ''' [개체/항순번제외]해당사항없다. 표 년번 제목이 개정되다. <= 제10조(사용료)부터 존치하는 문단 또는 표외의 부분은 이전과 같다. 
    ''' 정정문 개정문
    ''' 마지막조문이 표로 끝나는 경우는 '같다'로 끝맺음 다음행에 존치
    ''' 정정문 개정문
    ''' </summary>
    ''' <remarks></remarks>
    Public Function makesEmpTableCommand(ByVal pLaw As LawPart, pIdx As Integer, total As Integer, ByVal lastLaw As LawPart, ByVal revision_type As FrameWork.Com.LawRevPartType) As String
        ' Parameters shadow the same-named fields, so this works only on the values passed in,
        ' which getIndexDesc takes from the fields. Any exception is logged, and the text built so
        ' far is returned.
        Dim lastIndex As String = ""
        Try
            '인별 비교
            Dim pEmpLaw As LawPart = pLaw
            ' Table branch: a part with no parent gives an empty result. Otherwise climb until the
            ' parent is a table context, or the part is a first-row (m_item_sno 0) table context
            ' under a table.
            If TableCellUtils.hasTablePart(pLaw) Then
                If pEmpLaw.m_pppp_lawi Is Nothing Then
                    Exit Try
                End If
                While (pEmpLaw IsNot Nothing AndAlso pEmpLaw.m_pppp_lawi IsNot Nothing)
                    ' The cast to LawTbCell runs only for table-context parts, which this branch
                    ' expects to be cells.
                    If pEmpLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT OrElse (pEmpLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT AndAlso DirectCast(pEmpLaw, LawTbCell).m_item_sno = 0 AndAlso pEmpLaw.m_pppp_lawi IsNot Nothing AndAlso pEmpLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT) Then
                        Exit While
                    End If
                    pEmpLaw = pEmpLaw.m_pppp_lawi
                End While

                If pEmpLaw IsNot Nothing Then

                    '유일한 지문인 경우
                    If lastLaw Is Nothing Then
                        Dim pLastLaw As LawPart = pLaw
                        '조따리 리는 경우
                        While pLastLaw IsNot Nothing
                            If pLastLaw.m_pppp_lawi Is Nothing Then
                                Exit While
                            End If
                            pLastLaw = pLastLaw.m_pppp_lawi
                        End While
                        lastIndex = IndexParser.getLawIndexDesc(pLastLaw, False, False)
                    End If
                    Dim hasPrevContent As Boolean = False
                    If lastIndex.Trim.Length > 0 Then
                        hasPrevContent = True
                    End If

                    ' On the first item of a move whose previous sibling is a table context, that
                    ' sibling's text and a NextPosition marker are appended.
                    If pIdx = 0 AndAlso revision_type = FrameWork.Com.LawRevPartType.REVISION_MOVE AndAlso pLaw.m_prev_lawi IsNot Nothing AndAlso pLaw.m_prev_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                        lastIndex = lastIndex + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pLaw.m_prev_lawi.m_subl_chgw_list))
                        lastIndex = lastIndex + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition
                    End If
                    'side에는 적용할 대상이 없음
                    Dim lawPrefixStr As String = ""
                    'Side에서도 직인 또는 직인 오른쪽끝위치를 줄 지 정해야 한다.
                    If (revision_type = FrameWork.Com.LawRevPartType.REVISION_DOCKEY OrElse revision_type = FrameWork.Com.LawRevPartType.REVISION_SIDE_LINE) Then
                        lawPrefixStr = Chr(-24144) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 0) + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pLaw.m_subl_chgw_list)) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 1) + Chr(-24143)
                        isEmpCompConnect = False

                    Else
                        ' Current parts are used as they are, and others are replaced by their
                        ' connected part when one exists. The row title is taken from the chosen
                        ' part, and a title ending in 계 clears the connection flag.
                        If pEmpLaw.m_is_curr Then
                        ElseIf pEmpLaw.m_conn_lawi IsNot Nothing Then
                            pEmpLaw = pEmpLaw.m_conn_lawi
                        End If
                        '정정문 구문을 생성.
                        Dim hasAll As Boolean = False
                        lawPrefixStr = TableCellUtils.getRowTitileContents(pEmpLaw, hasAll)
                        If lawPrefixStr.Trim.EndsWith("계") Then
                            isEmpCompConnect = False
                        Else
                            isEmpCompConnect = True
                        End If
                    End If
                    If lawPrefixStr.Trim.Length > 0 Then
                        lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " " + lawPrefixStr
                    End If

                    ' Example: with earlier text present, pIdx 3 and total 3 on a creation, an
                    ' InnerSelect marker ends the text. When pIdx 2 is below total 3, nothing is
                    ' added.
                    If hasPrevContent And revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION And pIdx >= total Then
                        lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect + " "
                    End If
                End If
            Else
                ' Non-table branch: climb until the parent's index type is JANG. Every parent is
                ' cast to LawPartDtl, and a part with no parent gives an empty result.
                If pEmpLaw.m_pppp_lawi IsNot Nothing Then
                    While (pEmpLaw IsNot Nothing AndAlso pEmpLaw.m_pppp_lawi IsNot Nothing)
                        If DirectCast(pEmpLaw.m_pppp_lawi, LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.JANG Then
                            Exit While
                        End If
                        pEmpLaw = pEmpLaw.m_pppp_lawi
                    End While

                    If pEmpLaw IsNot Nothing Then

                        '유일한 지문인 경우
                        If lastLaw Is Nothing Then
                            Dim pLastLaw As LawPart = pLaw
                            '조따리 리는 경우
                            While pLastLaw IsNot Nothing
                                If pLastLaw.m_pppp_lawi Is Nothing Then
                                    Exit While
                                End If
                                pLastLaw = pLastLaw.m_pppp_lawi
                            End While
                            lastIndex = IndexParser.getLawIndexDesc(pLastLaw, False, False)
                        End If
                        Dim hasPrevContent As Boolean = False
                        If lastIndex.Trim.Length > 0 Then
                            hasPrevContent = True
                        End If
                        ' On the first item of a move, the backward scan skips siblings that carry
                        ' both SOJAE_DELETE diffs, in area NONE and in TABLE_CELL. It stops at the
                        ' first sibling lacking either, and gives up after 22 siblings.
                        If pIdx = 0 AndAlso revision_type = FrameWork.Com.LawRevPartType.REVISION_MOVE Then
                            'dk삭제 행의 다른 문단의 첫번째 또는 마지막 행(5개 이내) 행중에 부속 문단은 없어야하며 셀에"지문"의 갯수가 같은지
                            '상위 10개 행찾아 있으면 addMessage(형식으로 통합검색)
                            Dim pPrevRowPart As LawPart = pLaw.m_prev_lawi
                            Dim i As Integer = 0
                            While pPrevRowPart IsNot Nothing
                                '표 부속 문단이 아니고 표의 첫번째 행인 경우만 바로 앞에 "통합"문자열
                                If Not DiffUtils.hasDiffType(pPrevRowPart, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse Not DiffUtils.hasDiffType(pPrevRowPart, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.TABLE_CELL, Nothing) Then
                                    Exit While
                                End If
                                ' i counts skipped siblings. The sibling reached after 21 skips is
                                ' the last one checked, and it is kept only if it lacks one of the
                                ' two diffs.
                                If i > 20 Then
                                    pPrevRowPart = Nothing
                                    Exit While
                                End If
                                i = i + 1
                                pPrevRowPart = pPrevRowPart.m_prev_lawi
                            End While
                            '표의 첫번째 행이면서 이후에 행이 가변형으로 여러행이 선언되는 경우에만 다음 라인하여야 한다. 붙는 경우 "통합"이라는 문자열이 정정문에 없다고 생각했는데 있다. 
                            If pPrevRowPart IsNot Nothing Then
                                ' When the progenitor has its m_is_prsl_comp flag set, the found
                                ' sibling's text is used whatever its context. Otherwise it is
                                ' used only when it is a table context.
                                If pLaw.getProgenitor.m_is_prsl_comp Then
                                    lastIndex = lastIndex + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pPrevRowPart.m_subl_chgw_list))
                                    lastIndex = lastIndex + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition
                                ElseIf pPrevRowPart.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                                    lastIndex = lastIndex + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pPrevRowPart.m_subl_chgw_list))
                                    lastIndex = lastIndex + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition
                                End If

                            Else
                                ' Runs only when the backward scan found nothing. It repeats the
                                ' same scan on following siblings and appends a PrePosition marker
                                ' instead of NextPosition.
                                Dim pNextRowPart As LawPart = pLaw.m_next_lawi
                                i = 0
                                While pNextRowPart IsNot Nothing
                                    '표 부속 문단이 아니고 표의 첫번째 행인 경우만 바로 앞에 "통합"문자열
                                    If Not DiffUtils.hasDiffType(pNextRowPart, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.NONE, Nothing) OrElse Not DiffUtils.hasDiffType(pNextRowPart, FrameWork.Com.LawRevPartType.SOJAE_DELETE, FrameWork.Com.LawRevPartArea.TABLE_CELL, Nothing) Then
                                        Exit While
                                    End If
                                    If i > 20 Then
                                        pNextRowPart = Nothing
                                        Exit While
                                    End If
                                    i = i + 1
                                    pNextRowPart = pNextRowPart.m_next_lawi
                                End While
                                If pNextRowPart IsNot Nothing Then
                                    '표 부속 문단일 경우 다음행
                                    If pLaw.getProgenitor.m_is_prsl_comp Then
                                        lastIndex = lastIndex + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pNextRowPart.m_subl_chgw_list))
                                        lastIndex = lastIndex + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition
                                    ElseIf pNextRowPart.m_ctxt_type = LawCommonCd.ContextType.TABLE_CTXT Then
                                        lastIndex = lastIndex + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pNextRowPart.m_subl_chgw_list))
                                        lastIndex = lastIndex + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition
                                    End If

                                End If
                            End If
                        End If
                        Dim lawPrefixStr As String = ""
                        'Side에서도 적정 오른쪽끝위치를 줄 지 정해야 한다.
                        If (revision_type = FrameWork.Com.LawRevPartType.REVISION_DOCKEY OrElse revision_type = FrameWork.Com.LawRevPartType.REVISION_SIDE_LINE) Then
                            If pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                                lawPrefixStr = Chr(-24144) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 0) + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(pLaw.m_subl_chgw_list)) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 1) + Chr(-24143)

                            Else
                                lawPrefixStr = Chr(-24144) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 0) + FrameWork.Com.UtilString.TrimDblSpace(FrameWork.Com.UtilString.TrimAll(DirectCast(pLaw, LawPartDtl).m_ctxt_cont)) + FrameWork.Com.RevisionResouce.REV_MARKTAG_PAIR(5, 1) + Chr(-24143)
                            End If
                            isEmpCompConnect = False
                        Else
                            If pEmpLaw.m_is_curr Then
                            ElseIf pEmpLaw.m_conn_lawi IsNot Nothing Then
                                pEmpLaw = pEmpLaw.m_conn_lawi
                            End If

                            '정정문 구문을 생성.
                            Dim hasAll As Boolean = False
                            lawPrefixStr = TableCellUtils.getRowTitileContents(pEmpLaw, hasAll)
                            If lawPrefixStr.Trim.EndsWith("계") Then
                                isEmpCompConnect = False
                            Else
                                isEmpCompConnect = True
                            End If
                        End If
                        If lawPrefixStr.Trim.Length > 0 Then
                            ' For the first created item with no predecessor but with root text,
                            ' an InnerSelect marker separates that text from the row prefix.
                            If lastLaw Is Nothing AndAlso pIdx = 0 AndAlso revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION AndAlso lastIndex.Trim.Length > 0 Then
                                lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect + " "
                            End If
                            lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " " + lawPrefixStr.Trim
                        End If

                        If hasPrevContent And revision_type = FrameWork.Com.LawRevPartType.REVISION_CREATION And pIdx >= total Then
                            lastIndex = FrameWork.Com.UtilString.TrimRight(lastIndex) + " " + FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect + " "
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures are only logged, so the caller receives whatever text was built before the
            ' exception.
            FrameWork.Com.UtilLog.DateLog(ex)
        End Try
        Return FrameWork.Com.UtilString.TrimLeft(lastIndex)
    End Function

End Class
