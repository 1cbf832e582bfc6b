' Builds the before and after texts of a revision comparison entry for a newly inserted law part.
' It also reports whether a part has difference areas beyond its reason annotations, or a
' deleted-child area. setCreation picks the text by difference area. A whole new part gets a
' new-part tag; a proviso or latter-part insertion gets symbol-prefixed original and marked
' revised texts with insertion or deletion tags; an inserted child gets a per-item tag. It then
' registers both parts on the comparison info, prefixes indentation and trims the texts, while
' hasOtherDiff and hasChildDiff only scan the part's diff property list.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Partial Public Class CompareDescriptor

#Region "개정문 포맷 생성 관련 함수"

    ''' <summary>
    ''' 신설 행에대한 이력을 작성한다. 
    ''' " " & "개정전 " & 빈행 & 개정후 & 신설사유
    ''' </summary>
    ''' <param name="compareInfo">개정이력 정보 테이블</param>
    ''' <param name="currLaw">차이가 존재하는 현행법령</param>
    ''' <param name="diffArea">차이영역</param>
    ''' <remarks></remarks>
    Private Sub setCreation(ByRef compareInfo As RevCompInfo, _
                           ByVal currLaw As LawPart, _
                           ByVal diffArea As LawRevPartArea)
        ' When the given part is not the current one and is linked to another part, work from the
        ' linked part, so currLaw below is the current side and its m_conn_lawi, if set, is the
        ' revised side.
        If currLaw.m_is_curr = False And currLaw.m_conn_lawi IsNot Nothing Then
            currLaw = currLaw.m_conn_lawi
        End If

        Try
            Dim revText As String = ""
            Dim confText As String = ""

            ' A zero area or an entire deletion is handled as a whole new part. The before text is
            ' only the tag, and the after text is the full marked content of the linked part when
            ' currLaw is current and linked, otherwise of currLaw itself.
            If diffArea = 0 Or diffArea = LawRevPartArea.DEL_ENTIRELY Then
                '새조문이면 [괄호]없는 "<신  설>" 을 개정문 댓글로 표기
                revText = "  " & RevMarkerUtils.setMark("<신  설>", RevMartType.LawRevTagMark, True, True)
                If currLaw.m_conn_lawi IsNot Nothing AndAlso currLaw.m_is_curr = True Then
                    confText = UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(currLaw.m_conn_lawi, RevMartType.LawRevTagMark, True, True, True), False)
                Else
                    confText = UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.LawRevTagMark, True, True, True), False)
                End If
            ElseIf diffArea = LawRevPartArea.DEL_INC_ONLY Or diffArea = LawRevPartArea.DEL_EXC_ONLY Then
                '단서 삭제
            ElseIf diffArea = LawRevPartArea.INS_INC_ONLY Or diffArea = LawRevPartArea.INS_EXC_ONLY Or _
                diffArea = LawRevPartArea.INS_INC_NOPERIOD_ONLY Or diffArea = LawRevPartArea.INS_INC_CONT_ONLY Then
                ' getPartRevision with DEL_INC_ONLY supplies both bodies: m_curr_cont becomes the
                ' before body and m_revv_cont the marked after body.
                Dim originInfo = getPartRevision(currLaw, LawRevPartArea.DEL_INC_ONLY, True)

                '단서 신설시
                For Each diff_prop In currLaw.m_diff_prop_list
                    '기존에 존재하는 낱개목적 단서신설영역을 처리여부를 지정
                    If diff_prop IsNot Nothing AndAlso _
                       diff_prop.m_rev_type = LawRevPartType.ANNOTATION_TYPE AndAlso _
                       (diff_prop.diffArea = LawRevPartArea.DEL_INC_ONLY Or diff_prop.diffArea = LawRevPartArea.DEL_EXC_ONLY) Then
                        ' Flagging these annotation props as used marks the existing
                        ' proviso-deletion area as already handled by this insertion.
                        diff_prop.isUsed = True
                    End If
                Next
                '원문에대한 조문 '<번호>가 포함된 원문조문
                revText = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                revText &= originInfo.m_curr_cont

                ' The after symbol comes from the linked part when there is one, so it shows the
                ' revised numbering.
                If currLaw.m_conn_lawi IsNot Nothing Then
                    '개정문에 붙는 조문 '<번호>가 포함된 개정조문
                    confText &= RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)
                    confText &= RevMarkerUtils.setMark(originInfo.m_revv_cont, RevMartType.LawRevMark, True, True)
                Else
                    '개정문에 붙는 조문 '<번호>가 포함된 개정조문
                    confText &= RevMarkerUtils.getLawSymbolWithMark(currLaw)
                    confText &= RevMarkerUtils.setMark(originInfo.m_revv_cont, RevMartType.LawRevMark, True, True)
                End If

                '단서신설
                If DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_INSERTED_TYPE, LawRevPartArea.INS_EXC_ONLY, Nothing) Or _
                   DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_INSERTED_TYPE, LawRevPartArea.INS_INC_ONLY, Nothing) Then
                    ' The current tail text is appended first, then TrimRight strips trailing
                    ' spaces so exactly one space separates it from the tag.
                    revText &= " " & RevMarkerUtils.setMark(currLaw.getTailText(0), RevMartType.LawRevTagMark, True, True)
                    ' The proviso tag is used only when diffArea itself is INS_INC_ONLY; any other
                    ' case reaching here, such as INS_EXC_ONLY, gets the latter-part tag.
                    If diffArea = LawRevPartArea.INS_INC_ONLY Then
                        revText = UtilString.TrimRight(revText) & " " & RevMarkerUtils.setMark("<단서 신설>", RevMartType.LawRevTagMark, True, True)
                    Else
                        revText = UtilString.TrimRight(revText) & " " & RevMarkerUtils.setMark("<후단 신설>", RevMartType.LawRevTagMark, True, True)
                    End If
                End If

                '20110616 mod by 자법개정 변경전후 내용 비교 관련
                Dim tempStr As String = ""
                ' The tail text, taken from the revised side when linked, is appended to the after
                ' text last, after any deletion tag.
                If currLaw.m_conn_lawi IsNot Nothing Then
                    tempStr = currLaw.m_conn_lawi.getTailText(0)
                Else
                    tempStr = currLaw.getTailText(0)
                End If

                '20100809 기존의 개정문에 낱개목적에서 전체삭제시 '후단 삭제'문구 없어지는 상황 대응
                If DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_DELETED_TYPE, LawRevPartArea.INS_EXC_ONLY, Nothing) Or _
                   DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_DELETED_TYPE, LawRevPartArea.INS_INC_ONLY, Nothing) Or _
                   DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_DELETED_TYPE, LawRevPartArea.INS_INC_NOPERIOD_ONLY, Nothing) Or _
                   DiffUtils.hasDiffType(currLaw, LawRevPartType.AREA_DELETED_TYPE, LawRevPartArea.INS_INC_CONT_ONLY, Nothing) Then
                    ' diffProp2 is looked up with DEL_ENTIRELY. When none is found, the
                    ' proviso-deletion tag is chosen only if diffArea is INS_INC_ONLY. When one is
                    ' found, its own area decides: INS_INC_ONLY, INS_INC_NOPERIOD_ONLY or
                    ' INS_INC_CONT_ONLY give the proviso tag, anything else the latter-part tag.
                    Dim diffProp2 = DiffUtils.getDiffProp(currLaw, LawRevPartType.AREA_DELETED_TYPE, LawRevPartArea.DEL_ENTIRELY, False)
                    If (diffProp2 Is Nothing And diffArea = LawRevPartArea.INS_INC_ONLY) OrElse (diffProp2 IsNot Nothing AndAlso (diffProp2.diffArea = LawRevPartArea.INS_INC_ONLY OrElse diffProp2.diffArea = LawRevPartArea.INS_INC_NOPERIOD_ONLY OrElse diffProp2.diffArea = LawRevPartArea.INS_INC_CONT_ONLY)) Then
                        '낱개목적에서 단서삭제
                        confText = UtilString.TrimRight(confText) & " " & RevMarkerUtils.setMark("<단서 삭제>", RevMartType.LawRevTagMark, True, True)
                    Else
                        confText = UtilString.TrimRight(confText) & " " & RevMarkerUtils.setMark("<후단 삭제>", RevMartType.LawRevTagMark, True, True)
                    End If
                    ' A marked "-." follows the deletion tag and precedes the tail text.
                    confText &= " " & RevMarkerUtils.setMark("-.", RevMartType.LawRevMark, True, True)
                    '20110616 mod end
                End If
                '20100809 end

                confText &= RevMarkerUtils.setMark(tempStr, RevMartType.LawRevTagMark, True, True)
            ElseIf diffArea = LawRevPartArea.DEL_CHILD Then
            ElseIf diffArea = LawRevPartArea.INS_CHILD Then
                ' Both m_ctxt_type branches read the same m_ctxt_cont, so the preview depends only
                ' on whether a linked part exists; the cast requires that part to be a LawPartDtl.
                Dim previewStr As String = ""
                '항 이상의 종류에 대한 조문의 신설인지에 관한 판단
                If currLaw.m_conn_lawi IsNot Nothing Then
                    If currLaw.m_ctxt_type = 0 Then '일반문자열이기 때문
                        previewStr = CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont
                    Else
                        previewStr = CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont
                    End If
                Else
                    If currLaw.m_ctxt_type = 0 Then '일반문자열이기 때문
                        previewStr = CType(currLaw, LawPartDtl).m_ctxt_cont
                    Else
                        previewStr = CType(currLaw, LawPartDtl).m_ctxt_cont
                    End If
                End If

                '추가된 하위항목의 종류
                Dim itemType As LawPartType = LawPartType.Undefined
                itemType = IndexParser.ITEM_TYPE_EXIST_SUBL(currLaw)

                ' When no sub-item type is found, revText and confText stay empty and only the
                ' prefixing below shapes them.
                If itemType <> LawPartType.Undefined Then
                    revText = " " & RevMarkerUtils.setMark("<각 " & IndexParser.ITEM_TYPE_NAME(itemType) & " 외 신설>", RevMartType.LawRevTagMark, True, True)
                    confText = RevMarkerUtils.setMark(previewStr, RevMartType.LawRevTagMark, True, True)
                End If
            End If

            ' Both sides are registered even for areas that produced no text, such as DEL_CHILD or
            ' DEL_INC_ONLY.
            compareInfo.addOriginalPart(currLaw)
            If currLaw.m_conn_lawi IsNot Nothing Then
                compareInfo.addModifiedPart(currLaw.m_conn_lawi)
            Else
                compareInfo.addModifiedPart(currLaw)
            End If

            '전문개정시
            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.UNIT_ARTICLE And _
               CType(currLaw, LawPartDtl).m_item_mno = 1 And _
               CType(currLaw, LawPartDtl).m_item_sno = 0 Then
                ' An article with main number 1 and sub number 0 gets a leading blank, in place of
                ' the indent text other parts get. With a linked part, getBlank derives it from
                ' that part's content; without one, it is a single space.
                If currLaw.m_conn_lawi IsNot Nothing Then
                    revText = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True) & revText.Trim
                    confText = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True) & confText.Trim
                Else
                    revText = " " & revText.Trim
                    confText = " " & confText.Trim
                End If
            Else '일반문단 수정
                ' Other parts get the indent text for their index type prefixed; with an UNDEFINED
                ' area the texts keep their own spacing.
                If diffArea <> LawRevPartArea.UNDEFINED Then
                    '항 이상의 조문에 대한 단위문자열을 출력하기 위함
                    revText = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & revText.Trim
                    confText = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & confText.Trim
                End If
            End If

            '< When the patch is completed, the undesirable character 0x0d is vanished away by NTrim.
            compareInfo.m_curr_cont = UtilString.NTrim(revText, False)
            compareInfo.m_revv_cont = UtilString.NTrim(confText, False)
            ' The entry is always typed as an insertion, whichever branch built the texts.
            compareInfo.m_rev_type = LawRevPartType.AREA_INSERTED_TYPE

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 개정전, 개정후, 삭제, 신설 사유문을 제외한 차이영역에 대한 존재여부를 제공한다.
    ''' </summary>
    ''' <param name="pLaw">사유"개정전, 개정후..."등이 제외된 문자열</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hasOtherDiff(ByVal pLaw As LawPart, ByVal diffType As LawRevPartType) As Boolean
        ' Second-modification and annotation types are folded into the modified type so they share
        ' the scan below.
        If diffType = LawRevPartType.AREA_MODIFIED_SECOND_TYPE Or diffType = LawRevPartType.AREA_ANNOTATION_TYPE Then
            diffType = LawRevPartType.AREA_MODIFIED_TYPE
        End If

        If diffType = LawRevPartType.AREA_MODIFIED_TYPE Then

            Dim prop As DiffProps
            ' The scan returns on the first prop that is not a second-modification or annotation
            ' type and not a deleted or modified prop with an UNDEFINED area. Example: props
            ' [annotation, modified with UNDEFINED area] contain no such prop, so the result is
            ' False.
            For Each prop In pLaw.m_diff_prop_list
                '현행조문의 개정방향이 표시되는 디폴트 주석 혹은 변경전/변경후와 "단서"문구가 
                '차이영역이 존재하더라도 반영되는 내용이 없으면 존재하지 않는 영역으로 처리함.
                If Not (prop.m_rev_type = LawRevPartType.AREA_MODIFIED_SECOND_TYPE Or prop.m_rev_type = LawRevPartType.AREA_ANNOTATION_TYPE) And _
                   Not ((prop.m_rev_type = LawRevPartType.AREA_DELETED_TYPE And prop.diffArea = LawRevPartArea.UNDEFINED) _
                    Or ((prop.m_rev_type = LawRevPartType.AREA_MODIFIED_TYPE Or prop.m_rev_type = LawRevPartType.AREA_MODIFIED_SECOND_TYPE Or prop.m_rev_type = LawRevPartType.AREA_ANNOTATION_TYPE) And _
                        prop.diffArea = LawRevPartArea.UNDEFINED)) Then    '< 편집부대조항목에 대한 고려
                    '또는
                    '신구법령단순대비 완료후에 발생하는 차이영역이 발생되면 추가한다.
                    If pLaw.m_diff_prop_list.Count <= 2 And DiffUtils.hasDiffArea(pLaw, LawRevPartArea.DEL_CHILD) Then
                        ' Even a qualifying prop is discounted when the list holds at most two
                        ' props and one has a DEL_CHILD area. For example, a reason prop plus a
                        ' deleted-child prop gives False.
                        Return False
                    End If
                    Return True
                End If
            Next
        Else
            ' For other types, any second prop counts as a further difference; a single prop,
            ' taken as the reason, gives False.
            If pLaw.m_diff_prop_list.Count > 1 Then '사유만 있는 경우(이 경우에는 다음 조건을 만족하므로 건너 뛰어야함)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True as soon as any prop has a DEL_CHILD area; an empty list gives False.
    ''' </summary>
    Public Function hasChildDiff(ByVal pLaw As LawPart) As Boolean
        Dim prop As DiffProps
        For Each prop In pLaw.m_diff_prop_list
            If prop.diffArea = LawRevPartArea.DEL_CHILD Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

End Class
