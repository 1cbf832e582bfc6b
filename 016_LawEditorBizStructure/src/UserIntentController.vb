' Shared helpers for revision instructions (intent tags) in a law document edited through an HWP
' editor control. The SetRange and SetNew routines find the index under the caret and check it
' with PreIntentChk. They then append a coloured tag such as "<전문개정>", "<신설>" or "[본조신설]" to the
' document text. setLawIntent later reads those same tags from a LawPart's text and turns them
' into UserIntent objects on the matching LawPart. removeIntentContents, hasDeleteIntent,
' isDupIntent and hasContainIntent are text and list checks used around that flow. The class keeps
' no state of its own.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

<Serializable()>
Public Class UserIntentController

    ''' <summary>
    ''' Turns the tag text of one law part into UserIntent entries. Bracket tags ([본조신설], [전문개정],
    ''' [종전의 …에서 이동]) are attached to the enclosing article part. Angle tags at the end of the text
    ''' are attached to inLawPart itself, built from the pre-change copy. The declaration has no
    ''' return type, so it returns Object: True in most cases, but Nothing when a bracket tag is
    ''' present and no article part can be found.
    ''' </summary>
    Public Shared Function setLawIntent(ByVal sIntentTxt As String, ByRef inLawPart As LawPart, ByRef NowLawPartList As List(Of LawPart))

        Dim isSuccess As Boolean = True
        ' A missing part counts as success and adds nothing.
        If IsNothing(inLawPart) Then
            Return isSuccess
        End If

        Dim sourceLawPart As New LawPart ' - 개정지시전 inLawPart의 상태를 보존하기 위해 만듬
        sourceLawPart.m_law_util.CopyLawPart(inLawPart)
        sourceLawPart.m_pppp_lawi = inLawPart.m_pppp_lawi
        ' The trimmed copy is used for the EndsWith and move checks. The IndexOf checks use the
        ' raw text, where surrounding whitespace makes no difference.
        Dim intentTxt As String = sIntentTxt.Trim
        ' The bracket branch wins over the angle branch. Text holding "[전문개정]" and also ending in
        ' ">" is handled only here. `Or` evaluates every test, not just until the first match.
        If sIntentTxt.IndexOf("[본조신설]") >= 0 Or sIntentTxt.IndexOf("[전문개정]") >= 0 _
            Or (intentTxt.Contains("[종전의") And intentTxt.Contains("에서 이동]")) Then

            '종전에서 이동된 표제부 개정지시
            'sIntentTxt <-- 신설,전문개정,종전의 제14조에서 이동 
            Dim lawIdx As LawPart
            lawIdx = Nothing
            ' The article is resolved in three steps: first inLawPart itself if it is an article
            ' index, then its parent list, then LawUtil.FindJoLawPart as a last resort.
            If (inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode) AndAlso inLawPart.m_indx_type = LawPartType.JO Then
                lawIdx = inLawPart
            Else
                Dim plist As List(Of LawPart) = inLawPart.getParentLawList(False, True)
                If Not plist Is Nothing Then
                    ' The loop does not stop at the first hit, so the last article index in the
                    ' list's order is the one used.
                    For Each p As LawPart In plist
                        If p.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso p.m_indx_type = LawPartType.JO Then
                            lawIdx = p
                        End If
                    Next
                End If
            End If

            If lawIdx Is Nothing Then
                lawIdx = LawUtil.FindJoLawPart(inLawPart)
            End If

            If lawIdx Is Nothing Then
                Return Nothing
            End If

            '[본조신설]
            If sIntentTxt.IndexOf("[본조신설]") >= 0 Then
                Dim intent As UserIntent
                intent = New UserIntent
                intent.setIntentData(LawRevPartType.NEW_REVT, lawIdx, NowLawPartList)
                lawIdx.m_user_indt_list.Add(intent)
            End If
            ' [전문개정]
            If sIntentTxt.IndexOf("[전문개정]") >= 0 Then
                Dim intent As UserIntent
                intent = New UserIntent
                intent.setIntentData(LawRevPartType.FULL_REVT, lawIdx, NowLawPartList)
                lawIdx.m_user_indt_list.Add(intent)
            End If
            If intentTxt.Contains("[종전의") And intentTxt.Contains("에서 이동]") Then
                Dim sourceT1 As String = intentTxt
                Dim sourceT2 As String

                Dim sno As Integer
                Dim EI As Integer
                Dim Item_sno As Integer
                Dim Item_mno As Integer
                Dim orgItemMno As Integer
                Dim orgItemSno As Integer
                EI = sourceT1.LastIndexOf("[종전의")
                sno = sourceT1.LastIndexOf("에서 이동]")
                ' "[종전의" is four characters, so EI + 4 skips it. For "[종전의 제14조에서 이동]", EI = 0 and
                ' sno = 9, so Substring(4, 5) gives " 제14조", which trims to "제14조".
                sourceT1 = sourceT1.Substring(EI + 4, sno - EI - 4).Trim
                '조문색인문장을 색인타입/색인번호로 변환
                '관리대상: 삭제, 신설, 미개정, 이동, 전문 

                sourceT2 = 11
                Item_mno = 0
                Item_sno = 0

                ' The index type and numbers parsed from the former-position text end up in
                ' sourceT2, Item_mno and Item_sno. The next lines write them onto lawIdx.
                IndexParser.getIndexDesc(sourceT1, sourceT2, Item_mno, Item_sno)

                Dim hwpPartType As LawPartType
                ' The article's current type and numbers are saved here. The move intent is then
                ' built while lawIdx temporarily carries the former position. Afterwards the
                ' fields are put back so the article keeps its own numbering.
                orgItemMno = lawIdx.m_item_mno
                orgItemSno = lawIdx.m_item_sno
                hwpPartType = lawIdx.m_indx_type
                lawIdx.m_indx_type = sourceT2
                lawIdx.m_item_mno = Item_mno
                lawIdx.m_item_sno = Item_sno

                Dim intent As UserIntent
                intent = New UserIntent
                intent.setIntentData(LawRevPartType.Move_Number, lawIdx, NowLawPartList)
                lawIdx.m_user_indt_list.Add(intent)

                ' The saved values are restored right after the intent is added. Skipping this
                ' would leave the article renumbered to its old position.
                lawIdx.m_indx_type = hwpPartType
                lawIdx.m_item_mno = orgItemMno
                lawIdx.m_item_sno = orgItemSno
            End If
        ElseIf intentTxt.EndsWith(">") Then
            ' Only the last "<" is used, so any earlier angle text in the paragraph is ignored. If
            ' there is no "<", sRevTxt stays empty and no Select case matches.
            Dim iStart As Integer = intentTxt.LastIndexOf("<")
            Dim iEnd As Integer = intentTxt.LastIndexOf(">")
            Dim sRevTxt As String = ""
            Dim oIntent As UserIntent
            oIntent = New UserIntent
            If iStart >= 0 Then
                sRevTxt = intentTxt.Substring(iStart)
            End If
            ' The match is exact and runs on the whole trailing tag. For "… 내용 <본문 전문개정>", sRevTxt
            ' is "<본문 전문개정>", which maps to Content_total_revision. All of these intents are built
            ' from sourceLawPart, so they reflect the part's state before this method changed
            ' anything.
            Select Case sRevTxt
                Case "<신설>"
                    oIntent.setIntentData(LawRevPartType.NEW_REVT, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
                Case "<전문개정>"
                    '전체개정은 조, 항, 호, 목 단위까지 가능.
                    '개정문장은 "다음과 같이 전문을 개정한다" 
                    oIntent.setIntentData(LawRevPartType.FULL_REVT, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
                Case "<본문 전문개정>"
                    oIntent.setIntentData(LawRevPartType.Content_total_revision, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
                Case "<단서 전문개정>"
                    oIntent.setIntentData(LawRevPartType.ETC_FULL, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
                Case "<전단 전문개정>"
                    oIntent.setIntentData(LawRevPartType.Front_Part, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
                Case "<후단 전문개정>"
                    oIntent.setIntentData(LawRevPartType.Back_Part, sourceLawPart, NowLawPartList)
                    inLawPart.m_user_indt_list.Add(oIntent)
            End Select

            ' The order of these tests matters. "외 전문개정" also contains " 전문개정", so it must be
            ' tested first. For example, "<각 장의 제목 전문개정>" fails the first test and becomes
            ' Index_ALLTITLE_REVISION.
            If sRevTxt.Contains("<각") And sRevTxt.Contains("외 전문개정") Then
                oIntent = New UserIntent
                oIntent.setIntentData(LawRevPartType.ExceptTitle_totalRevision, sourceLawPart, NowLawPartList)
                inLawPart.m_user_indt_list.Add(oIntent)
            ElseIf sRevTxt.Contains("<각") And sRevTxt.Contains(" 전문개정") Then
                oIntent = New UserIntent
                oIntent.setIntentData(LawRevPartType.Index_ALLTITLE_REVISION, sourceLawPart, NowLawPartList)
                inLawPart.m_user_indt_list.Add(oIntent)
            End If
            ' This checks the whole trimmed text, not only sRevTxt, and it is independent of the
            ' Select above. A new UserIntent is made, so any intent already added is not
            ' overwritten.
            If intentTxt.Contains("<종전의") And intentTxt.Contains("에서 이동>") Then
                '<종전의 제21조제1항제3호에서 이동>
                oIntent = New UserIntent
                Dim sourceT1 As String
                Dim sno, EI, Item_sno, Item_mno As Integer
                sourceT1 = intentTxt
                EI = intentTxt.LastIndexOf("<종전의")
                sno = intentTxt.LastIndexOf("에서 이동>")
                ' The same four-character skip applies here. "<종전의 제21조제1항제3호에서 이동>" yields
                ' "제21조제1항제3호".
                sourceT1 = sourceT1.Substring(EI + 4, sno - EI - 4).Trim
                '조문색인문장을 색인타입/색인번호로 변환
                '관리대상: 삭제, 신설, 미개정, 이동, 전문 
                Item_mno = 0
                Item_sno = 0
                ' The parse keeps sourceLawPart's own index type and only fills in the former item
                ' numbers. These numbers are written onto the copy, so inLawPart's numbers are not
                ' changed.
                IndexParser.ITEM_NO(sourceT1, sourceLawPart.m_indx_type, Item_mno, Item_sno)
                sourceLawPart.m_item_mno = Item_mno
                sourceLawPart.m_item_sno = Item_sno
                ' The intent also keeps the raw former-position text alongside the parsed numbers.
                oIntent.refIndexDesc = sourceT1
                oIntent.setIntentData(LawRevPartType.Move_Number, sourceLawPart, NowLawPartList)
                inLawPart.m_user_indt_list.Add(oIntent)
            End If
        End If

        Return isSuccess


    End Function


    ''' <summary>
    ''' 개정지시:조
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetRangeJomun(ByRef hwpCtrl As LEHwpEdit)
        ' Applies a full revision of an article. It appends "[전문개정]" on a new line after the
        ' article's content, and setLawIntent later reads that tag back as FULL_REVT.
        Dim iStart, iListTmp, iParaTmp As Integer
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)
        Dim HwpIdx1 As HwpLawIdx
        Dim HwpIdx2 As HwpLawIdx


        ' The order check runs before the type check. If it fails, only its own message box is
        ' shown.
        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.FULL_REVT) Then Exit Sub

        ' This relies on the numeric order of LawPartType: any type valued below JO is refused.
        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If

        ' A fresh article-level index is built from the found index's article numbers. This makes
        ' the end search work on the whole article even when the caret sits in a paragraph or
        ' item.
        HwpIdx1 = New HwpLawIdx
        HwpIdx1.HwpIdxType = LawPartType.JO
        HwpIdx1.HwpJoNo = oHwpIdx.HwpJoNo
        HwpIdx1.HwpJoSubNo = oHwpIdx.HwpJoSubNo
        HwpIdx2 = LawUtil.findIdxEnd(hwpCtrl, HwpIdx1, iStart, iListTmp, iParaTmp) '이후 문단에 본조(HwpIdxStr)가 나타나면 신설

        ' The text goes in at the caret as it stands after the findIdxEnd call.
        hwpCtrl.UtilHwp.InsertText(vbCrLf)
        hwpCtrl.UtilHwp.InsertColorText("  [전문개정]", LawComGlobal.cRevColorUserIntent)
    End Sub

    ''' <summary>
    ''' 개정지시:항
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetRangeHang(ByRef hwpCtrl As LEHwpEdit)
        ' Appends "<전문개정>" to the end of the paragraph holding the found index. setLawIntent maps
        ' that tag to FULL_REVT.
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.FULL_REVT) Then Exit Sub

        ' The caret is moved to the found index first, so MoveParaEnd targets that paragraph
        ' rather than wherever the user clicked.
        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText("  <전문개정>", LawComGlobal.cRevColorUserIntent)
    End Sub


    '<제목 외의 부분 전문개정>
    '<편, 장 또는 관의 제목 전문개정>
    Public Shared Sub SetRangeIndexEtc(ByRef hwpCtrl As LEHwpEdit, isTitle As Boolean)
        ' Appends the exception-type full-revision tag to the index's paragraph. When isTitle is
        ' True, it appends the fixed "<제목 외의 부분 전문개정>" instead of the text from getEtcAllRev.
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If

        Dim kindStrRev As String = LawUtil.getEtcAllRev(oHwpIdx.HwpIdxType, True)
        If isTitle Then kindStrRev = "<제목 외의 부분 전문개정>"

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.ExceptTitle_totalRevision) Then Exit Sub

        ' Insertion is skipped when the paragraph already contains "<제목 외의 부분 전문개정>", so repeated
        ' calls do not stack that tag.
        If hwpCtrl.UtilHwp.GetParaText(-1).IndexOf("<제목 외의 부분 전문개정>") >= 0 Then Exit Sub

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText(kindStrRev, LawComGlobal.cRevColorUserIntent)
    End Sub

    '<각 편의 제목 전문개정>
    '<각 장의 제목 전문개정>
    '<각 관의 제목 전문개정>
    Public Shared Sub SetRangeIndex(ByRef hwpCtrl As LEHwpEdit)
        ' Appends the tag from getEtcAllRev (with False) to the index's paragraph. The order check
        ' for this uses Index_ALLTITLE_REVISION.
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If

        Dim kindStrRev As String = LawUtil.getEtcAllRev(oHwpIdx.HwpIdxType, False)

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.Index_ALLTITLE_REVISION) Then Exit Sub

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText(kindStrRev, LawComGlobal.cRevColorUserIntent)
    End Sub
    ''' <summary>
    ''' 개정지시:본문/전단
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetRangeBody(ByRef hwpCtrl As LEHwpEdit)
        ' Chooses between "<전단 전문개정>" and "<본문 전문개정>" based on the label setPreParaTxt puts in
        ' sourceParaText2 for this paragraph. setLawIntent maps these to Front_Part and
        ' Content_total_revision.
        Dim isPre As Boolean
        Dim sourceParaText1, sourceParaText2, sourceParaText3 As String
        sourceParaText1 = ""
        ' The paragraph is read from its start so that setPreParaTxt sees the full text. The caret
        ' is also at that start when FindHwpIdx runs.
        hwpCtrl.UtilHwp.MoveParaBegin()
        hwpCtrl.UtilHwp.GetTextPara(sourceParaText1)

        sourceParaText2 = ""
        sourceParaText3 = ""

        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        isPre = LawUtil.setPreParaTxt(sourceParaText1, sourceParaText2, sourceParaText3, oHwpIdx.HwpIdxType)


        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.Content_total_revision) Then Exit Sub

        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If

        Dim kindStrRev As String = ""
        ' If the label is neither "전단" nor "본문", kindStrRev stays empty and only two spaces are
        ' appended.
        If sourceParaText2 = "전단" Then
            kindStrRev = "<전단 전문개정>"
        ElseIf sourceParaText2 = "본문" Then
            kindStrRev = "<본문 전문개정>"
        End If

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText("  " & kindStrRev, LawComGlobal.cRevColorUserIntent)
    End Sub

    ''' <summary>
    ''' 개정지시:단서/후단
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetRangeDanseo(ByRef hwpCtrl As LEHwpEdit)
        ' Mirrors SetRangeBody but reads the second label, sourceParaText3. "후단" gives "<후단 전문개정>"
        ' (Back_Part) and "단서" gives "<단서 전문개정>" (ETC_FULL). Any other label appends just two
        ' spaces.
        Dim isPre As Boolean
        Dim sourceParaText1, sourceParaText2, sourceParaText3 As String
        sourceParaText1 = ""
        hwpCtrl.UtilHwp.MoveParaBegin()
        hwpCtrl.UtilHwp.GetTextPara(sourceParaText1)

        sourceParaText2 = ""
        sourceParaText3 = ""

        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        isPre = LawUtil.setPreParaTxt(sourceParaText1, sourceParaText2, sourceParaText3, oHwpIdx.HwpIdxType)

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.ETC_FULL) Then Exit Sub
        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 개정을 지시할 수 없습니다.")
            Exit Sub
        End If
        Dim kindStrRev As String = ""
        If sourceParaText3 = "후단" Then
            kindStrRev = "<후단 전문개정>"
        ElseIf sourceParaText3 = "단서" Then
            kindStrRev = "<단서 전문개정>"
        End If

        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText("  " & kindStrRev, LawComGlobal.cRevColorUserIntent)
    End Sub

    ''' <summary>
    ''' 원문/수정문 칼라세팅
    ''' </summary>
    ''' <param name="BodyHwpCtrl"></param>
    ''' <param name="LawWorkDetType"></param>
    ''' <remarks></remarks>
    Public Shared Sub ContentColorStyle(ByVal BodyHwpCtrl As LEHwpEdit, Optional ByVal LawWorkDetType As LawEditor.FrameWork.Com.LawWorkDetType = LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun)

        ' Only the two listed work types change the font colour, with modified text as the
        ' default. Cancel runs in every case.
        Select Case LawWorkDetType
            Case LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun
                BodyHwpCtrl.UtilHwp.setFontColor(LawComGlobal.cRevColorMod, "", False)
            Case LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun
                BodyHwpCtrl.UtilHwp.setFontColor(LawComGlobal.cRevColorOrg, "", False)
        End Select
        BodyHwpCtrl.UtilHwp.Cancel()

    End Sub
    ''' <summary>
    ''' Reports, for the caret's paragraph, the index type, the labels for the before/after buttons,
    ''' whether setPreParaTxt found a split, and whether the next paragraph is a child. All of this
    ''' is worked out on a throwaway copy of the document.
    ''' </summary>
    Public Shared Function setControl(ByRef hwpCtrl As LEHwpEdit, _
                                      ByRef sBtnPreNm As String, _
                                     ByRef sBtnAftNm As String, _
                                     ByRef bPreChk As Boolean, _
                                     ByRef bLowType As Boolean, Optional ByRef paraText As String = "") As LawPartType
        Dim pHwpLawIdx As HwpLawIdx = Nothing
        Dim nList As Integer = 0
        Dim nPara As Integer = 0
        Dim nPos As Integer = 0

        hwpCtrl.UtilHwp.GetPos(nList, nPara, nPos)

        ' The document is copied into a temporary editor so that moving between paragraphs never
        ' shifts the user's caret. The copy is disposed in Finally.
        Dim tmpData As String = hwpCtrl.UtilHwp.GetData(False)
        Dim LEHwpEditTemp As New LEHwpEdit
        Try
            LEHwpEditTemp.UtilHwp.SetData(tmpData, False)
            LEHwpEditTemp.UtilHwp.SetPos(nList, nPara, 0)
            pHwpLawIdx = LawUtil.FindHwpIdx(LEHwpEditTemp, LawWorkDetType.OriginalJoMun)

            LEHwpEditTemp.UtilHwp.SetPos(nList, nPara, 0)
            LEHwpEditTemp.UtilHwp.GetTextPara(paraText)
            ' The index symbol is stripped before the blank test. A paragraph holding only its
            ' index therefore counts as empty and returns NULL before any button labels are set.
            If Not pHwpLawIdx.m_indx_symb Is Nothing Then
                If pHwpLawIdx.m_indx_symb.Length > 0 Then
                    '색인을 제거...한다. 
                    paraText = paraText.Replace(pHwpLawIdx.m_indx_symb, "")
                End If
            End If

            If paraText.Trim = "" Then
                Return LawPartType.NULL
            End If

            ' The next paragraph's index is read, then the caret steps back. The chkChildType
            ' calls below compare that next index against the current type.
            LEHwpEditTemp.UtilHwp.MoveNextPara() '현재 조문에서 하위 1문단으로 
            Dim lawIdx_next As HwpLawIdx
            lawIdx_next = LawUtil.FindHwpIdx(LEHwpEditTemp, LawWorkDetType.OriginalJoMun) '다음조문을 찾아서 textPara가 있는지를 판단한다.
            LEHwpEditTemp.UtilHwp.MovePrevPara() '현재 조문으로 돌려준다.
            bPreChk = LawUtil.setPreParaTxt(paraText, sBtnPreNm, sBtnAftNm, pHwpLawIdx.HwpIdxType)
            ' Every case passes the same type it matches. For any type outside these six, bLowType
            ' keeps the value the caller passed in.
            Select Case pHwpLawIdx.HwpIdxType
                Case LawPartType.JO
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.JO)

                Case LawPartType.JO_SUB_TITLE
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.JO_SUB_TITLE)

                Case LawPartType.HA
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.HA)

                Case LawPartType.HO
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.HO)

                Case LawPartType.MO
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.MO)

                Case LawPartType.ONLYTEXT
                    bLowType = LawUtil.chkChildType(lawIdx_next.HwpIdxType, LawPartType.ONLYTEXT)
            End Select

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            LEHwpEditTemp.Dispose()
        End Try

        Return pHwpLawIdx.HwpIdxType
    End Function


    ''' <summary>
    ''' 개정지시_신설:조
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetNewJomun(ByRef hwpCtrl As LEHwpEdit)
        ' Appends "[본조신설]" in blue after the article's content. setLawIntent reads it back as
        ' NEW_REVT on the article.
        Dim iStart, iListTmp, iParaTmp As Integer
        Dim oHwpIdx2 As HwpLawIdx
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.NEW_REVT) Then Exit Sub

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 신설을 지시할 수 없습니다.")
            Exit Sub
        End If

        ' The found index is changed in place to article level, so findIdxEnd searches to the end
        ' of the whole article.
        oHwpIdx.HwpIdxType = LawPartType.JO

        oHwpIdx2 = LawUtil.findIdxEnd(hwpCtrl, oHwpIdx, iStart, iListTmp, iParaTmp) '이후 문단에 본조(HwpIdxStr)가 나타나면 신설

        ' A line break is added only when findIdxEnd returned an index. Otherwise the tag is
        ' written at the caret with no break.
        If Not oHwpIdx2 Is Nothing Then hwpCtrl.UtilHwp.InsertText(vbCrLf)
        hwpCtrl.UtilHwp.InsertColorText("  [본조신설]", RGB(0, 0, 255))
    End Sub

    ''' <summary>
    ''' 개정지시_신설:항
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetNewHang(ByRef hwpCtrl As LEHwpEdit)
        ' Appends "<신설>" in blue to the end of the found index's paragraph. setLawIntent maps this
        ' to NEW_REVT on that part.
        Dim oHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(hwpCtrl, LawWorkDetType.OriginalJoMun)

        If PreIntentChk(hwpCtrl, oHwpIdx, LawRevPartType.NEW_REVT) Then Exit Sub

        hwpCtrl.UtilHwp.SetPos(oHwpIdx.nHwpList, oHwpIdx.nHwpPara, oHwpIdx.nHwpPos)

        If oHwpIdx.HwpIdxType < LawPartType.JO Then
            MessageHelper.openMessageBox("선택한 항목에 대해 신설을 지시할 수 없습니다.")
            Exit Sub
        End If


        hwpCtrl.UtilHwp.MoveParaEnd()
        hwpCtrl.UtilHwp.InsertColorText("  <신설>", RGB(0, 0, 255))
    End Sub

    ''' <summary>
    ''' 개정순서 체크 : 자구변경/전문개정 다음  다른 지시 (일부개정, 전문개정, 삭제, 이동, 신설, 조문판단)
    ''' </summary>
    ''' <param name="hwpCtrl"></param>
    ''' <param name="NowOrder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PreIntentChk(ByVal hwpCtrl As LEHwpEdit, ByVal revHwpLawIdx As HwpLawIdx, ByVal NowOrder As LawRevPartType) As Boolean
        ' Returns True to block the new instruction, after showing a message, and False to allow
        ' it. Only an existing UnfixedRevision or OnlyTextRevision lets any instruction through.
        ' The single exception is an existing move followed by a full revision.
        Dim ChkRevOrder As LawRevPartType
        Dim nLevel As Integer = 0
        ' nLevel goes to ChkRevOrder and then to the message builder, where it picks the wording
        ' for where the conflict sits.
        ChkRevOrder = UserIntent.ChkRevOrder(revHwpLawIdx, nLevel, NowOrder)

        If ChkRevOrder = LawRevPartType.Move_Number And NowOrder = LawRevPartType.FULL_REVT Then
            '적용순서상 전문개정과 신설 사이에 이동가능
            Return False

        ElseIf (ChkRevOrder <> LawRevPartType.UnfixedRevision And ChkRevOrder <> LawRevPartType.OnlyTextRevision) Then
            MessageHelper.openMessageBox(MakeRevOrderValidMsg(ChkRevOrder, NowOrder, nLevel))
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' 에러메세지 작성
    ''' </summary>
    ''' <param name="inOrder"></param>
    ''' <param name="NowOrder"></param>
    ''' <param name="nLevel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MakeRevOrderValidMsg(ByVal inOrder As LawRevPartType, ByVal NowOrder As LawRevPartType, ByVal nLevel As Integer)
        ' Builds the conflict message. Levels 1, 2 and 3 choose the prefix for the selected item,
        ' a lower part or a higher part; any other level gives no prefix. For example, DEL_REVT,
        ' FULL_REVT and level 2 produce 하위에 "삭제"명령이 있어 "전문개정"명령을 수행할 수 없습니다.
        Dim sErrMsg As String = ""
        Dim sOrderName, sNowOrderName As String
        Dim txt1 As String = ""
        Select Case nLevel
            Case 1 : txt1 = "선택된 항목에 "
            Case 2 : txt1 = "하위에 "
            Case 3 : txt1 = "상위에 "

        End Select
        sOrderName = getLawRevPartTypeStr(inOrder)
        sNowOrderName = getLawRevPartTypeStr(NowOrder)
        sErrMsg = txt1 & """" & sOrderName & """명령이 있어 """ & sNowOrderName & """명령을 수행할 수 없습니다."

        Return sErrMsg
    End Function

    ''' <summary>
    ''' Types not listed here map to an empty name, which leaves empty quotes in the message.
    ''' </summary>
    Public Shared Function getLawRevPartTypeStr(ByVal inOrder As LawRevPartType) As String
        Dim sOrderName As String = ""
        Select Case inOrder
            Case LawRevPartType.CHGW_REVT : sOrderName = "자구변경"
            Case LawRevPartType.FULL_REVT : sOrderName = "전문개정"
            Case LawRevPartType.DEL_REVT : sOrderName = "삭제"
            Case LawRevPartType.NEW_REVT : sOrderName = "신설"
            Case LawRevPartType.Move_Number : sOrderName = "이동"
            Case LawRevPartType.UnfixedRevision : sOrderName = "미개정"
            Case LawRevPartType.OnlyTextRevision : sOrderName = "일부개정"
            Case LawRevPartType.Content_total_revision : sOrderName = "본문 전문개정"
            Case LawRevPartType.ETC_FULL : sOrderName = "단서 전문개정"
            Case LawRevPartType.Front_Part : sOrderName = "전단 전문개정"
            Case LawRevPartType.Back_Part : sOrderName = "후단 전문개정"
            Case LawRevPartType.ExceptTitle_totalRevision : sOrderName = "외 전문개정"
            Case LawRevPartType.Index_ALLTITLE_REVISION : sOrderName = "하위 전문개정"
        End Select
        Return sOrderName
    End Function

    ''' <summary>
    ''' 개정지시 문장 remove
    ''' </summary>
    ''' <param name="requestConetents"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function removeIntentContents(ByVal requestConetents As String) As String

        ' Takes the trailing tag, starting from the last "<" or "[", when the trimmed text ends
        ' with the matching closer. The "[" form is tried only when the "<" test fails.
        Dim requestConetents_new As String = ""
        If requestConetents.Contains("<") And requestConetents.Trim.EndsWith(">") Then
            requestConetents_new = requestConetents.Substring(requestConetents.LastIndexOf("<"))

        ElseIf requestConetents.Contains("[") And requestConetents.Trim.EndsWith("]") Then
            requestConetents_new = requestConetents.Substring(requestConetents.LastIndexOf("["))
        End If

        ' The tag is removed only if it holds one of the five keywords. For "가. 내용 <신설>", this
        ' returns "가. 내용 " with the space kept. Replace removes every occurrence of the tag text,
        ' not just the last.
        If requestConetents_new.Trim.Length > 0 AndAlso _
            (requestConetents_new.Contains("전문개정") Or requestConetents_new.Contains("신설") _
            Or requestConetents_new.Contains("이동") Or requestConetents_new.Contains("삭제") Or requestConetents_new.Contains("종전의")) Then
            requestConetents = requestConetents.Replace(requestConetents_new, "")
        End If

        Return requestConetents
    End Function


    ''' <summary>
    ''' Index parts are judged by their m_indx_else text; every other part by its m_ctxt_cont text.
    ''' </summary>
    Public Shared Function hasDeleteIntent(ByVal plaw As LawPart) As Boolean
        If plaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            Return hasDeleteIntent(plaw.m_indx_else)
        Else
            Return hasDeleteIntent(plaw.m_ctxt_cont)
        End If
    End Function
    ''' <summary>
    ''' 삭제지시 존재여부. 이때 초소형 이모지 혹은 '<' 등의 문자열 있는 경우 제거후에 비교한다.
    ''' </summary>
    ''' <param name="inStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hasDeleteIntent(ByVal inStr As String) As Boolean
        Dim str_v As String = UtilString.TrimAll(inStr).Replace(" ", "")
        str_v = IndexStyleUtil.manageRevisionHistory(inStr, CommandProcessType.source_remove, False, LawMainDataWorkType.NONE)
        ' Only an exact match counts. The cleaned text must be one of these six forms, so text
        ' such as "삭제된 조문" returns False.
        If str_v = "삭제" Or str_v = "[삭제]" Or str_v = "<삭제>" _
            Or str_v = "削除" Or str_v = "[削除]" Or str_v = "<削除>" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Moves the caret back to the intent's stored list, paragraph and position, then runs Cancel.
    ''' </summary>
    Public Shared Sub movetoLawpart(ByVal hwpCtrl As LEHwpEdit, ByVal userIntent As LawViewUserIntent)
        hwpCtrl.UtilHwp.MovePos(userIntent.stdList, userIntent.stdPara, userIntent.stdPos)
        hwpCtrl.UtilHwp.MovePos(6)
        hwpCtrl.UtilHwp.HwpRun("Cancel")
    End Sub

    ''' <summary>
    ''' 이미 등록된 것과 동일한 지시인지 체크.
    ''' </summary>
    ''' <param name="src"></param>
    ''' <param name="dst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isDupIntent(ByVal src As LawViewUserIntent, ByVal dst As LawViewUserIntent) As Boolean
        ' Intents of different view types are never duplicates.
        If src.workViewType <> dst.workViewType Then Return False
        Try
            ' Missing lists on src are replaced with empty ones, which changes src. If dst's lists
            ' are Nothing, the exception is logged and the pair is reported as distinct.
            If src.pIndexDescList Is Nothing Then src.pIndexDescList = New List(Of String)
            If src.pIndexTypeList Is Nothing Then src.pIndexTypeList = New List(Of LawPartType)
            ' The lists are compared element by element in order, so the same entries in a
            ' different order count as different.
            If src.pIndexDescList.Count <> dst.pIndexDescList.Count Then Return False
            If src.pIndexTypeList.Count <> dst.pIndexTypeList.Count Then Return False
            For ii As Integer = 0 To src.pIndexDescList.Count - 1
                If src.pIndexDescList(ii) <> dst.pIndexDescList(ii) Then Return False
            Next
            For jj As Integer = 0 To src.pIndexTypeList.Count - 1
                If src.pIndexTypeList(jj) <> dst.pIndexTypeList(jj) Then Return False
            Next
            '자구변경지시 여부
            If dst.revText.Trim.Length > 0 And Not src.revText.Trim.Equals(dst.revText.Trim()) Then Return False
            '개정지시문장위치...
            If src.revBeforeCharsCount <= dst.revBeforeCharsCount And src.revBeforeCharsCount + src.revText.Length <= dst.revBeforeCharsCount Then Return False
            ' Any src starting after dst's start returns False here, because its start plus a
            ' length of zero or more is always greater. For example, src 8 with 4 chars against
            ' dst 10 passes both tests and counts as a duplicate.
            If src.revBeforeCharsCount > dst.revBeforeCharsCount And src.revBeforeCharsCount + src.revText.Length > dst.revBeforeCharsCount Then Return False

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' 이미 등록된 것으로 파악.
    ''' </summary>
    ''' <param name="UserIntentList"></param>
    ''' <param name="UserIntent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hasContainIntent(ByVal UserIntentList As List(Of LawViewUserIntent), ByVal UserIntent As LawViewUserIntent) As Boolean
        ' Each stored intent is passed as src, so isDupIntent may replace its missing lists with
        ' empty ones. The loop stops at the first match, and an empty list returns False.
        For Each pIntent As LawViewUserIntent In UserIntentList
            If isDupIntent(pIntent, UserIntent) = True Then Return True
        Next
        Return False
    End Function


End Class
