' Represents one node of a hierarchical law document, together with the state used when two
' versions of that document are compared side by side. A part links upward through m_pppp_lawi,
' downward through m_child_list, along its sequence through m_prev_lawi and m_next_lawi, and
' across to its counterpart in the other version through m_conn_lawi; m_is_curr marks which side
' the part sits on. Several navigation methods keep a history list while walking these links, so a
' cyclic link ends the walk instead of looping. sameIndexAs, compare, getSameLaw and getLawSeqNo
' use the links and numbering fields to match and order parts across versions. addDiff records
' DiffProps entries after pruning duplicates or covered entries, clears descendant diffs, flags
' ancestors and mirrors each entry to the counterpart. updateContents splits a part's text into a
' head and tail pieces, which the tail getters and addDiff's area handling then read.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.[Structure].View

''' <summary>
''' Serializable node type. Members such as m_ctxt_cont, m_indx_type, m_item_mno, m_item_sno,
''' m_indx_symb and m_indx_else are read here through the LawPartDtl base. Clone is a shallow
''' MemberwiseClone, so copies share lists and links with the source unless copyPartList replaces
''' them.
''' </summary>
<Serializable()> _
Public Class LawPart
    Inherits LawPartDtl
    Implements System.ICloneable

    ''' <summary>
    ''' Creates the util and the two lists, so code that reads m_child_list or m_user_indt_list
    ''' right after construction finds empty lists rather than Nothing. It then points the util back
    ''' at this part. m_diff_prop_list and m_word_prop_list are not created here; addDiff creates
    ''' m_diff_prop_list on first use.
    ''' </summary>
    Sub New()
        Me.m_law_util = New LawPartUtil
        Me.m_child_list = New System.Collections.Generic.List(Of LawPart)
        Me.m_user_indt_list = New List(Of UserIntent)
        Me.m_law_util.pLawPart = Me
    End Sub
    ''' <summary>
    ''' Marked NonSerialized, so serializing a part leaves this util out. A copy made by Clone
    ''' shares the same util, whose pLawPart still refers to the source part.
    ''' </summary>
    <NonSerialized()> _
    Public m_law_util As LawPartUtil

#Region " - 변수 - "
    ''' <summary>
    ''' Sequence position, read by getSameLaw and getLawSeqNo. compare subtracts the other part's
    ''' value from the position getLawSeqNo finds, so the gap between two such values becomes
    ''' compare's result.
    ''' </summary>
    Public Property m_sort_indx As Integer
    Public Property m_sort_reix As Integer
    Public Property m_is_top As Boolean
    Public Property m_item_levl As Integer
    Public Property m_pppp_lawi As LawPart
    ''' <summary>
    ''' Upward link. getParentIndexLaw, getProgenitor, getParentLawList, addDiff and
    ''' updateParentDiffStatus climb through it, and Nothing marks the top of the tree.
    ''' </summary>
    Public Property m_pppp_pjjg As LawPart
    ''' <summary>
    ''' Children in document order. appendChild keeps numbered index siblings ascending, and
    ''' getLastChildPart, getLastChildPartList and getLastPartStepList descend through the last
    ''' entry.
    ''' </summary>
    Public Property m_child_list As List(Of LawPart)
    ''' <summary>
    ''' Together with m_next_lawi, forms a sequence that getSameLaw and getLawSeqNo walk: first back
    ''' through m_prev_lawi to its start, then forward through m_next_lawi. clearDiff resets both
    ''' links to Nothing.
    ''' </summary>
    Public Property m_prev_lawi As LawPart
    Public Property m_next_lawi As LawPart
    Public Property m_ctxt_type As LawCommonCd.ContextType
    Public Property m_pos_posi As Integer
    Public Property m_pos_page As Integer
    Public Property m_pos_lnum As Integer
    Public Property m_rev_indi As RevCommandPart

    Public Property m_user_indt_list As List(Of UserIntent) 'source와의 연동되는 정보 및 intent 저장

    Public Property m_is_del As Boolean
    ''' <summary>
    ''' Side flag. containsIn, compare, hasChildLaw and addDiff compare it between parts to decide
    ''' whether to step across m_conn_lawi before comparing or recording.
    ''' </summary>
    Public Property m_is_curr As Boolean
    ''' <summary>
    ''' clearDiff keeps only children whose flag is True and removes the rest. Parts that should
    ''' survive a reset therefore need setExistInOriginal(True) applied beforehand.
    ''' </summary>
    Public Property m_is_exist_ori As Boolean = False
    Public Property m_has_conn As Boolean = False
    ''' <summary>
    ''' Counterpart in the other version. addDiff mirrors a new entry onto it when this part has
    ''' m_is_curr set. sameIndexAs, compare and getParentModifiedLawList accept or substitute it
    ''' when matching.
    ''' </summary>
    Public Property m_conn_lawi As LawPart

    Public Property m_word_prop_list As List(Of WordProps)
    ''' <summary>
    ''' Nothing until addDiff creates it. Entry order matters: addDiff picks an insertion point so
    ''' head-area entries come before tail-area ones. DEL_REVT, FULL_REVT, CURR_NUMB and MDFY_BEFR
    ''' over ALL go to the front.
    ''' </summary>
    Public Property m_diff_prop_list As List(Of DiffProps)
    ''' <summary>
    ''' True when updateContents produced at least one tail piece. When neither this part nor its
    ''' counterpart is split, addDiff widens a head or tail area to ALL, except for MDFY_BEFR and
    ''' MDFY_AFTR.
    ''' </summary>
    Public Property m_hdtl_split As Boolean
    ''' <summary>
    ''' Leading piece of the split text. updateContents marks it CONT_HEAD, or MTTR_HEAD once it
    ''' finds a piece starting with a DAN_START_WORDS pattern. hasPartText checks its type first.
    ''' </summary>
    Public Property m_frhd_data As TextSplitData = New TextSplitData
    ''' <summary>
    ''' Tail pieces in text order, rebuilt by updateContents. getTailData and getTailText read its
    ''' Count directly, so this initializer keeps a freshly built part from failing in them.
    ''' </summary>
    Public Property m_rrtl_list As List(Of TextSplitData) = New List(Of TextSplitData)
    Public Property m_subl_chgw_list As [String] = ""
    Public Property m_word_diff_rate As Double = 0.0
    ''' <summary>
    ''' Set by addDiff on the part and counterpart that receive an entry. removeChildRevision and
    ''' clearDiff set it back to False.
    ''' </summary>
    Public Property m_is_diff As Boolean = False
    Public Property m_is_page_indx As Boolean = False
    ''' <summary>
    ''' Set on every ancestor by updateParentDiffStatus when a descendant gets an entry. Cleared by
    ''' removeChildRevision, clearDiff and addDiff's whole-area branch.
    ''' </summary>
    Public Property m_has_child_diff As Boolean = False
    Public Property m_accur_rate As Double

    'LawTable
    Public Property m_is_tbl_cont As Boolean = False

    'LawTbCell
    Public Property m_tbl_id As [String] = ""
    Public Property m_tbl_row As Integer = -1
    Public Property m_tbl_col As Integer = -1

    'revision rank
    Public Property m_rank As Integer

    'error
    Public Property m_law_errr_data As LawError

    ''' <summary>
    ''' Tie-breaker for parts that share index type and numbers. sameIndexAs, compare, getSameLaw
    ''' and getLawSeqNo require it to be equal before treating two parts as the same position.
    ''' </summary>
    Public Property m_same_indx_ordr As Integer
    Public Property m_key_indi_pos As Integer
    '-- diff 전에 prss_step 관련
    Public Property m_is_prsl_comp As Boolean = False
    Public Property m_is_skip_comp As Boolean = False

    ''' <summary>
    ''' Serializes this part and, recursively through m_child_list, every descendant into nested
    ''' LawPart elements. Text fields go inside CDATA sections. Enum fields are written as their
    ''' integer values and Boolean fields as True or False through string concatenation, so a reader
    ''' must parse those forms back.
    ''' </summary>
    Public Function toXml() As String
        Dim rsp_xml As [String] = ""
        Dim as_xml As [String] = ""
        as_xml = vbNewLine & "<LawPart>"
        ' CType to Integer writes the enum's numeric value, not its name.
        as_xml += "<ContextType>" & CType(Me.m_ctxt_type, Integer) & "</ContextType>"

        as_xml += "<ContextContents><![CDATA[" & Me.m_ctxt_cont & "]]></ContextContents>"

        as_xml += "<IdxType>" & CType(Me.m_indx_type, Integer) & "</IdxType>"

        as_xml += "<IdxNo>" & Me.m_item_mno & "</IdxNo>"

        as_xml += "<IdxSubNo>" & Me.m_item_sno & "</IdxSubNo>"
        as_xml += "<IdxSymbol><![CDATA[" & Me.m_indx_symb & "]]></IdxSymbol>"
        as_xml += "<IdxSymbolDesc><![CDATA[" & Me.m_indx_symb_desc & "]]></IdxSymbolDesc>"

        ' Concatenating a Boolean yields the text True or False.
        as_xml += "<IdxSymbolPrintYN>" & Me.m_is_indx_symb_prn & "</IdxSymbolPrintYN>"

        as_xml += "<UnformalSymbolTypeDesc><![CDATA[" & Me.m_unfl_symb_desc & "]]></UnformalSymbolTypeDesc>"

        as_xml += "<NewCreatedYN>" & Me.m_is_new_yn & "</NewCreatedYN>"

        as_xml += "<IdxEtcCont><![CDATA[" & Me.m_indx_else & "]]></IdxEtcCont>"

        as_xml += "<nList>" & Me.m_pos_list & "</nList>"
        as_xml += "<nPara>" & Me.m_pos_para & "</nPara>"
        as_xml += "<nPage>" & Me.m_pos_page & "</nPage>"
        as_xml += "<nLine>" & Me.m_pos_lnum & "</nLine>"
        as_xml += "<nPos>" & Me.m_pos_posi & "</nPos>"

        as_xml = as_xml & "<LawContType>" & CType(Me.m_cont_type, Integer) & "</LawContType>"
        Dim rnge_cell_uppr_indx As [String] = ""
        ' Describes the enclosing index through IndexParser.getParentIndexDesc with False as the
        ' second argument. It is recomputed on each call rather than read from m_cell_uppr_indx.
        rnge_cell_uppr_indx = IndexParser.getParentIndexDesc(Me, False)
        as_xml = as_xml & "<CellUpperIndexDesc>" & rnge_cell_uppr_indx & "</CellUpperIndexDesc>"
        as_xml += vbNewLine & "<ChildPartList>"
        ' Each child writes its own complete LawPart element, so the output nests as deep as the
        ' tree.
        For Each rspLawItem As LawPart In Me.m_child_list
            as_xml += rspLawItem.toXml()
        Next
        as_xml += vbNewLine & "</ChildPartList>"
        as_xml += vbNewLine & "</LawPart>"
        rsp_xml = as_xml
        Return rsp_xml
    End Function


#End Region

#Region "제미나이 - 시작인덱스"

#Region " - 입력 변수 - "
    ''' <summary>
    ''' Read-only in effect: the setter discards its value. The getter returns the length of what
    ''' UtilString.getBlank returns for m_ctxt_cont with True; if that call yields two characters
    ''' for a text, the result is 2.
    ''' </summary>
    Public Property LetterStartIndex As Integer
        Get
            ' 원조 소스(m_ctxt_cont above)의 도메인 규칙에 맞춰 
            ' 앞에 빈 문자들을 없앰(trim()) 후 첫째자의 인덱스
            ' 반환
            Return LawEditor.FrameWork.Com.UtilString.getBlank(Me.m_ctxt_cont, True).Length
        End Get
        Set(value As Integer)
        End Set
    End Property
#End Region

#End Region

#Region " - 함수 - "


#Region "getParentIndex"
    ''' <summary>
    ''' Climbs from this part itself through m_pppp_lawi and returns the first part whose
    ''' m_indx_type equals the requested type, so a part of that type returns itself. Returns
    ''' Nothing when the top is reached without a match.
    ''' </summary>
    Public Function getParentIndexLaw(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType) As LawPart
        Dim rspLawItem As LawPart = Nothing

        Dim query As LawPart = Me
        Do
            If query.m_indx_type = innn_item_type Then
                rspLawItem = query
                Exit Do
            End If
            query = query.m_pppp_lawi
            If query Is Nothing Then Exit Do
        Loop

        Return rspLawItem
    End Function
#End Region

#Region "getRootLaw"
    ''' <summary>
    ''' Calls getParentLawList with its defaults: cells replaced by their first non-cell child,
    ''' tables dropped, root first. Returns element 0, or Nothing for an empty list.
    ''' </summary>
    Public Function getRootLaw() As LawPart
        Dim rspLawItem As LawPart = Nothing
        Dim parentLawList As System.Collections.Generic.List(Of LawPart) = Nothing
        parentLawList = getParentLawList()
        ' The While loop serves only as a block that Exit While can leave.
        While parentLawList IsNot Nothing
            If parentLawList.Count < 1 Then Exit While
            rspLawItem = parentLawList(0)
            Exit While
        End While
        Return rspLawItem
    End Function
