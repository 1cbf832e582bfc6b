''' <summary>
''' Base parser. Every Overridable member here except checkUpdate has an empty body, so calling them
''' on this type does nothing; RevCoreData.getDocumentParser returns the subclass to use.
''' </summary>
Public Class DocumentParser

    Friend revCoreData As RevCoreData

    Friend m_subw_type As LawEditor.FrameWork.Com.LawWorkDetType
    Friend viewType As LawEditor.FrameWork.Com.LawViewType
    Friend showLoading As Boolean = False
    Friend minRate As Integer = 0
    Friend maxRate As Integer = 0

    ''' <summary>
    ''' core객체에 정비문 -> Object변환
    ''' </summary>
    ''' <param name="originalHwpData"></param>
    ''' <param name="modifiedHwpData"></param>
    ''' <param name="NewYN"></param>
    ''' <param name="setOnlyStructure">true로 주면 unlock 안건다</param>
    ''' <remarks></remarks>
    Public Overridable Sub toObject(ByRef originalHwpData As String, ByVal modifiedHwpData As String, Optional ByVal NewYN As Boolean = False, Optional ByVal setOnlyStructure As Boolean = False)
    End Sub

    ''' <summary>
    ''' Returns True as soon as any part that existed in the original no longer matches the
    ''' paragraph text at its stored list/paragraph position. Returns False only when every such
    ''' part matches. A new control is created for each call and disposed in Finally.
    ''' </summary>
    Public Overridable Function checkUpdate(ByRef sHwpData As String, ByVal pLawPartList As List(Of LawPart)) As Boolean

        Dim hwpCtrl As New FrameWork.HwpControl.LEHwpEdit
        Try
            hwpCtrl.UtilHwp.SetData(sHwpData, False)

            For Each pLawPart As LawPart In pLawPartList

                ' Parts that are not in the original have no position in sHwpData to compare, so
                ' they are skipped.
                If pLawPart.m_is_exist_ori = True Then
                Else
                    Continue For
                End If

                Dim hwpText As String = hwpCtrl.UtilHwp.GetParaText(pLawPart.m_pos_list, pLawPart.m_pos_para).Trim

                'Heading 확인
                If pLawPart.m_indx_type = LawEditor.FrameWork.Com.LawPartType.IP_MUN_NBR Then
                    ' An article heading and its first child's text share one paragraph. The
                    ' paragraph must start with the heading, and what remains after removing it
                    ' must equal the first child's text. Only the leading heading is removed, so
                    ' later occurrences of the heading text stay part of the child's text.
                    If hwpText.StartsWith(pLawPart.m_ctxt_cont.Trim) Then

                        ' If there is no child list, the check falls through to Return True. An
                        ' empty child list throws on index 0, and the Catch also turns that into
                        ' True.
                        If pLawPart.m_child_list Is Nothing Then
                        Else
                            If pLawPart.m_ctxt_cont Is Nothing Then
                            Else
                                If pLawPart.m_child_list(0).m_ctxt_cont IsNot Nothing AndAlso hwpText.Substring(pLawPart.m_ctxt_cont.Trim.Length).Trim.Equals(pLawPart.m_child_list(0).m_ctxt_cont.Trim) Then
                                    Continue For
                                End If
                            End If
                        End If

                    End If
                    Return True
                ElseIf pLawPart.m_indx_type = LawEditor.FrameWork.Com.LawPartType.IP_HANG_NBR And pLawPart.m_item_mno <= 1 Then
                    If pLawPart.m_pppp_lawi IsNot Nothing Then
                        If pLawPart.m_pppp_lawi.m_ctxt_cont IsNot Nothing AndAlso hwpText.Replace(pLawPart.m_pppp_lawi.m_ctxt_cont.Trim, "").Trim.Equals(pLawPart.m_ctxt_cont.Trim) Then Continue For
                    Else

                    End If
                    Return True
                Else
                    ' All other parts need an exact trimmed match. A Nothing m_ctxt_cont throws
                    ' here and is reported as changed.
                    If hwpText.Trim.Equals(pLawPart.m_ctxt_cont.Trim) = False Then
                        Return True
                    End If
                End If

            Next

        Catch ex As Exception
            ' Any failure while loading or reading is treated as a change, never as "unchanged".
            Return True
        Finally
            hwpCtrl.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' core객체에 body내용 Object변환
    ''' </summary>
    ''' <param name="sHwpData"></param>
    ''' <remarks></remarks>
    Public Overridable Sub toObjectByText(ByRef sHwpData As String)

    End Sub

    ''' <summary>
    ''' core객체에 본문 Object변환
    ''' </summary>
    ''' <param name="sHwpData">변환 대상 String</param>
    ''' <param name="NewYN">신구문여부</param>
    ''' <param name="setOnlyStructure">true로 주면 unlock 안건다</param>
    ''' <remarks></remarks>
    Public Overridable Sub toObject(ByRef sHwpData As String, Optional ByVal NewYN As Boolean = False, Optional ByVal setOnlyStructure As Boolean = False)
    End Sub

    Public Overridable Sub setLoading(ByVal showLoading As Boolean, ByVal minRate As Integer, ByVal maxRate As Integer)
    End Sub

    ''' <summary>
    ''' [Internal] 부칙str을 변환
    ''' </summary>
    ''' <param name="sHwpData"></param>
    ''' <param name="lawAdList"></param>
    ''' <remarks></remarks>
    Friend Overridable Sub toObject(ByRef sHwpData As String, ByRef lawAdList As List(Of LawAD))
    End Sub


    Friend styler As StyleFactory
    ''' <summary>
    ''' 한글 coloring
    ''' </summary>
    ''' <param name="sHwpData"></param>
    ''' <param name="bStyling">coloring후 최종 unlocking여부</param>
    ''' <param name="initStyle">coloring될 스타일 초기화 여부(ActiveX)</param>
    ''' <remarks></remarks>
    Public Overridable Function updateColoring(Optional ByVal sHwpData As String = "", Optional ByVal bStyling As Boolean = False, Optional initStyle As Boolean = True) As String

    End Function

    ''' <summary>
    ''' Linked List 정비문
    ''' 조- 항- 호*/목*
    ''' </summary>
    ''' <param name="law_list"></param>
    ''' <remarks>ver1 CS_0000_V1_LawStructureManager에서 이관</remarks>
    Public Sub setChildNode(ByRef law_list As List(Of LawPart))
        '하나의 Node는 하나의 parentNode만 가질수 있기 때문에,
        '부모조,부모항 정보는,기존 에약한것이다.
        '그에 대한 대책을 마련.

        '사용자가 조작한 정비문중 mover,create,delete인것중
        '부모를 참조해야 하는 것은 parentNode을 참조하는 것이 아니라, 
        'cls_rev_manager에 저장한 정보를 가진것을 출력해야한다.

        Dim lawfindutil As New LawFindUtil
        ' Links each part to the parts whose m_pppp_lawi equals it. Children with no intents get a
        ' NEW_CREATE intent, and the parent's own first NEW_CREATE is then dropped.
        For i As Integer = 0 To law_list.Count - 1
            Dim chlpart As LawPart = Nothing
            Dim parpart As LawPart = Nothing

            chlpart = law_list(i)
            lawfindutil.LawPart = chlpart

            '1.옮겨지는 위치중 가장 끝의 위치를 찾는다.
            For Each rev_user As UserIntent In chlpart.m_user_indt_list
                ' The loop keeps overwriting parpart, so the last MOVER or MOVER_DELETE intent
                ' wins. parpart stays Nothing when there is none.
                If rev_user.LawIntentRevPartType = LawRevPartType.MOVE_REVT Or rev_user.LawIntentRevPartType = LawRevPartType.MVDL_REVT Then
                    parpart = rev_user.nowLawPart
                End If
            Next

            '2.찾은 위치의 lawCont가져온다.
            Dim tmp_list As List(Of LawPart) = law_list.FindAll(
                Function(x)
                    If x.m_pppp_lawi Is Nothing Then Return False
                    Return x.m_pppp_lawi.Equals(lawfindutil.LawPart)
                End Function)

            '신설된 경우
            If tmp_list Is Nothing Then
            Else
                ' Table parts get neither child intents nor child links.
                If chlpart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then Continue For

                For Each chilpart As LawPart In tmp_list
                    If chilpart.m_user_indt_list.Count = 0 Then
                        Dim userintent As New UserIntent
                        userintent.LawIntentRevPartType = LawRevPartType.NEW_REVT
                        ' parpart may be Nothing here when the parent has no move intent.
                        Dim beflaw As LawPart = LawUtil.FindCurLawPart(parpart, chilpart)
                        userintent.nowLawPart = beflaw
                        chilpart.m_user_indt_list.Add(userintent)
                    Else
                        For Each userintent As UserIntent In chilpart.m_user_indt_list
                            If userintent.nowLawPart Is Nothing Then
                                Dim now_law As LawPart = LawUtil.FindCurLawPart(parpart, chilpart)
                                userintent.nowLawPart = now_law
                            End If
                        Next
                    End If
                Next
            End If

            '3.찾은 child를 chlLawPart에 지정.
            If chlpart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then Continue For
            If tmp_list Is Nothing OrElse tmp_list.Count <= 0 Then Continue For
            If chlpart.m_child_list Is Nothing Then chlpart.m_child_list = New List(Of LawPart)
            For Each chilpart As LawPart In tmp_list
                ' Contains keeps a child from being added twice when the list is linked again.
                If chlpart.m_child_list.Contains(chilpart) Then Continue For
                chlpart.m_child_list.Add(chilpart)
                chilpart.m_pppp_lawi = chlpart
            Next

            ' This runs only for parts that have children. A part that comes earlier in law_list
            ' than its parent is processed before the parent adds its NEW_CREATE, so that intent
            ' is not removed here. Exit For is needed: Remove inside For Each would throw on the
            ' next iteration.
            For Each rev_user As UserIntent In chlpart.m_user_indt_list
                If rev_user.LawIntentRevPartType = LawRevPartType.NEW_REVT Then
                    chlpart.m_user_indt_list.Remove(rev_user)
                    Exit For
                End If
            Next

        Next

    End Sub

End Class