#End Region

    ''' <summary>
    ''' Follows m_pppp_lawi to the topmost part and returns this part when it has no parent, so the
    ''' result is never Nothing. If a cycle exists, the history list stops the walk at the first
    ''' part seen twice, and that part is returned.
    ''' </summary>
    Public Function getProgenitor() As LawPart
        Dim query As LawPart = Nothing
        query = Me
        Dim law_hist_list As List(Of LawPart) = Nothing
        law_hist_list = New List(Of LawPart)

        While True

            If query.m_pppp_lawi Is Nothing Then
                Exit While
            End If

            ' A repeated part means the m_pppp_lawi links form a loop; stopping here keeps the
            ' walk finite.
            If law_hist_list.Contains(query) = True Then
                '--- 무한루프 
                Exit While
            End If
            law_hist_list.Add(query)
            query = query.m_pppp_lawi

        End While

        Return query
    End Function

#Region " - getParentLawList : 상위 법령항목 리스트"
    ''' <summary>
    ''' Collects this part and its ancestors. With arrangeFromRoot True each part is inserted at
    ''' index 0, giving root-first order; otherwise this part comes first. have_cell True returns
    ''' the chain as found. False filters it: TableCode parts are dropped and each CellCode part is
    ''' replaced by its first child that is not a cell.
    ''' </summary>
    Public Function getParentLawList(Optional ByVal have_cell As Boolean = False, Optional ByVal arrangeFromRoot As Boolean = True) _
                    As System.Collections.Generic.List(Of LawPart)

        Dim rspList As List(Of LawPart) = Nothing
        rspList = New List(Of LawPart)

        Dim query_law_item As LawPart = Me
        query_law_item = Me
        Dim rnge_hist_list As New List(Of LawPart)()
        While True
            ' A part met twice means a cyclic m_pppp_lawi link; the walk stops there instead of
            ' looping.
            If rnge_hist_list.Contains(query_law_item) Then
                '--- 무한루프 
                Exit While
            End If
            If arrangeFromRoot Then
                rnge_hist_list.Insert(0, query_law_item)
            Else
                rnge_hist_list.Add(query_law_item)
            End If
            query_law_item = query_law_item.m_pppp_lawi
            If query_law_item Is Nothing Then
                Exit While
            End If
        End While

        If have_cell Then
            For eachIndex As Integer = 0 To rnge_hist_list.Count - 1
                rspList.Add(rnge_hist_list(eachIndex))
            Next
        Else
            If rnge_hist_list.Count > 0 Then
                For eachIndex As Integer = 0 To rnge_hist_list.Count - 1
                    ' Filtering stops at the first chain member already collected. Example: chain
                    ' [article, table, cell, item], where item is the cell's first non-cell child.
                    ' Article is kept, table dropped, cell replaced by item, and item itself then
                    ' stops the loop, giving [article, item]. If item were the cell's second
                    ' child, the result would be [article, firstChild, item].
                    If rspList.Contains(rnge_hist_list(eachIndex)) Then Exit For

                    '--- 셀-코드 포함 여부
                    If rnge_hist_list(eachIndex).m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        '--- 셀 하위에 호코드라면...
                        If rnge_hist_list(eachIndex).m_child_list IsNot Nothing Then
                            ' Takes the first non-cell child not yet collected. A child already in
                            ' the list is passed over, and cell children are ignored.
                            For Each chil_part As LawPart In rnge_hist_list(eachIndex).m_child_list
                                If chil_part.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                                    If rspList.Contains(chil_part) Then
                                        Continue For
                                    Else
                                        rspList.Add(chil_part)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        ' The cell itself is never added, whether or not a child was substituted.
                        Continue For
                    End If

                    '--- 법령항목유형이 테이블 포함 여부
                    If rspList.Contains(rnge_hist_list(eachIndex)) = False And rnge_hist_list(eachIndex).m_ctxt_type <> LawCommonCd.ContextType.TableCode Then
                        '--- 호인경우 목차, 관 , 장 to upn
                        rspList.Add(rnge_hist_list(eachIndex))
                    End If
                Next
            End If
        End If

        Return rspList
    End Function
#End Region
#Region " - getParentModifiedLawList : 부모가 신구대비상 수정된 상위 법령항목 리스트"
    ''' <summary>
    ''' Builds the root-first chain of this part and its ancestors. Each ancestor marked m_is_curr
    ''' that has a counterpart is replaced by that counterpart; this part itself is kept as is and
    ''' ends up last.
    ''' </summary>
    Public Function getParentModifiedLawList() As System.Collections.Generic.List(Of LawPart)
        Dim rspList As New List(Of LawPart)

        Dim query_law_item As LawPart = Nothing
        Dim rnge_hist_list As List(Of LawPart) = Nothing
        query_law_item = Me
        rnge_hist_list = New List(Of LawPart)
        rnge_hist_list.Add(query_law_item)
        query_law_item = Me.m_pppp_lawi
        While True
            If query_law_item Is Nothing Then
                Exit While
            End If
            '--- 무한 루프...
            If rnge_hist_list.Contains(query_law_item) Then
                Exit While
            Else
                ' The climb continues through the original ancestor's m_pppp_lawi, not the
                ' counterpart's, so the chain length follows this side's tree.
                If query_law_item.m_is_curr = False Or query_law_item.m_conn_lawi Is Nothing Then
                    rnge_hist_list.Add(query_law_item)
                Else
                    rnge_hist_list.Add(query_law_item.m_conn_lawi)
                End If
            End If
            '------------------------------

            query_law_item = query_law_item.m_pppp_lawi
        End While

        If rnge_hist_list.Count > 0 Then
            ' Copies the chain back to front so the topmost part comes first. Copying stops at the
            ' first entry already copied, for instance when two ancestors map to the same
            ' counterpart.
            For eachIndex As Integer = rnge_hist_list.Count - 1 To 0 Step -1

                '--- 무한 루프...
                If rspList.Contains(rnge_hist_list(eachIndex)) Then Exit For
                rspList.Add(rnge_hist_list(eachIndex))

            Next
        End If

        Return rspList

    End Function
#End Region

#Region " - getLastPartStepList : (옵션이 들어오지 않으면 )최선조항 반환"
    ''' <summary>
    ''' Returns the path from a start part down through the last child at each level to the final
    ''' leaf. The start is the topmost ancestor from getProgenitor, or this part when opt_from_me is
    ''' True. Example: a root whose children are [A, B], where B has only child C, gives [root, B,
    ''' C].
    ''' </summary>
    Public Function getLastPartStepList(Optional ByVal opt_from_me As Boolean = False) As List(Of LawPart)
        Dim rspLawItem As List(Of LawPart)
        Dim rspList As List(Of LawPart)
        rspList = New List(Of LawPart)
        rspLawItem = rspList
        Dim query_item As LawPart = Nothing
        query_item = Me
        Dim rspProgenitor As LawPart = Nothing
        If opt_from_me = False Then
            rspProgenitor = getProgenitor()
            If rspProgenitor Is Nothing Then
                Return rspLawItem
            Else
                query_item = rspProgenitor
            End If
        End If
        Do While query_item IsNot Nothing
            rspList.Add(query_item)
            If query_item.m_child_list Is Nothing OrElse _
                    query_item.m_child_list.Count = 0 Then
                Exit Do
            Else
                query_item = query_item.m_child_list.Item(query_item.m_child_list.Count - 1)
            End If
        Loop
        Return rspLawItem
    End Function
#End Region

    ''' <summary>
    ''' True when comp_list contains this part by Equals. Also True when any entry, after stepping
    ''' across m_conn_lawi for entries on the other side, equals this part or matches it through
    ''' sameIndexAs. A Nothing or empty list gives False.
    ''' </summary>
    Public Function containsIn(ByVal comp_list As System.Collections.Generic.List(Of LawPart)) As Boolean
        Dim rtnValue As Boolean = False
        rtnValue = False
        While comp_list IsNot Nothing
            If comp_list.Contains(Me) Then
                rtnValue = True
                Exit While
            End If
            For Each chk_lawitem As LawPart In comp_list
                ' An entry from the other side is swapped for its counterpart when it has one, so
                ' both compared parts come from the same side.
                If chk_lawitem.m_is_curr <> Me.m_is_curr Then
                    If chk_lawitem.m_conn_lawi IsNot Nothing Then
                        chk_lawitem = chk_lawitem.m_conn_lawi
                    End If
                End If

                If Me.Equals(chk_lawitem) = True Then
                    rtnValue = True
                    Exit While
                End If

                If sameIndexAs(chk_lawitem) = True Then
                    rtnValue = True
                    Exit While
                End If

            Next
            Exit While
        End While
        Return rtnValue

    End Function
    ''' <summary>
    ''' Decides whether comp_law_item denotes the same index position as this part, possibly across
    ''' versions. The parts must first agree in context type, index type and both numbers. Their
    ''' full ancestor chains (cells kept, root first) are then compared level by level, and the
    ''' first level that reaches a decision ends the While block.
    ''' </summary>
    Public Function sameIndexAs(ByVal comp_law_item As LawPart) As Boolean
        Dim rnge_same_index As Boolean = False
        rnge_same_index = False

        While Me IsNot Nothing AndAlso comp_law_item IsNot Nothing
            If (m_ctxt_type <> comp_law_item.m_ctxt_type) OrElse _
               (m_indx_type <> comp_law_item.m_indx_type) OrElse _
               (m_item_mno <> comp_law_item.m_item_mno) OrElse _
                (m_item_sno <> comp_law_item.m_item_sno) Then
                Exit While
            End If

            Dim ori_uppr_hist_list As List(Of LawPart) = Nothing
            Dim bef_uppr_hist_list As List(Of LawPart) = Nothing
            ori_uppr_hist_list = Nothing
            bef_uppr_hist_list = Nothing
            ori_uppr_hist_list = getParentLawList(True)
            bef_uppr_hist_list = comp_law_item.getParentLawList(True)


            ' Chains of different depth never match, whatever their numbers.
            If ori_uppr_hist_list.Count <> bef_uppr_hist_list.Count Then
                Exit While
            End If

            '--- uppr 가 같것들에 대한 ordr 체크...
            rnge_same_index = True
            ' The result is preset to True. At each level the checks below either skip on or set
            ' the final value and leave. At the last level bef_item is comp_law_item itself, which
            ' is how the comp_law_item.Equals(bef_item) tests recognise the final level.
            For eachIndex As Integer = 0 To ori_uppr_hist_list.Count - 1
                Dim ori_item As LawPart = Nothing
                ori_item = Nothing
                Dim bef_item As LawPart = Nothing
                bef_item = Nothing
                ori_item = ori_uppr_hist_list(eachIndex)
                bef_item = bef_uppr_hist_list(eachIndex)
                ' At any level except the last, an ancestor whose counterpart is the matching
                ' ancestor on this side is accepted without further checks.
                If eachIndex <> ori_uppr_hist_list.Count - 1 AndAlso _
                    bef_item.m_conn_lawi IsNot Nothing AndAlso ori_item.Equals(bef_item.m_conn_lawi) = True Then
                    Continue For
                End If

                ' Index or unformal-index ancestors with equal type, numbers and m_same_indx_ordr
                ' are accepted. At the last level the same test means the parts themselves match,
                ' and the result is True.
                If ((ori_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode) Or (ori_item.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode)) AndAlso _
                    (ori_item.m_ctxt_type = bef_item.m_ctxt_type) AndAlso (ori_item.m_indx_type = bef_item.m_indx_type) And _
                    (ori_item.m_item_mno = bef_item.m_item_mno) And (ori_item.m_item_sno = bef_item.m_item_sno) And _
                    (ori_item.m_same_indx_ordr = bef_item.m_same_indx_ordr) Then
                    If Not comp_law_item.Equals(bef_item) Then
                        Continue For
                    Else
                        rnge_same_index = True
                        Exit While
                    End If
                End If

                ' Accepts a renumbered ancestor: this side carries a CURR_NUMB diff and its
                ' counterpart's numbers equal the other chain's numbers. For example, an ancestor
                ' numbered 5 whose counterpart is numbered 4 matches an ancestor numbered 4 in the
                ' other chain.
                If ((ori_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode) Or (ori_item.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode)) AndAlso _
                                (ori_item.m_ctxt_type = bef_item.m_ctxt_type) AndAlso (ori_item.m_indx_type = bef_item.m_indx_type) AndAlso _
                                (DiffUtils.hasDiffType(ori_item, LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB) = True) AndAlso _
                                (ori_item.m_conn_lawi IsNot Nothing) AndAlso _
                                (ori_item.m_conn_lawi.m_item_mno = bef_item.m_item_mno) AndAlso (ori_item.m_conn_lawi.m_item_sno = bef_item.m_item_sno) Then
                    If Not comp_law_item.Equals(bef_item) Then
                        Continue For
                    Else
                        rnge_same_index = True
                        Exit While
                    End If
                End If

                ' For a NoSymbolCode part every non-final level skips on, so its ancestors never
                ' turn the result False; the decision falls at the last level.
                If m_ctxt_type = comp_law_item.m_ctxt_type Then
                    If m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                        If Not comp_law_item.Equals(bef_item) Then
                            Continue For
                        Else
                            ' At the last level a NoSymbolCode match is found in this order: both
                            ' parts are titles or subtitles of the same content type; both carry
                            ' the same non-blank m_cell_uppr_indx; or their m_ctxt_cont texts are
                            ' equal. Otherwise the result is False.
                            If m_cont_type = comp_law_item.m_cont_type Then
                                If m_cont_type = LawCommonCd.NoSymbolType.TitleCode Or _
                                    m_cont_type = LawCommonCd.NoSymbolType.SubTitleCode Then
                                    rnge_same_index = True
                                    Exit While
                                End If
                            End If


                            '--- 무기호-코드의 경우
                            '--- 상위 셀-코드가 같은지 체크
                            If m_cell_uppr_indx IsNot Nothing AndAlso m_cell_uppr_indx.Trim.Length > 0 AndAlso _
                                    comp_law_item.m_cell_uppr_indx IsNot Nothing AndAlso comp_law_item.m_cell_uppr_indx.Trim.Length > 0 AndAlso _
                                    m_cell_uppr_indx.Equals(comp_law_item.m_cell_uppr_indx) = True Then
                                rnge_same_index = True
                                Exit While
                            ElseIf eachIndex = ori_uppr_hist_list.Count - 1 AndAlso _
                                    (ori_item.m_ctxt_cont IsNot Nothing AndAlso comp_law_item.m_ctxt_cont IsNot Nothing) AndAlso _
                                    ori_item.m_ctxt_cont.Equals(comp_law_item.m_ctxt_cont) = True Then
                                rnge_same_index = True
                                Exit While
                            Else
                                rnge_same_index = False
                                Exit While
                            End If
                        End If
                    ElseIf (ori_item.m_ctxt_type = LawCommonCd.ContextType.CellCode And _
                                            (ori_item.m_item_mno = bef_item.m_item_mno And ori_item.m_item_sno = bef_item.m_item_sno)) Then
                        ' A cell ancestor with the same numbers is passed; at the last level,
                        ' reaching this point makes the result True.
                        If Not comp_law_item.Equals(bef_item) Then
                            Continue For
                        Else
                            rnge_same_index = True
                            Exit While
                        End If
                    ElseIf m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                        ' An unformal-index part is decided at the first level that gets this far.
                        ' The result is True only if both items at that level have a non-NULL
                        ' index type and equal numbers.
                        If (ori_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.NULL) AndAlso (bef_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.NULL) AndAlso _
                                        (ori_item.m_item_mno = bef_item.m_item_mno) AndAlso (ori_item.m_item_sno = bef_item.m_item_sno) Then
                            rnge_same_index = True
                            Exit While
                        Else
                            rnge_same_index = False
                            Exit While
                        End If
                    Else
                        ' Other context types fall back to comparing the full index descriptions
                        ' that IndexParser.getFullIndexDesc produces for the two parts themselves,
                        ' not for the ancestors at this level.
                        Dim ori_whole_index As [String] = ""
                        Dim bef_whole_index As [String] = ""
                        ori_whole_index = IndexParser.getFullIndexDesc(Me, False)
                        bef_whole_index = IndexParser.getFullIndexDesc(comp_law_item, False)

                        rnge_same_index = ori_whole_index.Equals(bef_whole_index)
                        Exit While
                    End If
                Else
                    rnge_same_index = False
                    Exit While
                End If

            Next

            Exit While
        End While

        Return rnge_same_index

    End Function

#Region " - compare : 양측(ctxt_type)의 (이전,다음)위치에 따른 순서"
'--------------------------------------------------------------------------------
'- 함  수  명 : compare
'- 함수개요 : 양측(ctxt_type)의 (이전,다음)위치에 따른 순서
'- 인  자   : (입력) comp_lawi 비교대상
'--------------------------------------------------------------------------------
    Public Function compare(ByVal innn_comp_lawi As LawPart _
                                        , Optional ByVal opt_find_ref As Boolean = False) As Double
        ' Returns a signed ordering value of this part against innn_comp_lawi: positive when this
        ' part's numbers or position exceed the other's, negative when they are smaller, 0 at the
        ' same position. Both cell-free root-first chains are walked together, and the first level
        ' where the parts diverge decides, by numbering, cell order or sequence position. -1 is
        ' returned for a Nothing argument and 100 when no position can be found.
        Dim rspInt As Integer = -1

        While innn_comp_lawi IsNot Nothing


            Dim ref_uppr_hist_list As List(Of LawPart) = Nothing
            Dim bef_uppr_hist_list As List(Of LawPart) = Nothing
            ref_uppr_hist_list = Nothing
            bef_uppr_hist_list = Nothing
            ref_uppr_hist_list = New List(Of LawPart)
            bef_uppr_hist_list = New List(Of LawPart)
            '-- 무한 반복 오류 제거
            ref_uppr_hist_list = getParentLawList()
            bef_uppr_hist_list = innn_comp_lawi.getParentLawList()


            For eachRef As Integer = 0 To ref_uppr_hist_list.Count - 1
                Dim ref_item As LawPart = Nothing
                Dim bef_item As LawPart = Nothing
                ref_item = Nothing
                bef_item = Nothing

                ' When the other chain runs out first, the result is -1.
                If bef_uppr_hist_list.Count <= eachRef Then
                    rspInt = -1
                    Exit While
                End If

                ref_item = ref_uppr_hist_list(eachRef)
                bef_item = bef_uppr_hist_list(eachRef)

                ' A level that is the same part, or is linked through the other part's
                ' counterpart, passes only when both chains have equal length. Otherwise chain
                ' length decides at once: -1 when this part's chain is longer, 1 when the other's
                ' is.
                If ref_item.Equals(bef_item) OrElse _
                    (bef_item.m_conn_lawi IsNot Nothing AndAlso ref_item.Equals(bef_item.m_conn_lawi)) Then
                    '--- 같거나 연결된게 같으면
                    '--- 조,항,호,목 만. 
                    If ref_uppr_hist_list.Count <> bef_uppr_hist_list.Count Then


                        If ref_uppr_hist_list.Count > bef_uppr_hist_list.Count Then
                            rspInt = -1
                        Else
                            rspInt = 1
                        End If
                        Exit While
                    End If
                Else
                    If opt_find_ref = False Then
                        ' Covers numbered index parts with a following part, of a type below
                        ' HEAD_FORE_MATR_NUMB and not PARA_INDX_NUMB or CELL_UNFL. Above the last
                        ' level they pass. At the last level their following parts are compared
                        ' instead, and a full match there with equal chain lengths gives 0.
                        If (ref_item.m_ctxt_type = bef_item.m_ctxt_type) And _
                                (ref_item.m_next_lawi IsNot Nothing) And _
                                (bef_item.m_next_lawi IsNot Nothing) AndAlso _
                                (ref_item.m_indx_type = bef_item.m_indx_type) AndAlso _
                                ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL AndAlso _
                                ref_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                ((ref_item.m_indx_type < LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB) And _
                                ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.PARA_INDX_NUMB) Then
                            If eachRef < ref_uppr_hist_list.Count - 1 Then
                                Continue For
                            Else
                                Dim ref_post_item As LawPart = Nothing
                                Dim bef_post_item As LawPart = Nothing
                                ref_post_item = Nothing
                                bef_post_item = Nothing
                                ref_post_item = ref_item.m_next_lawi
                                bef_post_item = bef_item.m_next_lawi

                                If (ref_post_item.m_ctxt_type = bef_post_item.m_ctxt_type) AndAlso _
                                                (ref_post_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL AndAlso _
                                                ref_post_item.m_indx_type = bef_post_item.m_indx_type) AndAlso _
                                                (ref_post_item.m_item_mno > 0 AndAlso ref_post_item.m_item_mno = bef_post_item.m_item_mno) AndAlso _
                                                (ref_post_item.m_item_sno = bef_post_item.m_item_sno) AndAlso _
                                                (ref_post_item.m_same_indx_ordr = bef_post_item.m_same_indx_ordr) Then
                                    If eachRef = ref_uppr_hist_list.Count - 1 AndAlso bef_uppr_hist_list.Count = ref_uppr_hist_list.Count Then
                                        rspInt = 0
                                        Exit While
                                    Else
                                        Continue For
                                    End If
                                End If

                            End If
                        ElseIf (ref_item.m_ctxt_type = bef_item.m_ctxt_type) AndAlso _
                                    (ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL AndAlso _
                                    ref_item.m_indx_type = bef_item.m_indx_type) AndAlso _
                                    (ref_item.m_item_mno > 0 AndAlso ref_item.m_item_mno = bef_item.m_item_mno) AndAlso _
                                    (ref_item.m_item_sno = bef_item.m_item_sno) AndAlso _
                                    (ref_item.m_same_indx_ordr = bef_item.m_same_indx_ordr) Then
                            ' Same context, index type, positive m_item_mno, m_item_sno and
                            ' m_same_indx_ordr: a match passes upper levels and gives 0 at the
                            ' last level when both chains have the same length.
                            If eachRef = ref_uppr_hist_list.Count - 1 AndAlso bef_uppr_hist_list.Count = ref_uppr_hist_list.Count Then
                                rspInt = 0
                                Exit While
                            Else
                                Continue For
                            End If
                        ElseIf (ref_item.m_is_curr <> bef_item.m_is_curr) AndAlso _
                                (ref_item.m_conn_lawi IsNot Nothing) AndAlso _
                                (ref_item.m_conn_lawi.m_ctxt_type = bef_item.m_ctxt_type) AndAlso _
                                (ref_item.m_conn_lawi.m_indx_type = bef_item.m_indx_type) AndAlso _
                                (ref_item.m_conn_lawi.m_item_mno > 0 AndAlso ref_item.m_conn_lawi.m_item_mno = bef_item.m_item_mno) AndAlso _
                                (ref_item.m_conn_lawi.m_item_sno = bef_item.m_item_sno) AndAlso _
                                (ref_item.m_conn_lawi.m_same_indx_ordr = bef_item.m_same_indx_ordr) Then
                            ' The same test, made through this part's counterpart when the two
                            ' parts are on different sides.
                            If eachRef = ref_uppr_hist_list.Count - 1 AndAlso bef_uppr_hist_list.Count = ref_uppr_hist_list.Count Then
                                rspInt = 0
                                Exit While
                            Else
                                Continue For
                            End If
                        ElseIf (ref_item.m_is_curr = bef_item.m_is_curr) AndAlso _
                                (ref_item.m_ctxt_type = bef_item.m_ctxt_type) AndAlso _
                                (ref_item.m_indx_type = bef_item.m_indx_type) AndAlso _
                                (ref_item.m_item_mno > 0 AndAlso ref_item.m_item_mno = bef_item.m_item_mno) AndAlso _
                                (ref_item.m_item_sno = bef_item.m_item_sno) AndAlso _
                                (ref_item.m_same_indx_ordr = bef_item.m_same_indx_ordr) Then
                            ' The same test for parts on the same side; unlike the earlier branch,
                            ' it does not exclude CELL_UNFL.
                            If eachRef = ref_uppr_hist_list.Count - 1 AndAlso bef_uppr_hist_list.Count = ref_uppr_hist_list.Count Then
                                rspInt = 0
                                Exit While
                            Else
                                Continue For
                            End If

                        Else
                            If ref_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse _
                                     ref_item.m_ctxt_type = LawCommonCd.ContextType.CellCode Then

                                If ref_item.m_ctxt_type = bef_item.m_ctxt_type Then
                                    If (ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL) And _
                                            ref_item.m_indx_type = bef_item.m_indx_type And _
                                            (bef_item.m_next_lawi IsNot Nothing) And _
                                            (ref_item.m_next_lawi IsNot Nothing) AndAlso _
                                            ref_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                            ((ref_item.m_indx_type < LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB) And _
                                            ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.PARA_INDX_NUMB) Then
                                        rspInt = CInt(bef_item.m_next_lawi.compare(bef_item.m_next_lawi))
                                        Exit While
                                    Else
                                        ' Covers index types at or above HEAD_FORE_MATR_NUMB, or
                                        ' PARA_INDX_NUMB, when this part's own index type matches;
                                        ' numbers decide directly. Equal numbers and order give 0.
                                        ' A larger m_item_mno, or an equal m_item_mno with a
                                        ' larger m_item_sno, gives 1. Anything else gives -1.
                                        If ref_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL And _
                                            (ref_item.m_indx_type >= LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB Or ref_item.m_indx_type = LawEditor.FrameWork.Com.LawPartType.PARA_INDX_NUMB) And _
                                        m_indx_type = bef_item.m_indx_type Then
                                            '--- 관-첨자나 주석 등에서 비교... 연번이 같은경우...
                                            If ref_item.m_item_mno = bef_item.m_item_mno And ref_item.m_item_sno = bef_item.m_item_sno And _
                                                    ref_item.m_same_indx_ordr = bef_item.m_same_indx_ordr Then
                                                rspInt = 0
                                            ElseIf ref_item.m_item_mno > bef_item.m_item_mno Or (ref_item.m_item_mno = bef_item.m_item_mno And ref_item.m_item_sno > bef_item.m_item_sno) Then
                                                rspInt = 1
                                            Else
                                                rspInt = -1
                                            End If
                                            Exit While
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If

                    ' Parts whose parent is a cell are ordered by the parents' cell numbers, both
                    ' cast to LawTbCell: equal numbers give 0, larger ones 1, smaller ones -1.
                    ' When only this part sits under a cell, the result is 1.
                    If ref_item.m_pppp_lawi IsNot Nothing AndAlso ref_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        If bef_item.m_pppp_lawi IsNot Nothing AndAlso bef_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                            Dim celli_a As LawTbCell = Nothing
                            Dim celli_b As LawTbCell = Nothing
                            celli_a = Nothing
                            celli_b = Nothing
                            celli_a = CType(ref_item.m_pppp_lawi, LawTbCell)
                            celli_b = CType(bef_item.m_pppp_lawi, LawTbCell)

                            If celli_a.m_item_mno = celli_b.m_item_mno And celli_a.m_item_sno = celli_b.m_item_sno Then
                                rspInt = 0
                            ElseIf (celli_a.m_item_mno > celli_b.m_item_mno Or _
                                (celli_a.m_item_mno = celli_b.m_item_mno And celli_a.m_item_sno > celli_b.m_item_sno)) Then
                                rspInt = 1
                            Else
                                rspInt = -1
                            End If
                            Exit While
                        Else
                            rspInt = 1
                            Exit While
                        End If
                    End If

                    If ref_item.m_ctxt_type = bef_item.m_ctxt_type AndAlso _
                     ref_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        If ref_item.m_indx_type = bef_item.m_indx_type AndAlso eachRef = ref_uppr_hist_list.Count - 1 Then
                            ' At the last level, two index parts of one type are ordered by
                            ' m_item_mno*10000 + m_item_sno. Example: mno 3, sno 2 against mno 3,
                            ' sno 0 gives 30002 - 30000 = 2. mno 4, sno 0 against mno 3, sno 5
                            ' gives 40000 - 30005 = 9995. The weight keeps m_item_sno from
                            ' outranking m_item_mno while it stays below 10000.
                            rspInt = CInt(ref_item.m_item_mno * 10000 + ref_item.m_item_sno - (bef_item.m_item_mno * 10000 + bef_item.m_item_sno))
                            Exit While
                        End If
                    End If

                    '-- 전의 모든 번호는 같음을 확인 한 계층에서.... 비교 시작
                    Dim rspSeq As Double = 0.0
                    ' Otherwise this level's part is located in the other part's sequence; -1111
                    ' is getLawSeqNo's not-found value.
                    rspSeq = getLawSeqNo(ref_item, bef_item, New List(Of LawPart))

                    If rspSeq = -1111 Then
                        ' If the part is not found, the search retries through the other part's
                        ' counterpart. getSameLaw locates this part's equal there. The walk then
                        ' moves forward to the next part of matching context (and matching index
                        ' type, for index parts) that has a counterpart, and that counterpart is
                        ' located in the original sequence.
                        If (bef_item.m_conn_lawi IsNot Nothing) AndAlso bef_item.m_conn_lawi.m_next_lawi IsNot Nothing Then
                            Dim cont_item_list As LawPart = Nothing
                            cont_item_list = Nothing
                            cont_item_list = getSameLaw(ref_item, bef_item.m_conn_lawi)
                            If cont_item_list IsNot Nothing Then
                                Dim next_cont_item_list As LawPart = Nothing
                                Dim next_cont_cnt As Integer = 0
                                next_cont_item_list = Nothing
                                next_cont_cnt = 0
                                next_cont_item_list = cont_item_list.m_next_lawi
                                ' The forward walk is capped at 100000 steps, and it needs a
                                ' following part, so it stops before the last part of the
                                ' sequence.
                                While (next_cont_item_list IsNot Nothing) AndAlso (next_cont_item_list.m_next_lawi IsNot Nothing)
                                    If (next_cont_item_list.m_conn_lawi IsNot Nothing) AndAlso _
                                        (next_cont_item_list.m_ctxt_type = bef_item.m_ctxt_type) AndAlso _
                                        ((next_cont_item_list.m_ctxt_type <> LawCommonCd.ContextType.IndexCode) OrElse _
                                                        (next_cont_item_list.m_indx_type = bef_item.m_indx_type)) Then

                                        Exit While

                                    End If
                                    next_cont_item_list = next_cont_item_list.m_next_lawi
                                    next_cont_cnt = next_cont_cnt + 1
                                    '--- 무한루프 탈출용
                                    If next_cont_cnt > 100000 Then
                                        Exit While
                                    End If
                                End While
                                If next_cont_item_list IsNot Nothing AndAlso (next_cont_item_list.m_conn_lawi IsNot Nothing) Then
                                    rspSeq = getLawSeqNo(next_cont_item_list.m_conn_lawi, bef_item, New List(Of LawPart))
                                End If

                            End If
                        End If
                        ' Still not found: the result is 100.
                        If rspSeq = -1111 Then
                            rspInt = 100
                            Exit While
                        End If

                    End If

                    '-- 전의 모든 번호는 같음을 확인 한 계층에서.... 비교 종료

                    If ref_item.Equals(bef_item) Then
                        Continue For
                    Else
                        ' Above the last level, a position equal to the other part's m_sort_indx
                        ' counts as the same place, and the walk goes on.
                        If eachRef < ref_uppr_hist_list.Count - 1 And bef_item.m_sort_indx = rspSeq Then
                            Continue For
                        End If
                    End If


                    ' CInt rounds halves to the nearest even integer, which affects the 0.5
                    ' offsets from getLawSeqNo: a difference of 0.5 gives 0, 1.5 gives 2, 2.5
                    ' gives 2, and -0.5 gives 0.
                    rspInt = CInt(rspSeq - bef_item.m_sort_indx)



                    Exit While
                End If

            Next


            ' Reached only when the level loop finishes without deciding. A longer chain on the
            ' other side then gives 1; otherwise the -1 preset stays.
            If bef_uppr_hist_list.Count > ref_uppr_hist_list.Count Then
                rspInt = 1
            End If
            Exit While
        End While

        Return rspInt
    End Function
#End Region

#Region " - getSameLaw : comp_law_item 을 상위 혹은 상세계층에서 찾아 같은 것을 반환"
    ''' <summary>
    ''' Finds, in the sequence that contains comp_law_item, the part equal to innn_law_item. A match
    ''' needs the same index and context type, plus equal numbers and m_same_indx_ordr when
    ''' m_item_mno is positive, or equal m_sort_indx when it is not. Returns Nothing when
    ''' comp_law_item is Nothing or no part matches.
    ''' </summary>
    Public Function getSameLaw(ByVal innn_law_item As LawPart _
                                        , ByVal comp_law_item As LawPart _
                                        ) As LawPart

        Dim rspLaw As LawPart = Nothing
        rspLaw = Nothing
        If comp_law_item Is Nothing Then
            Return rspLaw
        End If
        Dim top_item As LawPart = Nothing
        Dim low_item As LawPart = Nothing
        Dim hist_list As List(Of LawPart) = Nothing
        top_item = Nothing
        low_item = Nothing
        hist_list = Nothing

        top_item = comp_law_item
        hist_list = New List(Of LawPart)
        hist_list.Add(top_item)
        ' Backs up through m_prev_lawi to the first part of the sequence, stopping at a part
        ' already seen if the links form a loop, so the forward search covers the whole sequence.
        While top_item.m_prev_lawi IsNot Nothing
            top_item = top_item.m_prev_lawi
            If hist_list.Contains(top_item) = True Then
                '--- 무한루프
                Exit While
            End If
            hist_list.Add(top_item)
        End While

        low_item = top_item


        hist_list = New List(Of LawPart)
        hist_list.Add(low_item)
        While low_item IsNot Nothing
            If (low_item.m_indx_type = innn_law_item.m_indx_type) And _
                            (low_item.m_ctxt_type = innn_law_item.m_ctxt_type) Then
                If innn_law_item.m_item_mno > 0 Then
                    If (low_item.m_item_mno = innn_law_item.m_item_mno And _
                                        low_item.m_item_sno = innn_law_item.m_item_sno And _
                                        low_item.m_same_indx_ordr = innn_law_item.m_same_indx_ordr) Then
                        rspLaw = low_item
                        Exit While
                    End If

                Else
                    If low_item.m_sort_indx = innn_law_item.m_sort_indx Then
                        rspLaw = low_item
                        Exit While
                    End If

                End If
            End If


            low_item = low_item.m_next_lawi
            ' Stops the forward scan on a repeated part. The Nothing reached at the end of the
            ' sequence is also added, but the loop then ends.
            If hist_list.Contains(low_item) = True Then
                '--- 무한루프
                Exit While
            End If
            hist_list.Add(low_item)
        End While

        Return rspLaw

    End Function
#End Region

#Region " - getLawSeqNo"
    ''' <summary>
    ''' Returns the m_sort_indx at which innn_law_item sits, or would sit, in the sequence
    ''' containing comp_law_item. An exact match gives its sort index. Failing that, the first part
    ''' of the same type with larger numbering gives its sort index plus 0.5, and -1111 means
    ''' neither was found. Returns 1 when either argument is Nothing or innn_law_item was already
    ''' visited through seek_law_list.
    ''' </summary>
    Public Function getLawSeqNo(ByVal innn_law_item As LawPart _
                                        , ByVal comp_law_item As LawPart _
                                        , ByVal seek_law_list As System.Collections.Generic.List(Of LawPart)) As Double
        Dim rtnValue As Double = 1

        While innn_law_item IsNot Nothing AndAlso comp_law_item IsNot Nothing

            '-- inn_law_item 의 지금위치에서 ... 전 을 찾아....
            If seek_law_list.Contains(innn_law_item) = True Then
                rtnValue = 1
                Exit While
            End If
            seek_law_list.Add(innn_law_item)


            ' Index parts above HEAD_FORE_MATR_NUMB, or of type PARA_INDX_NUMB, other than
            ' CELL_UNFL, are placed by their following parts instead, through a recursive call
            ' that shares the same seek list.
            If (innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode) And _
                                    innn_law_item.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.CELL_UNFL And _
                                    ((innn_law_item.m_indx_type > LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB) Or _
                                    (innn_law_item.m_indx_type = LawEditor.FrameWork.Com.LawPartType.PARA_INDX_NUMB)) And _
                                    (innn_law_item.m_next_lawi IsNot Nothing) And _
                                    (comp_law_item.m_next_lawi IsNot Nothing) Then
                rtnValue = getLawSeqNo(innn_law_item.m_next_lawi, comp_law_item.m_next_lawi, seek_law_list)
                Exit While
            End If
            '-- comp_law_item 의 전 위치에서 fromLeftSeqNo 를 찾아.....
            Dim top_item As LawPart = Nothing
            Dim low_item As LawPart = Nothing
            Dim hist_list As List(Of LawPart) = Nothing

            top_item = Nothing
            low_item = Nothing
            hist_list = Nothing

            top_item = comp_law_item
            hist_list = New List(Of LawPart)
            hist_list.Add(top_item)
            While top_item.m_prev_lawi IsNot Nothing
                top_item = top_item.m_prev_lawi
                If hist_list.Contains(top_item) = True Then
                    '--- 무한루프
                    Exit While
                End If
                hist_list.Add(top_item)
            End While
            ' The not-found value stays in place unless the forward scan below finds a position.
            rtnValue = -1111
            low_item = top_item
            hist_list = New List(Of LawPart)
            hist_list.Add(low_item)
            While low_item IsNot Nothing
                If (low_item.m_indx_type = innn_law_item.m_indx_type) And _
                                (low_item.m_ctxt_type = innn_law_item.m_ctxt_type) Then
                    '--- 부모... 조, 항, 호, 목 등의......중에...

                    If innn_law_item.m_item_mno > 0 Then
                        ' Example: a sequence holds same-type parts with m_item_mno 1, 2 and 4 at
                        ' sort indices 1, 2 and 3. Searching for mno 3 returns 3.5 from the part
                        ' numbered 4; searching for mno 2 returns 2.
                        If (low_item.m_item_mno = innn_law_item.m_item_mno) And _
                                                    (low_item.m_item_sno = innn_law_item.m_item_sno) And _
                                                    (low_item.m_same_indx_ordr = innn_law_item.m_same_indx_ordr) Then
                            rtnValue = low_item.m_sort_indx
                            Exit While
                        ElseIf (low_item.m_item_mno > innn_law_item.m_item_mno) Or _
                                                    (low_item.m_item_mno = innn_law_item.m_item_mno And low_item.m_item_sno > innn_law_item.m_item_sno) Then
                            rtnValue = low_item.m_sort_indx + 0.5
                            Exit While
                        Else
                            '--- 크지않으면, 다음...
                        End If
                    Else
                        ' Parts without a positive m_item_mno are placed by sort index alone: an
                        ' equal value returns that value, and the first larger one returns it plus
                        ' 0.5.
                        If low_item.m_sort_indx = innn_law_item.m_sort_indx Then
                            rtnValue = low_item.m_sort_indx
                            Exit While
                        ElseIf low_item.m_sort_indx > innn_law_item.m_sort_indx Then
                            rtnValue = low_item.m_sort_indx + 0.5
                            Exit While
                        End If
                    End If
                End If

                low_item = low_item.m_next_lawi
                If hist_list.Contains(low_item) = True Then
                    '--- 무한루프
                    Exit While
                End If
                hist_list.Add(low_item)
            End While
            Exit While
        End While
        Return rtnValue
    End Function
#End Region

#Region " - clone"
    ''' <summary>
    ''' MemberwiseClone makes a shallow copy: the clone shares m_child_list, m_diff_prop_list,
    ''' m_rrtl_list, m_user_indt_list, m_law_util and every link with the source. copyPartList
    ''' replaces only the child lists.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
#End Region

#Region " - copyIndex"
    ''' <summary>
    ''' Always copies the top flag, level, context type and rank. The index type, numbers, symbol
    ''' and m_indt_size are copied only when this part is an IndexCode.
    ''' </summary>
    Public Sub copyIndex(ByRef new_law_item As LawPart)

        new_law_item.m_is_top = Me.m_is_top
        new_law_item.m_item_levl = Me.m_item_levl
        new_law_item.m_ctxt_type = Me.m_ctxt_type
        new_law_item.m_rank = Me.m_rank
        If Me.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            new_law_item.m_indx_type = Me.m_indx_type
            new_law_item.m_item_mno = Me.m_item_mno
            new_law_item.m_item_sno = Me.m_item_sno
            new_law_item.m_indx_symb = Me.m_indx_symb
            new_law_item.m_indt_size = Me.m_indt_size
        End If
    End Sub

#End Region

#Region " - addDiff : 차이"
    ''' <summary>
    ''' Records a diff of rev_type over rev_area on this part, or on an ancestor the change is
    ''' raised to. A series of early exits first drops duplicates and changes already covered by a
    ''' broader entry. Along the way it may clear descendant and sibling diffs, merge MOVE halves,
    ''' remove entries from word_chgs_list (the caller's own list) and move the insertion point. The
    ''' new DiffProps instance is shared between the part and its counterpart.
    ''' </summary>
    Public Sub addDiff(ByVal rev_type As LawEditor.FrameWork.Com.LawRevPartType _
                        , ByVal rev_area As LawEditor.FrameWork.Com.LawRevPartArea _
                        , Optional ByVal word_chgs_list As List(Of WordChanges) = Nothing _
                        )
        Try
            Dim tmp_curr As [String] = ""
            ' A word-level change whose current or revised text contains an <img tag is recorded
            ' as NEW_REVT instead, over ALL, or over CONT_NAME when this part has children. The
            ' first such change decides.
            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT _
                AndAlso Not word_chgs_list Is Nothing AndAlso word_chgs_list.Count > 0 Then
                For Each tmp_chgs As WordChanges In word_chgs_list
                    If tmp_chgs.m_curr_data.IndexOf("<img") >= 0 Or _
                        tmp_chgs.m_revv_data.IndexOf("<img") >= 0 Then
                        rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT
                        rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL
                        If (Me.m_child_list IsNot Nothing AndAlso Me.m_child_list.Count > 0) Then
                            rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_NAME
                            Exit For
                        Else
                            Exit For
                        End If

                    End If
                Next
            End If

            '--- 쓸데없는 diff 생성 화면에서 제외시킴
            If Me.m_indx_else IsNot Nothing Then
                ' Nothing is recorded for a part whose m_indx_else carries a delete intent, unless
                ' the counterpart exists and carries none.
                If UserIntentController.hasDeleteIntent(Me.m_indx_else.Trim) Then
                    If (Me.m_conn_lawi IsNot Nothing) AndAlso (UserIntentController.hasDeleteIntent(Me.m_conn_lawi.m_indx_else.Trim) = False) Then
                    Else
                        Exit Sub
                    End If

                End If
            End If

            ' Also skipped: a HEAD_FORE_MATR_NUMB part and its HEAD_FORE_MATR_NUMB counterpart
            ' that each hold exactly one child, both children with a delete intent.
            If Me.m_indx_type = LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB AndAlso (Me.m_child_list IsNot Nothing AndAlso Me.m_child_list.Count = 1) AndAlso _
                (Me.m_conn_lawi IsNot Nothing) AndAlso (Me.m_conn_lawi.m_indx_type = LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB) AndAlso _
                (Me.m_conn_lawi.m_child_list IsNot Nothing AndAlso Me.m_conn_lawi.m_child_list.Count = 1) AndAlso _
                UserIntentController.hasDeleteIntent(Me.m_child_list(0).m_indx_else.Trim) AndAlso _
                UserIntentController.hasDeleteIntent(Me.m_conn_lawi.m_child_list(0).m_indx_else.Trim) Then
                Exit Sub
            End If
            Dim rnge_uppr_top_item As LawPart = Nothing
            Dim rnge_area As LawEditor.FrameWork.Com.LawViewType = LawEditor.FrameWork.Com.LawViewType._NULL
            rnge_uppr_top_item = Nothing
            rnge_area = LawEditor.FrameWork.Com.LawViewType._NULL
            rnge_uppr_top_item = getProgenitor()

            ' A MOVE and a MOVE_BEBS entry on the same part combine. If MOVE_BOTH is already
            ' present, the call ends. If the other half is present, every existing MOVE or
            ' MOVE_BEBS entry is relabelled MOVE_BOTH in place and nothing new is added; a
            ' counterpart holding the same instance sees the relabel too.
            If m_diff_prop_list IsNot Nothing AndAlso m_diff_prop_list.Count > 0 AndAlso _
                rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT AndAlso _
                ((rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MOVE) Or (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BEBS)) Then

                If DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT, LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BOTH, Nothing) Then
                    Exit Sub
                End If

                If (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MOVE AndAlso DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT, LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BEBS, Nothing)) OrElse _
                    (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BEBS AndAlso DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT, LawEditor.FrameWork.Com.LawRevPartArea.MOVE, Nothing)) Then
                    For Each tmp_d_prop As DiffProps In m_diff_prop_list
                        If tmp_d_prop.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BEBS Or tmp_d_prop.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MOVE Then
                            tmp_d_prop.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BOTH
                        End If
                    Next
                    Exit Sub
                End If
            End If
            ' The topmost ancestor selects the view area: BODY under an ARTC_TITL index, AT under
            ' ATTCH_FILE_TITL, _NULL otherwise. Only AT reaches the sibling handling in the Select
            ' below.
            If rnge_uppr_top_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode And _
                            rnge_uppr_top_item.m_indx_type = LawEditor.FrameWork.Com.LawPartType.ARTC_TITL Then
                rnge_area = LawEditor.FrameWork.Com.LawViewType.BODY
            ElseIf rnge_uppr_top_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode And _
                            rnge_uppr_top_item.m_indx_type = LawEditor.FrameWork.Com.LawPartType.ATTCH_FILE_TITL Then
                rnge_area = LawEditor.FrameWork.Com.LawViewType.AT
            ElseIf rnge_uppr_top_item.m_indx_type = LawEditor.FrameWork.Com.LawPartType.PREM_HEAD_ARTI_INTR_NUMB Then
                rnge_area = LawEditor.FrameWork.Com.LawViewType._NULL

            End If

            ' Applies to index parts whose type lies from PARA_INDX_NUMB up to, but excluding,
            ' HEAD_FORE_MATR_NUMB. A NEW_REVT over PART_MAIN yields to an existing MDFY_AFTR or
            ' MDFY_BEFR. An incoming MDFY entry displaces the first existing NEW_REVT.
            If Me.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                        (Me.m_indx_type >= LawEditor.FrameWork.Com.LawPartType.PARA_INDX_NUMB AndAlso _
                        Me.m_indx_type < LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB) Then

                If rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT AndAlso rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN AndAlso _
                    (DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR) = True Or _
                     DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) = True) Then
                    Exit Sub
                End If

                If (rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) AndAlso _
                    DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT) = True Then
                    For Each tmp_prop As DiffProps In m_diff_prop_list
                        If tmp_prop.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Then
                            ' Leaving the loop right after Remove matters: continuing a For Each
                            ' over a List that was just modified throws InvalidOperationException.
                            m_diff_prop_list.Remove(tmp_prop)
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Head and tail areas exist only after updateContents split the text. With no split on
            ' either side, MTTR_HEAD, MTTR_TAIL, CONT_HEAD and DAN_HEAD are widened to ALL, except
            ' for MDFY types.
            If (Me.m_hdtl_split = False AndAlso (Me.m_conn_lawi Is Nothing OrElse _
                   Me.m_conn_lawi.m_hdtl_split <> True)) _
                And rev_type <> LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR And rev_type <> LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR _
                And (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or _
                        rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD) Then
                rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL
            End If

            ' Word-level changes are not recorded on article or attachment titles.
            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT And (Me.m_indx_type = LawEditor.FrameWork.Com.LawPartType.ARTC_TITL Or Me.m_indx_type = LawEditor.FrameWork.Com.LawPartType.ATTCH_FILE_TITL) Then
                Exit Sub
            End If
            ' When an ancestor, or an ancestor's counterpart, already carries a whole-area
            ' revision, that entry covers this part. Starting at depth 1 makes a NEW_REVT over
            ' ADDT count as such a revision from the parent upward.
            If Not Me.m_pppp_lawi Is Nothing AndAlso Me.m_pppp_lawi.hasParentAllRevisionArea(1) = True Then
                Exit Sub
            End If
            ' An index part whose trimmed m_indx_else reads 삭제 on both sides gets no entry.
            If (Me.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso (Not Me.m_indx_else Is Nothing AndAlso Not Me.m_conn_lawi Is Nothing)) AndAlso _
                   (Me.m_indx_else.Trim.Equals("삭제") AndAlso Me.m_conn_lawi.m_indx_else.Trim.Equals("삭제")) Then
                Exit Sub
            End If

            ' Duplicate checks when word changes are supplied. An MDFY or NEW entry already over
            ' ALL blocks another over ALL. A CHGW_REVT entry in the same area with the same number
            ' of changes ends the call as soon as one position matches in current text, revised
            ' text, m_is_frhd and m_bef_ori_cnt; a mismatch only moves on to the next position.
            If m_diff_prop_list IsNot Nothing AndAlso word_chgs_list IsNot Nothing Then
                For Each chk_prop As DiffProps In m_diff_prop_list
                    If (rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT) And _
                        (chk_prop.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or chk_prop.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR Or chk_prop.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT) AndAlso _
                        chk_prop.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL AndAlso rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Then
                        Exit Sub
                    End If
                    If chk_prop.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT AndAlso chk_prop.diffArea = rev_area AndAlso _
                        chk_prop.wordChangeList IsNot Nothing AndAlso chk_prop.wordChangeList.Count = word_chgs_list.Count Then
                        For eachChg As Integer = 0 To chk_prop.wordChangeList.Count - 1
                            tmp_curr = word_chgs_list(eachChg).m_curr_data
                            If Not tmp_curr.Equals(chk_prop.wordChangeList(eachChg).m_curr_data) Then
                                Continue For
                            End If
                            tmp_curr = word_chgs_list(eachChg).m_revv_data
                            If Not tmp_curr.Equals(chk_prop.wordChangeList(eachChg).m_revv_data) Then
                                Continue For
                            End If
                            Dim tmp_frhd As Boolean = word_chgs_list(eachChg).m_is_frhd
                            If Not tmp_frhd.Equals(chk_prop.wordChangeList(eachChg).m_is_frhd) Then
                                Continue For
                            End If
                            Dim tmp_cnt As Integer = word_chgs_list(eachChg).m_bef_ori_cnt
                            If Not tmp_cnt.Equals(chk_prop.wordChangeList(eachChg).m_bef_ori_cnt) Then
                                Continue For
                            End If
                            Exit Sub
                        Next
                    End If
                Next
            End If

            ' A word-level change, or any change narrower than ALL, is dropped when a NEW or MDFY
            ' entry already spans ALL or the same area.
            If (Not m_diff_prop_list Is Nothing) And (rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT Or Not rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL) Then
                For Each diffProp As DiffProps In m_diff_prop_list
                    If (diffProp IsNot Nothing) AndAlso (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or diffProp.diffArea = rev_area) AndAlso _
                            (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) Then
                        Exit Sub
                    End If
                Next
            End If

            Dim rspRevList As List(Of LawPart)
            rspRevList = New List(Of LawPart)
            ' Whole-area additions or edits (ALL, ADDT or PART_MAIN, and not CURR_NUMB, CHGW, DEL
            ' or FULL) first clear every descendant's diffs. rspRevList is shared with the later
            ' calls, so a part cleared here is not visited again by them.
            If (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ADDT Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) And _
                    Not (rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT Or _
                        rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT) Then

                '-- 자식들이 존재하면 검토 시작
                removeChildRevision(rspRevList, False)
                If (rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) AndAlso _
                    rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                    AndAlso Me.m_diff_prop_list IsNot Nothing AndAlso Me.m_diff_prop_list.Count > 0 Then

                    ' For NEW_REVT or MDFY_BEFR over ALL, the part's own entries are dropped
                    ' except CURR_NUMB, DEL_REVT and FULL_REVT. The backward index loop keeps
                    ' RemoveAt from skipping entries.
                    For eachIdx As Integer = Me.m_diff_prop_list.Count - 1 To 0 Step -1

                        Dim currDiffProp As DiffProps = Nothing
                        currDiffProp = Me.m_diff_prop_list(eachIdx)
                        If Not (currDiffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or
                            currDiffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or
                            currDiffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT) Then
                            m_diff_prop_list.RemoveAt(eachIdx)
                        End If

                    Next
                End If
                '-- 자식들이 존재하면 검토 종료
                If rev_area <> LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Then
                    Me.m_has_child_diff = False
                End If

            ElseIf rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL And _
                    (rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or _
                        rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT) AndAlso _
                        (DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing) Or _
                        DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing) Or _
                        DiffUtils.hasDiffType(Me, LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing)) Then
                ' A second CURR_NUMB, DEL_REVT or FULL_REVT entry over ALL is not added when one
                ' of those three is already present.
                Exit Sub
            End If
            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Then
                If rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Then
                    ' A NEW_REVT over PART_MAIN also clears the parent's other descendants, so the
                    ' parent must exist here. The parent's pass resets each of its children, this
                    ' part included: its m_diff_prop_list is replaced by an empty list and
                    ' m_is_diff set False before the new entry is added.
                    Me.m_pppp_lawi.removeChildRevision(rspRevList, False)
                    If rev_area <> LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Then
                        Me.m_has_child_diff = False
                    End If
                End If

                If rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN AndAlso Not Me.m_child_list Is Nothing Then
                    If rev_area <> LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Then
                        Me.m_has_child_diff = False
                    End If
                    For Each childi As LawPart In Me.m_child_list
                        If childi.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                            childi.removeChildRevision(rspRevList, True)
                        End If
                    Next
                End If
            End If
            ' Scans existing entries from the end so RemoveAt keeps earlier indices valid. An
            ' identical MDFY_AFTR, MDFY_BEFR or CURR_NUMB entry over ALL or PART_MAIN ends the
            ' call.
            If Not Me.m_diff_prop_list Is Nothing AndAlso Me.m_diff_prop_list.Count > 0 Then
                For eachIndex As Integer = Me.m_diff_prop_list.Count - 1 To 0 Step -1
                    Dim diffProp As DiffProps = Nothing
                    diffProp = Nothing
                    diffProp = Me.m_diff_prop_list(eachIndex)
                    If diffProp Is Nothing Then
                        Continue For
                    End If
                    If (diffProp.m_rev_type = rev_type) And (diffProp.diffArea = rev_area) And _
                                (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or _
                                 diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Or _
                                                             diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) And _
                                            (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB) Then
                        Exit Sub
                    Else


                        ' A CHGW_REVT entry is superseded and removed by an incoming NEW or MDFY
                        ' entry over ALL, PART_MAIN or the same area.
                        If diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT Then
                            If (rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or _
                                            rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) And _
                            (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or _
                                        rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Or diffProp.diffArea = rev_area) Then
                                m_diff_prop_list.RemoveAt(eachIndex)
                            End If
                        ElseIf Not diffProp Is Nothing AndAlso (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or _
                                            diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) AndAlso _
                                            Not word_chgs_list Is Nothing AndAlso word_chgs_list.Count > 0 Then
                            ' When a NEW or MDFY entry already exists, incoming word changes it
                            ' covers are removed from word_chgs_list. Head-area changes
                            ' (CONT_HEAD, MTTR_HEAD) and tail-area changes (DAN_HEAD, MTTR_TAIL,
                            ' DAN_TAIL, HANG_TAIL) go when the existing area matches their group,
                            ' or all of them go when rev_area is ALL.
                            For eachChgIndex As Integer = word_chgs_list.Count - 1 To 0 Step -1

                                Dim rnge_chg_prop As WordChanges = Nothing
                                rnge_chg_prop = Nothing
                                rnge_chg_prop = word_chgs_list(eachChgIndex)
                                If rnge_chg_prop Is Nothing Then
                                    Continue For
                                End If
                                If (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD) And _
                                    (rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD) Then
                                    word_chgs_list.Remove(rnge_chg_prop)
                                ElseIf (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL _
                                    Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.HANG_TAIL) And _
                                    (rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL _
                                    Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.HANG_TAIL) Then
                                    word_chgs_list.Remove(rnge_chg_prop)
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            ' A NEW_REVT or ADDD_WORD_CHGS entry drops word changes lying in its own area group.
            ' Example: with rev_area CONT_HEAD, a change in MTTR_HEAD is removed and one in
            ' MTTR_TAIL is kept. With rev_area DAN_HEAD, changes in MTTR_TAIL or DAN_HEAD are
            ' removed.
            If (rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.ADDD_WORD_CHGS) AndAlso _
                                            Not word_chgs_list Is Nothing AndAlso word_chgs_list.Count > 0 Then
                For eachChgIndex As Integer = word_chgs_list.Count - 1 To 0 Step -1
                    Dim rnge_chg_prop As WordChanges = Nothing
                    rnge_chg_prop = Nothing
                    rnge_chg_prop = word_chgs_list(eachChgIndex)
                    If rnge_chg_prop Is Nothing Then
                        Continue For
                    End If
                    If Not rnge_chg_prop Is Nothing AndAlso (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD) AndAlso _
                                    (rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD) Then
                        word_chgs_list.Remove(rnge_chg_prop)
                    ElseIf Not rnge_chg_prop Is Nothing AndAlso (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD) AndAlso _
                                    (rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or rnge_chg_prop.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD) Then
                        word_chgs_list.Remove(rnge_chg_prop)
                    End If
                Next
            End If


            ' A word-level change over ALL on an index part whose first child is an index is
            ' narrowed: to MOVE_BEBS for HEAD_FORE_MATR_NUMB, and to CONT_NAME otherwise.
            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT And rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL And _
                    (Me.m_ctxt_type = LawCommonCd.ContextType.IndexCode) AndAlso (Not Me.m_child_list Is Nothing AndAlso Me.m_child_list.Count > 0) AndAlso _
                    (Me.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode) Then
                If Me.m_indx_type = LawEditor.FrameWork.Com.LawPartType.HEAD_FORE_MATR_NUMB Then
                    rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MOVE_BEBS
                Else
                    rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_NAME
                End If

            End If
            Dim rnge_diff As DiffProps = Nothing
            rnge_diff = New DiffProps

            If Me.m_diff_prop_list Is Nothing Then
                Me.m_diff_prop_list = New List(Of DiffProps)
            End If

            ' m_is_diff is set before the duplicate check, so it stays True even when the Contains
            ' test below ends the call.
            Me.m_is_diff = True
            rnge_diff.m_rev_type = rev_type
            rnge_diff.diffArea = rev_area
            rnge_diff.wordChangeList = word_chgs_list

            ' Contains compares using DiffProps equality. The list was created just above if it
            ' was Nothing.
            If Me.m_diff_prop_list IsNot Nothing AndAlso Me.m_diff_prop_list.Contains(rnge_diff) = True Then
                Exit Sub
            End If

            ' Chooses the insertion index so head-area entries precede tail-area ones, and a
            ' whole-area entry lands before the first entry of greater type value (CURR_NUMB and
            ' MDFY_BEFR excepted). Example: list [MTTR_HEAD entry, MTTR_TAIL entry] with incoming
            ' CONT_HEAD. Index 0 sets the point to 1; index 1 is a tail, so the point stays 1,
            ' giving [head, new, tail]. An empty list leaves -1, which appends.
            Dim point_indx As Integer = -1

            For eachIndex As Integer = 0 To Me.m_diff_prop_list.Count - 1
                Dim currDiffProp As DiffProps = Nothing
                currDiffProp = Me.m_diff_prop_list(eachIndex)
                If (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD) And _
                    (currDiffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or currDiffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD) Then
                    point_indx = eachIndex
                    Exit For
                ElseIf (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD) And _
                    (currDiffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD Or currDiffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD) Then
                Else
                    If currDiffProp Is Nothing Then
                        Continue For
                    End If
                    If (currDiffProp.m_rev_type > rev_type) And (rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN Or rev_area = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) And _
                        Not (currDiffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or currDiffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) Then
                        Exit For
                    End If
                End If
                point_indx = eachIndex + 1
            Next
            ' DEL_REVT, FULL_REVT, CURR_NUMB and MDFY_BEFR over ALL go to the front of the list.
            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT Then
                point_indx = 0
            End If

            If rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR And rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Then
                point_indx = 0
            ElseIf rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Then
                point_indx = 0
            End If

            Dim rnge_revi_part As LawPart = Nothing
            rnge_revi_part = Nothing
            rnge_revi_part = Me
            ' Only the AT view area reaches Case Else; body and unassigned areas pass straight on.
            Select Case rnge_area
                Case LawEditor.FrameWork.Com.LawViewType._NULL
                Case LawEditor.FrameWork.Com.LawViewType.BODY
                Case Else
                    '-- 호,목 들은 제외
                    If rnge_revi_part.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode OrElse rnge_revi_part.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                        ' Applies in the AT area to an unformal or no-symbol part with an MDFY
                        ' entry over ALL, whose parent (or the parent's counterpart) has several
                        ' children and is not an article or attachment title. If another sibling
                        ' is also unformal or no-symbol, the change is raised to the parent. The
                        ' parent then gets NEW_REVT instead, loses its dummy children and
                        ' descendant diffs, and the entry is appended with point -1.
                        If rnge_revi_part.m_pppp_lawi IsNot Nothing _
                                    AndAlso (rnge_revi_part.m_pppp_lawi.m_child_list.Count > 1 OrElse _
                                             (rnge_revi_part.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso rnge_revi_part.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 1)) Then

                            '-- 다음것들이 있을때.... 
                            '-- 바로 상위 항목과 바로하위(미정의, 목록)이고 md_bf 이면... 상위 항목을 md_bf 에서 수정으로 바꾸어 준다....
                            '-- 같은 수준의 항목이 md_af 이면......

                            If rnge_revi_part.m_pppp_lawi.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.ATTCH_FILE_TITL AndAlso _
                                    rnge_revi_part.m_pppp_lawi.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.ARTC_TITL AndAlso _
                            (rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR Or rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR) AndAlso _
                            (rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL) Then

                                Dim hasAllNum As Boolean = False
                                ' Siblings on this side are checked first. Exit For follows at
                                ' once, so the enumeration does not resume after removeChildDummy
                                ' may have changed this list.
                                For Each same_lawi As LawPart In rnge_revi_part.m_pppp_lawi.m_child_list
                                    If Not same_lawi.Equals(rnge_revi_part) Then
                                        If same_lawi.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode OrElse _
                                        same_lawi.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                                            rnge_revi_part = rnge_revi_part.m_pppp_lawi
                                            rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT
                                            Dim rep_hist_list As List(Of LawPart) = Nothing
                                            rep_hist_list = New List(Of LawPart)
                                            rnge_revi_part.removeChildDummy(rep_hist_list)
                                            rep_hist_list = New List(Of LawPart)
                                            rnge_revi_part.removeChildRevision(rep_hist_list, False)
                                            point_indx = -1
                                            hasAllNum = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' The counterpart parent's children are checked only if no sibling
                                ' here qualified. A hit jumps to end_rnge with the parent as the
                                ' target.
                                If hasAllNum = False AndAlso rnge_revi_part.m_pppp_lawi.m_conn_lawi IsNot Nothing Then
                                    For Each same_lawi As LawPart In rnge_revi_part.m_pppp_lawi.m_conn_lawi.m_child_list
                                        If Not same_lawi.Equals(rnge_revi_part) Then
                                            If same_lawi.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode OrElse _
                                            same_lawi.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                                                rnge_revi_part = rnge_revi_part.m_pppp_lawi
                                                rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT
                                                Dim rep_hist_list As List(Of LawPart) = Nothing
                                                rep_hist_list = New List(Of LawPart)
                                                rnge_revi_part.removeChildDummy(rep_hist_list)
                                                rep_hist_list = New List(Of LawPart)
                                                rnge_revi_part.removeChildRevision(rep_hist_list, False)
                                                point_indx = -1
                                                GoTo end_rnge
                                            End If
                                        End If
                                    Next
                                End If

                            End If
                        End If
                    End If

            End Select
end_rnge:
            ' Outside both view areas, a NULL_NULL_UNFL part with an MDFY entry over ALL whose
            ' parent has several children on either side may be folded into its parent.
            If rnge_area = LawEditor.FrameWork.Com.LawViewType._NULL AndAlso rnge_revi_part.m_indx_type = LawEditor.FrameWork.Com.LawPartType.NULL_NULL_UNFL AndAlso _
                 rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL AndAlso _
                  (rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR Or rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR) AndAlso _
                   Not rnge_revi_part.m_pppp_lawi Is Nothing Then

                '---- 호하단 무기호-코드
                If (rnge_revi_part.m_pppp_lawi.m_child_list IsNot Nothing AndAlso rnge_revi_part.m_pppp_lawi.m_child_list.Count > 1) _
                           Or (rnge_revi_part.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso rnge_revi_part.m_pppp_lawi.m_conn_lawi.m_child_list IsNot Nothing AndAlso rnge_revi_part.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 1) Then
                    Dim is_continu As Boolean = False
                    is_continu = False
                    Dim tmp_revi_part As LawPart = Nothing
                    Dim tmp_curr_revi_parti As LawPart = Nothing
                    '-- 현재, 이전중 어떤건지.
                    tmp_revi_part = Nothing
                    tmp_curr_revi_parti = Nothing
                    tmp_revi_part = rnge_revi_part
                    tmp_curr_revi_parti = rnge_revi_part

                    ' tmp_revi_part is the prior-side part: the counterpart when this part is
                    ' current, else this part.
                    If rnge_revi_part.m_is_curr And (Not rnge_revi_part.m_conn_lawi Is Nothing) Then
                        tmp_revi_part = rnge_revi_part.m_conn_lawi
                    ElseIf Not rnge_revi_part.m_conn_lawi Is Nothing Then
                        tmp_curr_revi_parti = rnge_revi_part.m_conn_lawi
                    End If

                    If (rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR _
                            And rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL) Then

                        Dim same_top As LawPart = Nothing
                        same_top = Nothing
                        ' same_top is the first child of the prior-side parent, replaced by its
                        ' counterpart when it is marked current. The change is raised only when
                        ' that child's index symbol is not printed.
                        If tmp_revi_part.m_pppp_lawi IsNot Nothing AndAlso (Not tmp_revi_part.m_pppp_lawi.m_child_list Is Nothing) AndAlso (rnge_revi_part.m_pppp_lawi.m_child_list.Count > 0) Then
                            same_top = tmp_revi_part.m_pppp_lawi.m_child_list(0)
                            If Not same_top Is Nothing AndAlso same_top.m_is_curr AndAlso Not same_top.m_conn_lawi Is Nothing Then
                                same_top = same_top.m_conn_lawi
                            End If

                        End If

                        If Not same_top Is Nothing AndAlso Not same_top.m_is_indx_symb_prn Then
                            '에전것으로 한다....
                            is_continu = True
                            If Not tmp_revi_part.m_pppp_lawi Is Nothing Then

                                Dim pppp_top As LawPart = Nothing
                                pppp_top = Nothing
                                pppp_top = tmp_revi_part.m_pppp_lawi
                                If Not pppp_top Is Nothing Then
                                    If pppp_top.m_is_curr AndAlso Not pppp_top.m_conn_lawi Is Nothing Then
                                        pppp_top = pppp_top.m_conn_lawi
                                    End If
                                    ' Removes every child of the prior-side parent except the
                                    ' first. Walking from the end keeps RemoveAt from shifting the
                                    ' indices still to be removed.
                                    For eachIndex As Integer = pppp_top.m_child_list.Count - 1 To 1 Step -1
                                        pppp_top.m_child_list.RemoveAt(eachIndex)
                                    Next
                                End If
                            End If
                        End If
                    End If

                    ' Raises the change: the parent receives NEW_REVT and loses its dummy children
                    ' and descendant diffs. When the parent is current, its counterpart gets the
                    ' same treatment and the same entry, appended because point_indx is -1.
                    If is_continu Then
                        rnge_revi_part = rnge_revi_part.m_pppp_lawi
                        rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT
                        Dim rep_hist_list As List(Of LawPart) = Nothing
                        rep_hist_list = New List(Of LawPart)
                        rnge_revi_part.removeChildDummy(rep_hist_list)
                        rep_hist_list = New List(Of LawPart)
                        rnge_revi_part.removeChildRevision(rep_hist_list, False)
                        point_indx = -1
                        If rnge_revi_part.m_is_curr AndAlso Not rnge_revi_part.m_conn_lawi Is Nothing Then
                            rep_hist_list = New List(Of LawPart)
                            rnge_revi_part.m_conn_lawi.removeChildDummy(rep_hist_list)

                            rep_hist_list = New List(Of LawPart)
                            rnge_revi_part.m_conn_lawi.removeChildRevision(rep_hist_list, False)

                            rnge_revi_part.m_conn_lawi.updateParentDiffStatus()
                            rnge_revi_part.m_conn_lawi.m_is_diff = True
                            If rnge_revi_part.m_conn_lawi.m_diff_prop_list Is Nothing Then
                                rnge_revi_part.m_conn_lawi.m_diff_prop_list = New List(Of DiffProps)
                            End If
                            If (point_indx >= 0 And rnge_revi_part.m_conn_lawi.m_diff_prop_list.Count > point_indx) Then
                                rnge_revi_part.m_conn_lawi.m_diff_prop_list.Insert(point_indx, rnge_diff)
                            Else
                                rnge_revi_part.m_conn_lawi.m_diff_prop_list.Add(rnge_diff)
                            End If
                        End If
                    End If
                    ' Whenever the parent had several children, this jumps past the MDFY_BEFR tail
                    ' placement below, whether or not the change was raised.
                    GoTo end_triple

                End If
            End If

            ' An MDFY_BEFR in a tail area goes in front of the last MDFY_AFTR entry. Example: [X,
            ' MDFY_AFTR, Y] gives point 1 and the list [X, new, MDFY_AFTR, Y]. Without an
            ' MDFY_AFTR entry the point is -1 and the entry is appended.
            If Not rnge_revi_part.m_diff_prop_list Is Nothing AndAlso rnge_revi_part.m_diff_prop_list.Count > 0 _
                AndAlso (rnge_diff.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) _
                AndAlso (rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD Or rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Or rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL Or rnge_diff.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.HANG_TAIL) Then
                point_indx = -1

                For eachIndex As Integer = 0 To rnge_revi_part.m_diff_prop_list.Count - 1
                    If (rnge_revi_part.m_diff_prop_list(eachIndex).m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR) Then
                        point_indx = eachIndex
                    End If
                Next
            End If
end_triple:
            ' Flags every ancestor, and each current ancestor's counterpart, before the entry is
            ' stored on the target part.
            rnge_revi_part.updateParentDiffStatus()
            rnge_revi_part.m_is_diff = True
            If rnge_revi_part.m_diff_prop_list Is Nothing Then
                rnge_revi_part.m_diff_prop_list = New List(Of DiffProps)
            End If

            ' An index outside the list, including -1, appends instead.
            If (point_indx >= 0 And rnge_revi_part.m_diff_prop_list.Count > point_indx) Then
                rnge_revi_part.m_diff_prop_list.Insert(point_indx, rnge_diff)
            Else
                rnge_revi_part.m_diff_prop_list.Add(rnge_diff)
            End If

            ' The same DiffProps instance is mirrored at the same index onto the counterpart of a
            ' current part. The Contains check keeps it from being added twice when the raise path
            ' above already added it.
            If rnge_revi_part.m_is_curr AndAlso Not rnge_revi_part.m_conn_lawi Is Nothing Then
                rnge_revi_part.m_conn_lawi.m_is_diff = True
                rnge_revi_part.m_conn_lawi.updateParentDiffStatus()
                If rnge_revi_part.m_conn_lawi.m_diff_prop_list Is Nothing Then
                    rnge_revi_part.m_conn_lawi.m_diff_prop_list = New List(Of DiffProps)
                End If
                If Not rnge_revi_part.m_conn_lawi.m_diff_prop_list.Contains(rnge_diff) Then
                    If (point_indx >= 0 And rnge_revi_part.m_conn_lawi.m_diff_prop_list.Count > point_indx) Then
                        rnge_revi_part.m_conn_lawi.m_diff_prop_list.Insert(point_indx, rnge_diff)
                    Else
                        rnge_revi_part.m_conn_lawi.m_diff_prop_list.Add(rnge_diff)

                    End If
                End If
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " - removeChildDummy : 더미, 수정한하위 diff을 제거한"
    ''' <summary>
    ''' Removes, throughout the subtree, each child that has m_is_diff set and carries a whole-area
    ''' MDFY_AFTR while current, or a whole-area MDFY_BEFR while not current. The history list
    ''' ensures each part is processed once.
    ''' </summary>
    Public Sub removeChildDummy(ByRef rnge_hist_list As List(Of LawPart))
        While Not rnge_hist_list.Contains(Me)
            rnge_hist_list.Add(Me)
            If Me.m_child_list Is Nothing Then
                Exit While
            End If
            ' Walks children from the end so that removing one does not shift those still to
            ' visit. A removed child's own subtree is still processed.
            For eachCh As Integer = Me.m_child_list.Count - 1 To 0 Step -1
                Dim curr_child As LawPart = Nothing
                curr_child = Nothing
                curr_child = Me.m_child_list(eachCh)
                If curr_child.m_is_diff = True Then
                    If (curr_child.m_is_curr AndAlso DiffUtils.hasDiffType(curr_child, LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing)) Then
                        m_child_list.Remove(curr_child)
                    ElseIf (Not curr_child.m_is_curr AndAlso DiffUtils.hasDiffType(curr_child, LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing)) Then
                        m_child_list.Remove(curr_child)
                    End If

                End If
                curr_child.removeChildDummy(rnge_hist_list)
            Next
            Exit While
        End While
    End Sub
#End Region

#Region " - removeChildRevision : 하위를 검토한다. "
    ''' <summary>
    ''' Clears the diff state of every descendant and of each descendant's counterpart, and of this
    ''' part too when inc_self is True. This part's m_has_child_diff is cleared whenever it has a
    ''' child list. Parts already in rnge_hist_list are skipped, so one list can span several calls.
    ''' </summary>
    Public Sub removeChildRevision(ByRef rnge_hist_list As List(Of LawPart), Optional ByVal inc_self As Boolean = False)
        While Not rnge_hist_list.Contains(Me)
            rnge_hist_list.Add(Me)
            If Not Me.m_child_list Is Nothing Then
                Me.m_has_child_diff = False
                For Each childi As LawPart In Me.m_child_list

                    childi.m_has_child_diff = False
                    childi.m_is_diff = False
                    ' A new empty list is assigned rather than clearing the old one, so a clone
                    ' that shares the old list keeps its entries.
                    childi.m_diff_prop_list = New List(Of DiffProps)
                    childi.removeChildRevision(rnge_hist_list)
                    If Not childi.m_conn_lawi Is Nothing Then
                        childi.m_conn_lawi.m_has_child_diff = False
                        childi.m_conn_lawi.m_is_diff = False
                        childi.m_conn_lawi.m_diff_prop_list = New List(Of DiffProps)
                    End If

                Next
            End If

            If inc_self Then
                Me.m_is_diff = False
                Me.m_diff_prop_list = New List(Of DiffProps)

            End If
            Exit While
        End While

    End Sub
#End Region

#Region " - getParentAllRevision"
    ''' <summary>
    ''' Returns the nearest ancestor holding a matching whole-area entry (ALL or PART_MAIN): an
    ''' entry of type revt, or NEW_REVT or MDFY_AFTR when revt is ANY_REVT. A FULL_REVT or DEL_REVT
    ''' entry met first in an ancestor's list ends the search with Nothing, as does reaching the
    ''' top.
    ''' </summary>
    Public Function getParentAllRevision(Optional ByVal revt As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.ANY_REVT) As LawPart
        Dim rspItem As LawPart
        Dim rnge_item As LawPart = Nothing
        rnge_item = Nothing
        While Not Me Is Nothing AndAlso Not Me.m_pppp_lawi Is Nothing

            Dim up_item As LawPart = Nothing
            up_item = Me.m_pppp_lawi
            If Not up_item.m_diff_prop_list Is Nothing Then
                For Each diffProp As DiffProps In up_item.m_diff_prop_list
                    If (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT) _
                            And (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) Then
                        '--- 상위부터 체크하는데, 위(상위)가 DELT이면 아래도 포함됨...
                        rnge_item = Nothing
                        rspItem = rnge_item
                        Return rspItem
                    ElseIf (diffProp.m_rev_type = revt Or revt = LawEditor.FrameWork.Com.LawRevPartType.ANY_REVT _
                                And (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR)) _
                            And (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) Then
                        ' In the test above, And binds tighter than Or. It therefore reads: the
                        ' type equals revt, or revt is ANY_REVT and the type is NEW_REVT or
                        ' MDFY_AFTR; in either case the area must be ALL or PART_MAIN.
                        rnge_item = up_item
                        Exit For

                    End If
                Next
                If Not rnge_item Is Nothing Then
                    Exit While
                End If
            End If

            ' The search stops once the parent is the top part; otherwise it recurses from the
            ' parent, which checks the grandparent.
            If Me.m_pppp_lawi.m_pppp_lawi Is Nothing Then
                Exit While
            Else
                rnge_item = Me.m_pppp_lawi.getParentAllRevision(revt)
            End If
            Exit While
        End While
        Return rnge_item
    End Function
#End Region

#Region " - hasParentAllRevisionArea : 상위까지 diff 상태를 체크한다. - tmp true  "
    ''' <summary>
    ''' True when this part, its counterpart, or any ancestor or ancestor's counterpart holds a
    ''' whole-area (ALL or PART_MAIN) entry other than NON_REVT, CURR_NUMB, CHGW_REVT, DEL_REVT and
    ''' FULL_REVT. From depth 1 upward, a NEW_REVT over ADDT also counts, so the starting depth
    ''' decides whether this part's own ADDT entry matters.
    ''' </summary>
    Public Function hasParentAllRevisionArea(Optional ByVal depth As Integer = 0) As Boolean
        Dim rspItem As Boolean = False
        Try
            While Not Me Is Nothing
                If Not Me.m_diff_prop_list Is Nothing Then
                    For Each diffProp As DiffProps In Me.m_diff_prop_list
                        If Not (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT) And (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                            Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                    Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) _
                        And Not (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT) Then
                            rspItem = True
                        ElseIf (depth > 0 AndAlso (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT AndAlso diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ADDT)) Then
                            rspItem = True
                        End If
                    Next

                End If
                If rspItem Then
                    Exit While
                End If
                '--- 삭제된 것은 반대편에서 찾아서.....
                If Not Me.m_conn_lawi Is Nothing AndAlso Not Me.m_conn_lawi.m_diff_prop_list Is Nothing Then
                    ' The counterpart's entries are tested the same way before climbing.
                    For Each diffProp As DiffProps In Me.m_conn_lawi.m_diff_prop_list
                        If Not (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT) And (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                            Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                                    Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) _
                        And Not (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.CHGW_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT Or diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT) Then
                            rspItem = True
                        ElseIf (depth > 0 AndAlso (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT AndAlso diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ADDT)) Then
                            rspItem = True
                        End If
                    Next
                End If

                If rspItem Then
                    Exit While
                End If

                ' Each step up adds 1 to depth.
                If Not Me.m_pppp_lawi Is Nothing Then
                    rspItem = Me.m_pppp_lawi.hasParentAllRevisionArea(depth + 1)
                End If
                Exit While
            End While

        Catch ex As Exception
            Throw ex
        End Try
        Return rspItem
    End Function
#End Region

#Region " - hasParentAllDeleteRevision : 상위까지 diff 삭제를 체크한다. "
    ''' <summary>
    ''' True when this part or any ancestor holds an MDFY_BEFR entry over ALL or PART_MAIN;
    ''' counterparts are not consulted.
    ''' </summary>
    Public Function hasParentAllDeleteRevision() As Boolean
        Dim rspItem As Boolean = False
        rspItem = False
        While Not Me Is Nothing
            Dim rnge_item As Boolean = False
            rnge_item = False


            If Not Me.m_diff_prop_list Is Nothing Then
                For Each diffProp As DiffProps In Me.m_diff_prop_list
                    If Not (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT) And (diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL _
                        Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN _
                        Or diffProp.diffArea = LawEditor.FrameWork.Com.LawRevPartArea.PART_MAIN) _
                        And (diffProp.m_rev_type = LawEditor.FrameWork.Com.LawRevPartType.MDFY_BEFR) Then
                        rspItem = True
                        Exit For

                    End If
                Next
                If rspItem Then
                    Exit While
                End If
            End If

            If Me.m_pppp_lawi Is Nothing Then
                Exit While
            Else
                rspItem = Me.m_pppp_lawi.hasParentAllDeleteRevision()
            End If
            Exit While
        End While
        Return rspItem
    End Function
#End Region

#Region " - updateParentDiffStatus : 상위 diff 갱신 "
    ''' <summary>
    ''' Sets m_has_child_diff on every ancestor, starting from the parent rather than this part, and
    ''' on the counterpart of each ancestor marked current. The walk ends only at a part whose
    ''' m_pppp_lawi is Nothing.
    ''' </summary>
    Public Sub updateParentDiffStatus()
        '-- Me 부터 시작하여 상위로...
        Dim rnge_item As LawPart = Nothing
        rnge_item = Me.m_pppp_lawi
        While Not rnge_item Is Nothing

            If rnge_item.m_is_curr AndAlso Not rnge_item.m_conn_lawi Is Nothing Then
                rnge_item.m_conn_lawi.m_has_child_diff = True

            End If
            rnge_item.m_has_child_diff = True
            If rnge_item Is Nothing Then
                Exit While
            End If

            If rnge_item.m_pppp_lawi Is Nothing Then
                Exit While
            End If
            rnge_item = rnge_item.m_pppp_lawi

        End While

    End Sub
#End Region

#Region " - hasChildLaw : 하위 법령의 개수 "
    ''' <summary>
    ''' Looks at the counterpart instead when this part is on the prior side and has one. Returns
    ''' False for no children, or for a single child whose symbol is not printed and whose own child
    ''' list exists but is empty. Any other case returns True, including a single child whose
    ''' m_child_list is Nothing.
    ''' </summary>
    Public Function hasChildLaw() As Boolean
        Dim rspInt As Boolean = False
        rspInt = True

        Dim query_item As LawPart = Nothing
        query_item = Nothing
        query_item = Me
        If query_item.m_is_curr = False And Not query_item.m_conn_lawi Is Nothing Then
            query_item = query_item.m_conn_lawi
        End If
        If query_item.m_child_list Is Nothing OrElse query_item.m_child_list.Count = 0 Then
            rspInt = False
        ElseIf query_item.m_child_list.Count = 1 Then
            Dim chk_item As LawPart = Nothing
            chk_item = Nothing
            chk_item = query_item.m_child_list(0)
            If chk_item.m_is_indx_symb_prn = False AndAlso chk_item.m_child_list IsNot Nothing AndAlso chk_item.m_child_list.Count = 0 Then
                rspInt = False
            End If
        End If

        Return rspInt
    End Function
#End Region

#Region " - getAllChildLaw : 하위 모든 법령항목 (자신포함)"
    ''' <summary>
    ''' Adds this part and all descendants to rsp_law_list in pre-order. Cell and table parts are
    ''' left out themselves, but their descendants are still visited.
    ''' </summary>
    Public Sub getAllChildLaw(ByRef rsp_law_list As List(Of LawPart))
        If Me.m_ctxt_type <> LawCommonCd.ContextType.CellCode And Me.m_ctxt_type <> LawCommonCd.ContextType.TableCode Then
            rsp_law_list.Add(Me)
        End If
        If Not Me.m_child_list Is Nothing Then

            For Each part_item As LawPart In Me.m_child_list
                part_item.getAllChildLaw(rsp_law_list)
            Next
        End If
    End Sub
#End Region

#Region " - appendChild : 자식법령개체 추가 (정순위)"
    ''' <summary>
    ''' Inserts a child before the first sibling that should follow it, or appends it. Does nothing
    ''' if the list is Nothing or already holds the part. Example: index siblings of the same type
    ''' numbered 1, 2 and 4 receive a new 3 at index 2.
    ''' </summary>
    Public Sub appendChild(ByVal innn_law_item As LawPart)
        While Not (Me.m_child_list Is Nothing)
            Dim insOrdr As Integer = -1
            If Me.m_child_list.Contains(innn_law_item) Then
                Exit While
            End If

            For eachIndex As Integer = 0 To Me.m_child_list.Count - 1
                Dim new_law_item As LawPart = Nothing
                new_law_item = Nothing
                new_law_item = Me.m_child_list(eachIndex)
                If (innn_law_item.m_ctxt_type = new_law_item.m_ctxt_type) AndAlso _
                    (new_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso (new_law_item.m_indx_type = innn_law_item.m_indx_type)) AndAlso _
                    ((new_law_item.m_item_mno > innn_law_item.m_item_mno) Or _
                    (new_law_item.m_item_mno = innn_law_item.m_item_mno AndAlso new_law_item.m_item_sno > innn_law_item.m_item_sno)) Then
                    insOrdr = eachIndex
                    Exit For
                End If
                ' An incoming part with a whole-area MDFY_AFTR is also placed before a sibling
                ' carrying CURR_NUMB over ALL whose counterpart has the same index type and larger
                ' numbers; the comparison uses the counterpart's numbers.
                If DiffUtils.hasDiffType(innn_law_item, LawEditor.FrameWork.Com.LawRevPartType.MDFY_AFTR, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing) AndAlso _
                    DiffUtils.hasDiffType(new_law_item, LawEditor.FrameWork.Com.LawRevPartType.CURR_NUMB, LawEditor.FrameWork.Com.LawRevPartArea.ALL, Nothing) AndAlso new_law_item.m_conn_lawi IsNot Nothing AndAlso _
                    new_law_item.m_conn_lawi.m_indx_type = innn_law_item.m_indx_type AndAlso _
                    ((new_law_item.m_conn_lawi.m_item_mno > innn_law_item.m_item_mno) Or _
                    (new_law_item.m_conn_lawi.m_item_mno = innn_law_item.m_item_mno AndAlso new_law_item.m_conn_lawi.m_item_sno > innn_law_item.m_item_sno)) Then
                    insOrdr = eachIndex
                    Exit For

                End If
            Next
            If insOrdr >= 0 Then
                Me.m_child_list.Insert(insOrdr, innn_law_item)
                Exit While
            End If
            Me.m_child_list.Add(innn_law_item)
            Exit While
        End While
    End Sub
#End Region

#Region " - getLastChildLaw : (옵션이 들어오지 않으면 )최선조항 반환"
    ''' <summary>
    ''' Follows the last child recursively and returns the deepest part reached, or this part when
    ''' it has no children.
    ''' </summary>
    Public Function getLastChildPart() As LawPart
        Dim rspLawItem As LawPart = Nothing
        rspLawItem = Nothing
        Dim query_item As LawPart = Nothing
        query_item = Me
        If query_item.m_child_list Is Nothing OrElse query_item.m_child_list.Count = 0 Then
            rspLawItem = Me
        Else
            rspLawItem = query_item.m_child_list(query_item.m_child_list.Count - 1).getLastChildPart
        End If
        Return rspLawItem
    End Function
#End Region

#Region " - getLaseChildPartList : (옵션이 들어오지 않으면 )최선조항 반환"
    ''' <summary>
    ''' Appends this part, then recursively the last child at each level, to last_law_list and
    ''' returns that same list. A part already in the list stops the descent.
    ''' </summary>
    Public Function getLastChildPartList(ByVal last_law_list As System.Collections.Generic.List(Of LawPart)) As System.Collections.Generic.List(Of LawPart)
        Dim rspLawItem As System.Collections.Generic.List(Of LawPart) = Nothing
        rspLawItem = last_law_list
        While Not last_law_list.Contains(Me)
            last_law_list.Add(Me)
            If last_law_list Is Nothing Then
                last_law_list = New System.Collections.Generic.List(Of LawPart)
            End If

            If Me.m_child_list Is Nothing OrElse Me.m_child_list.Count = 0 Then
                rspLawItem = last_law_list
            Else
                Me.m_child_list(Me.m_child_list.Count - 1).getLastChildPartList(last_law_list)
                rspLawItem = last_law_list
            End If
            Exit While
        End While
        Return rspLawItem
    End Function
#End Region

    ''' <summary>
    ''' Appends a slash plus the trimmed m_ctxt_cont of this part, then of each descendant in
    ''' pre-order. Example: a part with text A and one child with text " B " turns an empty string
    ''' into /A/B.
    ''' </summary>
    Public Sub getAllText(ByRef rsp_cont_text As String)
        rsp_cont_text = rsp_cont_text & "/" & Me.m_ctxt_cont.Trim

        If Not Me.m_child_list Is Nothing Then

            For Each lawItem As LawPart In Me.m_child_list
                lawItem.getAllText(rsp_cont_text)
            Next
        End If

    End Sub

#Region " - getNotconectedChildList : 연결 안된 자식 법령항목 "
    ''' <summary>
    ''' Lists direct children without a counterpart, limited to one context type unless the Null
    ''' default is given. Returns an empty list, never Nothing, when there are none.
    ''' </summary>
    Public Function getNotconectedChildList(Optional ByVal innn_ctxt_type As LawCommonCd.ContextType = LawCommonCd.ContextType.Null) As System.Collections.Generic.List(Of LawPart)
        Dim rspLawList As List(Of LawPart) = Nothing
        Dim rspIndx As List(Of LawPart) = Nothing
        rspIndx = New List(Of LawPart)
        While Not Me.m_child_list Is Nothing AndAlso Me.m_child_list.Count > 0
            For Each tmp_chidi As LawPart In Me.m_child_list
                If tmp_chidi.m_conn_lawi Is Nothing Then
                    If innn_ctxt_type = LawCommonCd.ContextType.Null OrElse _
                                tmp_chidi.m_ctxt_type = innn_ctxt_type Then
                        rspIndx.Add(tmp_chidi)
                    End If
                End If
            Next
            Exit While
        End While
        rspLawList = rspIndx
        Return rspLawList
    End Function
#End Region

#Region " - setExistInOriginal : 원본에 존재 속성 세팅 "
    ''' <summary>
    ''' Sets m_is_exist_ori on this part and, with inc_child, on every descendant; clearDiff later
    ''' uses this flag to decide which children to keep.
    ''' </summary>
    Public Sub setExistInOriginal(ByVal innn_val As Boolean, Optional ByVal inc_child As Boolean = True)
        Me.m_is_exist_ori = innn_val
        If inc_child Then
            If Not Me.m_child_list Is Nothing Then
                For Each chidi As LawPart In Me.m_child_list
                    chidi.setExistInOriginal(innn_val, True)
                Next
            End If
        End If
    End Sub
#End Region

#Region " - clearDiff : 클리어 diff "
    ''' <summary>
    ''' Undoes comparison state: clears cell-upper data, the counterpart, m_pppp_pjjg, sequence
    ''' links, intents and diffs, while keeping m_pppp_lawi and m_child_list. Children with
    ''' m_is_exist_ori False are removed, and the rest are cleared recursively.
    ''' </summary>
    Public Sub clearDiff()
        Me.m_cell_uppr_indx = ""
        Me.m_cell_uppr_lawi = Nothing
        Me.m_conn_lawi = Nothing
        Me.m_pppp_pjjg = Nothing
        Me.m_has_conn = False
        Me.m_prev_lawi = Nothing
        Me.m_next_lawi = Nothing
        Me.m_user_indt_list.Clear()

        Me.m_is_diff = False
        Me.m_has_child_diff = False
        If Not Me.m_diff_prop_list Is Nothing Then
            Me.m_diff_prop_list.Clear()
        End If
        ' Runs backwards so RemoveAt does not shift children still to be visited.
        For eachIndex As Integer = Me.m_child_list.Count - 1 To 0 Step -1
            Dim part_item As LawPart = Nothing
            part_item = Me.m_child_list(eachIndex)

            If part_item.m_is_exist_ori = False Then
                Me.m_child_list.RemoveAt(eachIndex)
            Else

                part_item.clearDiff()
            End If
        Next

    End Sub
#End Region

#Region " - copyPartList : 법령개체 리스트 복사 "
    ''' <summary>
    ''' Copies the child structure of a list: each part is cloned and its child list replaced by a
    ''' recursive copy. Other lists and links stay shared with the source, so copied children still
    ''' point through m_pppp_lawi at the source parents. A Nothing list yields an empty list.
    ''' </summary>
    Public Shared Function copyPartList(ByVal innn_law_list As List(Of LawPart)) As System.Collections.Generic.List(Of LawPart)

        Dim rspLawiList As List(Of LawPart) = Nothing
        rspLawiList = New List(Of LawPart)
        While Not innn_law_list Is Nothing

            For Each lawItem As LawPart In innn_law_list
                rspLawiList.Add(CType(lawItem.Clone, LawPart))
                If Not lawItem.m_child_list Is Nothing Then
                    rspLawiList(rspLawiList.Count - 1).m_child_list = copyPartList(lawItem.m_child_list)
                End If
            Next

            Exit While
        End While

        Return rspLawiList
    End Function
#End Region


#Region " - getTailData_L : 행번호에 맞는 테일 데이터 리턴(새 문서양식)"
    ''' <summary>
    ''' Returns the first tail piece of the requested area with non-blank text. If none exists and
    ''' the request is DAN_TAIL while the first tail is MTTR_TAIL, or the reverse, that first tail
    ''' is returned even when blank; otherwise the result is Nothing. The While loop acts only as a
    ''' block to leave.
    ''' </summary>
    Public Function getTailData(ByVal innn_tail_area As LawEditor.FrameWork.Com.LawRevPartArea) As TextSplitData
        Dim rspData As TextSplitData = Nothing
        rspData = Nothing
        While Me.m_rrtl_list.Count > 0
            '-- 원하는 단어를 가지는 테일데이터이고
            For Each tail_data As TextSplitData In Me.m_rrtl_list
                If Not tail_data.m_cont_data Is Nothing AndAlso tail_data.m_cont_data.Trim.Length >= 1 AndAlso _
                        tail_data.m_hdtl_type = innn_tail_area Then
                    rspData = tail_data
                    Exit While
                End If
            Next
            '-- 후어데이터랑 첫번 테일데이터랑 길이가 같으면....
            If (innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL AndAlso Me.m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL) _
                Or (innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL AndAlso Me.m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL) Then
                rspData = Me.m_rrtl_list(0)
                Exit While
            Else
                Exit While
            End If
        End While
        Return rspData
    End Function
#End Region


#Region " - hasPartText : 행번호에 맞는 테일 데이터 리턴(새 문서양식)"
    ''' <summary>
    ''' True when the head piece has the requested area. Otherwise, when m_rrtl_list is not Nothing,
    ''' ALL answers True even if the list is empty. A specific area needs a non-blank tail of that
    ''' area, with DAN_TAIL and MTTR_TAIL standing in for each other.
    ''' </summary>
    Public Function hasPartText(ByVal innn_area As LawEditor.FrameWork.Com.LawRevPartArea) As Boolean
        Dim rspVal As Boolean = False
        rspVal = False
        If (Me.m_frhd_data IsNot Nothing) AndAlso (Me.m_frhd_data.m_hdtl_type = innn_area) Then
            '-- 원하는 단어를 가지는 테일데이터이고
            rspVal = True
        ElseIf (Me.m_rrtl_list Is Nothing) Then
            rspVal = False
        ElseIf (innn_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL) Then
            rspVal = True
        Else
            For Each tail_data As TextSplitData In Me.m_rrtl_list
                If tail_data.m_cont_data Is Nothing Then
                    Continue For
                End If
                If tail_data.m_cont_data.Trim.Length >= 1 Then
                    If tail_data.m_hdtl_type = innn_area Then
                        rspVal = True
                        Exit For
                    ElseIf (tail_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL _
                            And innn_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL) _
                            Or (tail_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL _
                            And innn_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL) Then
                        rspVal = True
                        Exit For
                    End If
                End If
            Next
        End If
        Return rspVal
    End Function
#End Region

#Region " - getTailText : 행번호에 맞는 테일 텍스트 리턴 (새 문서양식)"
    ''' <summary>
    ''' With ALL, concatenates the text of every non-blank tail in order. With a specific area,
    ''' returns the first non-blank tail of that area, DAN_TAIL and MTTR_TAIL standing in for each
    ''' other. Example: tails [MTTR_TAIL a, HANG_TAIL b] give ab for ALL and a for DAN_TAIL.
    ''' </summary>
    Public Function getTailText(Optional ByVal innn_tail_area As LawEditor.FrameWork.Com.LawRevPartArea = LawEditor.FrameWork.Com.LawRevPartArea.ALL) As String
        Dim rspCont As [String] = ""
        rspCont = ""
        While Me.m_rrtl_list.Count > 0
            '-- 원하는 단어를 가지는 테일데이터이고
            Dim pp_tail_cont As [String] = ""
            pp_tail_cont = ""

            For Each tail_data As TextSplitData In Me.m_rrtl_list
                If ((Not tail_data.m_cont_data Is Nothing) AndAlso tail_data.m_cont_data.Trim.Length >= 1) Then
                    If (innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL) Then
                        pp_tail_cont = pp_tail_cont & tail_data.m_cont_data
                    Else
                        If tail_data.m_hdtl_type = innn_tail_area Then
                            rspCont = tail_data.m_cont_data
                            Exit While
                        ElseIf (tail_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL _
                           And innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL) _
                           Or (tail_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL _
                           And innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL) Then
                            '-- 후어데이터랑 첫번 테일데이터랑 길이가 같으면....
                            rspCont = tail_data.m_cont_data
                            Exit While
                        End If
                    End If
                End If
            Next
            ' A specific request that matched nothing falls back to the first tail's text when its
            ' area is the partner of the requested one, which happens only when that first tail is
            ' blank. Otherwise pp_tail_cont is returned, which is empty for a specific area.
            If pp_tail_cont.Trim.Length = 0 And ((innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL _
             AndAlso Me.m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL) _
                Or (innn_tail_area = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL AndAlso Me.m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL)) Then
                rspCont = Me.m_rrtl_list(0).m_cont_data
                Exit While
            Else
                rspCont = pp_tail_cont
                Exit While
            End If
        End While
        Return rspCont
    End Function

#End Region

#Region " - 내용 상태 변환 "
    ''' <summary>
    ''' Splits the part's text into m_frhd_data and m_rrtl_list with UtilString.splitForeTailText;
    ''' as used here, True gives the leading piece and False the rest. m_hdtl_split is set when any
    ''' tail results. The text is m_indx_else, or m_ctxt_cont when m_indx_else is blank.
    ''' </summary>
    Public Sub updateContents()
        Me.m_hdtl_split = False
        Dim currOrdr As Integer = 0
        Dim hasDanHead As Boolean = False
        Dim whole_cont As [String] = ""
        Dim rsp_cont As [String] = ""
        ' m_indx_else is set from Nothing to an empty string so the Trim calls below cannot fail.
        ' When both texts are blank, the method returns after only resetting m_hdtl_split, leaving
        ' the old pieces in place.
        If m_indx_else Is Nothing Then
            m_indx_else = ""
        End If
        whole_cont = m_indx_else
        If m_indx_else.Trim.Length = 0 Then
            If m_ctxt_cont Is Nothing OrElse m_ctxt_cont.Trim.Length <= 0 Then
                Exit Sub
            Else
                whole_cont = m_ctxt_cont
            End If
        End If

        m_rrtl_list = New List(Of TextSplitData)
        m_frhd_data = New TextSplitData
        m_frhd_data.m_cont_data = LawEditor.FrameWork.Com.UtilString.splitForeTailText(whole_cont, True)
        rsp_cont = LawEditor.FrameWork.Com.UtilString.splitForeTailText(whole_cont, False)
        m_frhd_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.CONT_HEAD
        m_frhd_data.m_bndry_posi = currOrdr
        ' m_bndry_posi holds a running offset: each piece stored as its own entry starts where the
        ' previously stored pieces end.
        currOrdr += m_frhd_data.m_cont_data.Length
        While rsp_cont.Trim.Length > 0
            Dim nv_hdtl_data As TextSplitData = Nothing
            Dim currTailCont As [String] = ""
            currTailCont = LawEditor.FrameWork.Com.UtilString.splitForeTailText(rsp_cont, True)
            rsp_cont = LawEditor.FrameWork.Com.UtilString.splitForeTailText(rsp_cont, False)
            If currTailCont.Trim.Length = 0 Then
                Exit While
            End If
            nv_hdtl_data = New TextSplitData
            nv_hdtl_data.m_bndry_posi = currOrdr
            nv_hdtl_data.m_cont_data = currTailCont
            ' A piece starting with a DAN_START_WORDS pattern becomes DAN_HEAD and turns the head
            ' into MTTR_HEAD. If text remains, all of it is stored as one HANG_TAIL and splitting
            ' stops, so DAN_HEAD is either the last entry or followed only by that HANG_TAIL.
            If LawEditor.FrameWork.Com.UtilString.startsWith(currTailCont, LawEditor.FrameWork.Com.PatternDefined.DAN_START_WORDS) Then
                nv_hdtl_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD
                m_frhd_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_HEAD
                hasDanHead = True
                If rsp_cont.Trim.Length > 0 Then
                    m_rrtl_list.Add(nv_hdtl_data)
                    currOrdr += currTailCont.Length

                    nv_hdtl_data = New TextSplitData
                    nv_hdtl_data.m_cont_data = rsp_cont
                    nv_hdtl_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.HANG_TAIL
                    nv_hdtl_data.m_bndry_posi = currOrdr
                    m_rrtl_list.Add(nv_hdtl_data)
                    Exit While
                Else
                    m_rrtl_list.Add(nv_hdtl_data)
                    currOrdr += currTailCont.Length
                End If
            Else
                ' Before any DAN_HEAD, a piece is merged into the single existing tail instead of
                ' creating a new entry, so without a DAN_HEAD all tail text ends up in one
                ' MTTR_TAIL. Merged text does not advance the offset.
                If hasDanHead = False AndAlso m_rrtl_list.Count = 1 Then
                    Dim rnge_f_hd_data As TextSplitData = m_rrtl_list(0)
                    rnge_f_hd_data.m_cont_data = rnge_f_hd_data.m_cont_data & currTailCont
                Else
                    nv_hdtl_data.m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL
                    m_rrtl_list.Add(nv_hdtl_data)
                    currOrdr += currTailCont.Length
                End If
            End If

            If rsp_cont.Trim.Length = 0 Then
                Exit While
            End If
        End While
        If m_rrtl_list.Count > 0 Then
            Me.m_hdtl_split = True
        End If
        '-- 단이 있는 경우, 다음 문서양식상 table 
        If m_rrtl_list.Count > 1 Then
            ' With a DAN_HEAD and more than one tail, a leading MTTR_TAIL is renamed DAN_TAIL.
            ' Example: head H and pieces P1 and P2, where only P2 starts with a DAN_START_WORDS
            ' pattern and nothing follows it, give head MTTR_HEAD H and tails [DAN_TAIL P1,
            ' DAN_HEAD P2]. If neither piece starts so, the result is head CONT_HEAD H and one
            ' MTTR_TAIL P1+P2.
            If hasDanHead Then
                If m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Then
                    m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_TAIL
                ElseIf m_rrtl_list(0).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.DAN_HEAD And m_rrtl_list(m_rrtl_list.Count - 1).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.MTTR_TAIL Then
                    m_rrtl_list(m_rrtl_list.Count - 1).m_hdtl_type = LawEditor.FrameWork.Com.LawRevPartArea.HANG_TAIL
                End If
            End If

        End If

    End Sub
#End Region


#End Region

End Class
