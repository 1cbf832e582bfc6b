' Compares a current document with a revised one and colors their differences in place, as one
' ProcessManager run whose stages must go in order. StructCreate builds structured data for both
' documents, StructDataDiff diffs four sections of them (bon, addi, rsn, abs) into report lists,
' and StructDataPrint colors the documents from those reports. The structured data and the four
' reports are kept in fields, so each stage reads what the stage before it stored. In control mode
' the two documents live in their own HWP controls; otherwise both are loaded in turn from
' serialized data into the one work control. Marking first resets the text to black, then paints
' deleted or changed spans red in the current document and added or changed spans blue in the
' revised one, and both colored documents are written back to AzData.
#Region "Imports문 모음"

Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

#End Region

''' <summary>
''' Reads documents, controls and serialized data from the shared AzData passed to the base
''' constructor, and writes the colored results back to it.
''' </summary>
Public Class CompareDoc
    Inherits ProcessManager

    ''' <summary>
    ''' True only when the analyzer type is DOCUMENT_CTRL; it decides both how the documents are
    ''' read (live controls or serialized data) and which marking routine runs.
    ''' </summary>
    Dim m_ctrl_mode As Boolean = False
    ''' <summary>
    ''' Structured data of the current document, built by StructCreate with kind WRST_CUR; it is
    ''' Nothing until then, and the diff and marking stages read its sections directly.
    ''' </summary>
    Dim m_anly_curd As D2PvsBData = Nothing
    ''' <summary>
    ''' Structured data of the revised document, built with kind WRST_REV.
    ''' </summary>
    Dim m_anly_revd As D2PvsBData = Nothing
    ''' <summary>
    ''' Diff report for the bon section, a list of D2Span entries filled by StructDataDiff through
    ''' the ByRef parameter of _MAKE_DIFF_DATA; it stays Nothing if that diff fails before its
    ''' report is made.
    ''' </summary>
    Dim m_d2_bon As ArrayList = Nothing
    ''' <summary>
    ''' Report for the addi section; only the text-mode marking reads it.
    ''' </summary>
    Dim m_d2_addi As ArrayList = Nothing
    Dim m_d2_rsn As ArrayList = Nothing
    Dim m_d2_abs As ArrayList = Nothing

    ''' <summary>
    ''' The mode is fixed once here from the analyzer type, so all later stages follow the same
    ''' mode.
    ''' </summary>
    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)

        AzData.revCoreData.m_is_doc_diff = True
        AzData.viewType = LawViewType.CLA2

        '모드타입에 따라서 정해준다
        If AzData.analyzerType = LawAnalyzerType.DOCUMENT_CTRL Then
            m_ctrl_mode = True
        Else
            m_ctrl_mode = False
        End If
    End Sub

    '구조 생성
    Friend Overrides Sub StructCreate()
        UtilLog.DateLog("")
        UtilLog.DateLog("StructCreate() 시작")
        ' A ThreadAbortException is raised again by the runtime at the end of its Catch, so an
        ' abort still stops the thread. Other exceptions go on to the caller, so the diff and
        ' marking stages do not run on structures that were never built.
        Try
            Dim strCaption As String = "문서비교"
            Dim strMessage As String = ""

            ' The caption gets a particle chosen by UtilString.getPostPosition from
            ' APPEND_JOSA_TRANS_PAIR and is then formatted into the progress message.
            strCaption += UtilString.getPostPosition(strMessage, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR)
            strMessage = String.Format("공포안 및 법령안{0} 분석하여 개정정보를 생성하고 있습니다.", strCaption)
            LoadingHelper.ProgressBarPerformStepFirst(strMessage)
            LoadingHelper.ProgressBarPerformStepAddFirst(5)

            ' Both branches fill m_anly_curd and then m_anly_revd, which the later stages need.
            If m_ctrl_mode = True Then
                _MAKE_STRUCT_CTRL()
            Else
                _MAKE_STRUCT_TEXT()
            End If

            '로딩화면 처리
            If LoadingHelper.bFirstShow = True Then
                ' The progress bar ends this stage at 55; the diff and marking stages move it to
                ' 80 and 95.
                LoadingHelper.ProgressBarPerformStep(55)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
        UtilLog.DateLog("StructCreate() 완료")
    End Sub

    '구조 비교
    Friend Overrides Sub StructDataDiff()
        UtilLog.DateLog("")
        UtilLog.DateLog("StructDataDiff() 시작")
        ' _MAKE_DIFF_DATA swallows its own failures, so one failed section does not stop the
        ' others; an exception raised here, such as from reading a section of structured data that
        ' is Nothing, ends the remaining diffs and skips the progress step.
        Try
            ' Each call diffs the current section as source against the revised section as
            ' destination and replaces the matching report field.
            _MAKE_DIFF_DATA(m_anly_curd.bon_data, m_anly_revd.bon_data, m_d2_bon)
            _MAKE_DIFF_DATA(m_anly_curd.addi_data, m_anly_revd.addi_data, m_d2_addi)
            _MAKE_DIFF_DATA(m_anly_curd.rsn_data, m_anly_revd.rsn_data, m_d2_rsn)
            _MAKE_DIFF_DATA(m_anly_curd.abs_data, m_anly_revd.abs_data, m_d2_abs)

            '로딩화면 처리
            If LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarPerformStep(80)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
        Finally
        End Try
        UtilLog.DateLog("StructDataDiff() 완료")
    End Sub

    '구조 반영
    Friend Overrides Sub StructDataPrint()
        UtilLog.DateLog("")
        UtilLog.DateLog("StructDataPrint() 시작")
        ' Failures in marking are caught inside the marking routines and again here, so AzData
        ' then keeps the document data it held before.
        Try
            Dim strCaption As String = "문서비교"
            Dim strMessage As String = ""

            strCaption += UtilString.getPostPosition(strMessage, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR)
            strMessage = String.Format("공포안 및 법령안{0} 변경정보를 반영하고 있습니다.", strCaption)
            LoadingHelper.ProgressBarPerformStepFirst(strMessage)

            ' Must run after StructDataDiff, since both marking routines walk the reports it
            ' stored.
            If m_ctrl_mode = True Then
                _MARK_DIFF_CTRL()
            Else
                _MARK_DIFF_TEXT()
            End If

            '로딩화면 처리
            If LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarPerformStep(95)
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
        Finally
        End Try
        UtilLog.DateLog("StructDataPrint() 완료")
    End Sub

    '기타처리
    Friend Overrides Sub DataEtcProcess()
    End Sub

    '구조 비교
    Private Function _MAKE_DIFF_DATA(ByVal src_data As ID2List, _
                                     ByVal dst_data As ID2List, _
                                     ByRef save As ArrayList) As Boolean
        UtilLog.DateLog("")
        UtilLog.DateLog("_MAKE_DIFF_DATA() 시작")
        ' Becomes True only when both the diff and its report completed; StructDataDiff ignores
        ' the result.
        Dim bRtn As Boolean = False
        Try
            Dim d2Pro As D2Process = Nothing

            '아래에서 실제 비교, 조합하고 결과를 리턴한다
            d2Pro = New D2Process()
            ' src_data is the source side and dst_data the destination side, the same order in
            ' which GET_D2_BLCK_SRC and GET_D2_BLCK_DST read spans back in the marking routines.
            d2Pro.PROCESS_D2(src_data, dst_data)
            ' The ByRef save is assigned only here, so on a failure before this point the caller's
            ' field keeps its previous value.
            save = d2Pro.PROCESS_REPORT()

            bRtn = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
        Finally
        End Try
        UtilLog.DateLog("_MAKE_DIFF_DATA() 완료")

        _MAKE_DIFF_DATA = bRtn
    End Function

    '구조화
    Private Function _MAKE_DOC_DATA(ByVal docx As UtilHwpCtrl, _
                                    ByVal kind As Integer, _
                                    Optional ByVal innn As String = Nothing) As D2PvsBData
        ' Defaults to Nothing; a ThreadInterruptedException is swallowed below, so the caller may
        ' get Nothing or a partly built object.
        _MAKE_DOC_DATA = Nothing
        Try
            Dim d2_nor As ocx_list_c = Nothing

            'HWP컨트롤에서 읽어서 가공한다
            If m_ctrl_mode = False Then
                docx.SetData(innn)
            End If
            ' _MARK_DIFF_TEXT repeats this removal after reloading each document, so the document
            ' is in the same state when the positions read here are used for coloring.
            docx.DELETE_UNRD_OBJS()
            d2_nor = docx.READ_DOC()

            '공포안, 법령안의 구조를 만들어 리턴한다
            _MAKE_DOC_DATA = New D2PvsBData()
            ' The structure is built from the control, the kind (current or revised) and the lines
            ' just read from it.
            _MAKE_DOC_DATA.MAKE_DATA(docx, kind, d2_nor.line)
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Passes the failure to the caller, and the stage passes it on.
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Control-mode marking: both controls stay loaded, so each is colored in place and then
    ''' serialized into AzData; the bon, rsn and abs sections are marked, and addi is not.
    ''' </summary>
    Private Function _MARK_DIFF_CTRL() As Boolean
        _MARK_DIFF_CTRL = False
        Try
            Dim docx As UtilHwpCtrl = AzData.HwpCurUCtrl
            Dim docy As UtilHwpCtrl = AzData.HwpRevUCtrl

            '전선택해서 전색을 검정으로 변환
            docx.SelectAll()
            docx.setFontColor(RGB(0, 0, 0))
            docy.SelectAll()
            docy.setFontColor(RGB(0, 0, 0))

            '공포안, 법령안 제목에서 문단단위로 색상을 변경
            Dim flag As Boolean = False
            ' Each section is marked twice, on the current control with kind 0 and on the revised
            ' control with kind 1; the callee colors only the side whose kind matches WRST_CUR or
            ' WRST_REV, and flag is overwritten each time without being checked.
            flag = _MARK_DIFF_CTRL( _
                                docx, 0, _
                                m_anly_curd.bon_data, m_anly_revd.bon_data, _
                                m_d2_bon)
            flag = _MARK_DIFF_CTRL( _
                                docy, 1, _
                                m_anly_curd.bon_data, m_anly_revd.bon_data, _
                                m_d2_bon)
            flag = _MARK_DIFF_CTRL( _
                                docx, 0, _
                                m_anly_curd.rsn_data, m_anly_revd.rsn_data, _
                                m_d2_rsn)
            flag = _MARK_DIFF_CTRL( _
                                docy, 1, _
                                m_anly_curd.rsn_data, m_anly_revd.rsn_data, _
                                m_d2_rsn)
            flag = _MARK_DIFF_CTRL( _
                                docx, 0, _
                                m_anly_curd.abs_data, m_anly_revd.abs_data, _
                                m_d2_abs)
            flag = _MARK_DIFF_CTRL( _
                                docy, 1, _
                                m_anly_curd.abs_data, m_anly_revd.abs_data, _
                                m_d2_abs)

            'AzData에 현재, 개정 문서를 저장한다
            AzData.HwpCurHwpData = docx.GetData(False)
            AzData.HwpRevHwpData = docy.GetData(False)

            _MARK_DIFF_CTRL = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Text-mode marking: docx and docy refer to the same work control, so the current document is
    ''' loaded, colored and serialized before the revised one replaces it in that control.
    ''' </summary>
    Private Function _MARK_DIFF_TEXT() As Boolean
        _MARK_DIFF_TEXT = False
        Try
            Dim docx As UtilHwpCtrl = AzData.HwpWorkUCtrl
            Dim docy As UtilHwpCtrl = AzData.HwpWorkUCtrl
            Dim fcol As UtilHwpCtrl.ocx_posi_t

            '전선택해서 전색을 검정으로 변환
            docx.SetData(AzData.HwpCurHwpData)
            docx.DELETE_UNRD_OBJS()
            docx.SelectAll()
            docx.setFontColor(RGB(0, 0, 0))

            '대비문테이블 색변환
            fcol = m_anly_curd.rsn_data.anc_posi
            If fcol.list > 0 Then
                docx.SetPos(fcol)
                docx.SET_FONTCOLR_TABLE(fcol.list, RGB(0, 0, 0))
            End If

            '공포안, 법령안 제목에서 문단단위로 색상을 변경
            Dim flag As Boolean = False
            ' All four sections are marked on the current document with kind 0, and again on the
            ' revised document with kind 1 further down.
            flag = _MARK_DIFF_TEXT( _
                                docx, 0, _
                                m_anly_curd.bon_data, m_anly_revd.bon_data, _
                                m_d2_bon)

            flag = _MARK_DIFF_TEXT( _
                                docx, 0, _
                                m_anly_curd.addi_data, m_anly_revd.addi_data, _
                                m_d2_addi)

            flag = _MARK_DIFF_TEXT( _
                                docx, 0, _
                                m_anly_curd.rsn_data, m_anly_revd.rsn_data, _
                                m_d2_rsn)

            flag = _MARK_DIFF_TEXT( _
                                docx, 0, _
                                m_anly_curd.abs_data, m_anly_revd.abs_data, _
                                m_d2_abs)

            'AzData에 현재 문서를 저장한다
            AzData.HwpCurHwpData = docx.GetData(False)

            ' The current document must already be stored in AzData, because loading the revised
            ' one into the same control replaces its colors.
            docy.SetData(AzData.HwpRevHwpData)
            ' docx and docy are the same control, so this removes the objects from the revised
            ' document just loaded.
            docx.DELETE_UNRD_OBJS()
            docy.SelectAll()
            docy.setFontColor(RGB(0, 0, 0))

            '공포안, 법령안 제목에서 문단단위로 색상을 변경
            flag = _MARK_DIFF_TEXT( _
                                docy, 1, _
                                m_anly_curd.bon_data, m_anly_revd.bon_data, _
                                m_d2_bon)

            flag = _MARK_DIFF_TEXT( _
                                docy, 1, _
                                m_anly_curd.addi_data, m_anly_revd.addi_data, _
                                m_d2_addi)

            flag = _MARK_DIFF_TEXT( _
                                docy, 1, _
                                m_anly_curd.rsn_data, m_anly_revd.rsn_data, _
                                m_d2_rsn)

            flag = _MARK_DIFF_TEXT( _
                                docy, 1, _
                                m_anly_curd.abs_data, m_anly_revd.abs_data, _
                                m_d2_abs)

            'AzData에 개정 문서를 저장한다
            AzData.HwpRevHwpData = docy.GetData(False)

            _MARK_DIFF_TEXT = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
        Finally
        End Try
    End Function

    '내부 전색처리함수
    Private Function _MARK_PARA_DATA( _
                     ByVal docx As UtilHwpCtrl, _
                     ByVal kind As Integer, _
                     ByVal line_src As ocx_line_c, _
                     ByVal line_dst As ocx_line_c) As Boolean

        ' Refines one changed line pair: it diffs the contents of the two lines and turns each
        ' KEEP span back to black in the document named by kind, so after the caller paints the
        ' whole line red or blue only the differing parts stay colored. It returns True unless an
        ' exception is rethrown.
        _MARK_PARA_DATA = True
        Try
            '라인데이터를 구조체로 변환해서 내부비교해본다
            Dim d2s_src As D2StrData = New D2StrData()
            Dim d2s_dst As D2StrData = New D2StrData()
            d2s_src.MAKE_DATA(line_src)
            d2s_dst.MAKE_DATA(line_dst)
            Dim d2_pro As D2Process = Nothing
            Dim d2_rep As ArrayList = Nothing
            d2_pro = New D2Process()
            d2_pro.PROCESS_D2(d2s_src.data, d2s_dst.data)
            d2_rep = d2_pro.PROCESS_REPORT()
            Dim indx As D2Span
            Dim srcs As D2BlckData
            Dim srcd As D2BlckData
            Dim dsts As D2BlckData
            Dim dstd As D2BlckData
            For Each indx In d2_rep
                srcs = Nothing
                srcd = Nothing
                dsts = Nothing
                dstd = Nothing
                ' For each span, srcs and srcd receive the blocks whose ranges give its first and
                ' last position on the source side; they stay Nothing when the span has nothing
                ' there, which is why all four are reset on each pass.
                d2s_src.data.GET_D2_BLCK_SRC(indx, srcs, srcd)
                d2s_dst.data.GET_D2_BLCK_DST(indx, dsts, dstd)
                '같은 부분은 검정색으로 되돌린다
                If kind = DefWrst.WRST_CUR And Not srcs Is Nothing Then
                    If indx.d2_span = D2_SPAN_E.KEEP Then
                        Dim selo As UtilHwpCtrl.ocx_rnge_t
                        selo.list = line_src.posi.list
                        selo.para = line_src.posi.para
                        selo.begp = srcs.rnge.begp
                        ' The end is one past the last block's end, capped at the line's last
                        ' position: begp 3 with an end of 7 selects 3 to 8, or 3 to 6 when
                        ' posi_last is 6.
                        selo.endp = srcd.rnge.endp + 1
                        If selo.endp > line_src.posi_last Then
                            selo.endp = line_src.posi_last
                        End If

                        docx.SetPos(line_src.posi)
                        ' The selection stays inside the single paragraph where the line starts.
                        docx.SelectText(selo.para, selo.begp, selo.para, selo.endp)
                        docx.setFontColor(RGB(0, 0, 0))
                    End If
                End If
                If kind = DefWrst.WRST_REV And Not dsts Is Nothing Then
                    If indx.d2_span = D2_SPAN_E.KEEP Then
                        Dim selo As UtilHwpCtrl.ocx_rnge_t
                        selo.list = line_dst.posi.list
                        selo.para = line_dst.posi.para
                        selo.begp = dsts.rnge.begp
                        selo.endp = dstd.rnge.endp + 1
                        If selo.endp > line_dst.posi_last Then
                            selo.endp = line_dst.posi_last
                        End If
                        docx.SetPos(line_dst.posi)
                        docx.SelectText(selo.para, selo.begp, selo.para, selo.endp)
                        docx.setFontColor(RGB(0, 0, 0))
                    End If
                End If
            Next
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    Private Function _MARK_PARA_DATA( _
                     ByVal docx As UtilHwpCtrl, _
                     ByVal kind As Integer, _
                     ByVal srcd As D2SectData, _
                     ByVal dstd As D2SectData, _
                     ByVal rept As D2Span) As Boolean
        ' Walks the rept.data_size block pairs of a span side by side: with src_indx 4, dst_indx 6
        ' and data_size 2 it refines the pairs (4, 6) and (5, 7). A pair where either block is
        ' missing is skipped, and each pair's original lines go to the line overload.
        _MARK_PARA_DATA = True
        Try
            Dim sltx As D2BlckData
            Dim sltd As D2BlckData
            For indx As Integer = 0 To rept.data_size - 1

                sltx = srcd.GET_D2_BLCK(rept.src_indx + indx)
                sltd = dstd.GET_D2_BLCK(rept.dst_indx + indx)
                If sltx Is Nothing Or sltd Is Nothing Then
                    Continue For
                End If

                Dim posx As ocx_line_c = sltx.orgd
                Dim posd As ocx_line_c = sltd.orgd
                _MARK_PARA_DATA(docx, kind, posx, posd)
            Next

        Catch ex As Exception
            ' Every exception, thread interrupts included, goes back to the caller.
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Paints one section of one document from its diff report: on the current side CHNG and DELO
    ''' spans turn red, on the revised side ADDR and CHNG spans turn blue, and other span kinds keep
    ''' the black set by the caller. Whole spans are colored, with no line-level refinement.
    ''' </summary>
    Private Function _MARK_DIFF_CTRL(ByVal docx As UtilHwpCtrl, _
                                      ByVal kind As Integer, _
                                      ByVal src_data As D2SectData, _
                                      ByVal dst_data As D2SectData, _
                                      ByVal rept As ArrayList) As Boolean
        _MARK_DIFF_CTRL = False
        Try
            Dim indx As D2Span
            Dim srcx As D2BlckData
            Dim srcy As D2BlckData
            Dim dstx As D2BlckData
            Dim dsty As D2BlckData
            Dim orgs As ocx_line_c

            For Each indx In rept
                srcx = Nothing
                srcy = Nothing
                dstx = Nothing
                dsty = Nothing
                ' orgs is reset on every pass so an end line from the previous span is never
                ' reused.
                orgs = Nothing

                src_data.GET_D2_BLCK_SRC(indx, srcx, srcy)
                dst_data.GET_D2_BLCK_DST(indx, dstx, dsty)

                '원문색변환
                If kind = DefWrst.WRST_CUR And Not srcx Is Nothing Then
                    ' With an end block, the selection runs from column 0 of the first block's
                    ' paragraph to the last position of the end block's line; without one, only
                    ' the paragraph at the first block is selected.
                    If Not srcy Is Nothing Then
                        orgs = srcy.orgd
                    End If
                    docx.SetPos(srcx.posi)
                    '4. 변경문이 없어지면 기존에 대해서 붉은색 변환
                    Select Case indx.d2_span
                        Case D2_SPAN_E.CHNG
                            If orgs Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(srcx.posi.para, 0, srcy.posi.para, orgs.posi_last)
                            End If
                            docx.setFontColor(RGB(255, 0, 0))
                        Case D2_SPAN_E.DELO
                            If orgs Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(srcx.posi.para, 0, srcy.posi.para, orgs.posi_last)
                            End If
                            docx.setFontColor(RGB(255, 0, 0))
                    End Select
                End If

                '신안문색변환
                If kind = DefWrst.WRST_REV And Not dstx Is Nothing Then
                    If Not dsty Is Nothing Then
                        orgs = dsty.orgd
                    End If
                    docx.SetPos(dstx.posi)

                    '1. 기존문보다 변경문이 새로 생기면 새로운 대상문에 대해서 파란색 변환
                    Select Case indx.d2_span
                        Case D2_SPAN_E.ADDR
                            If orgs Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(dstx.posi.para, 0, dsty.posi.para, orgs.posi_last)
                            End If
                            docx.setFontColor(RGB(0, 0, 255))
                        Case D2_SPAN_E.CHNG
                            If orgs Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(dstx.posi.para, 0, dsty.posi.para, orgs.posi_last)
                            End If
                            docx.setFontColor(RGB(0, 0, 255))
                    End Select
                End If

            Next
            _MARK_DIFF_CTRL = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Text-mode counterpart of the routine above for one section of one document; besides the red
    ''' and blue painting, each CHNG span is passed to _MARK_PARA_DATA so its unchanged parts return
    ''' to black, while DELO and ADDR spans stay fully colored.
    ''' </summary>
    Private Function _MARK_DIFF_TEXT(ByVal docx As UtilHwpCtrl, _
                                      ByVal kind As Integer, _
                                      ByVal src_data As D2SectData, _
                                      ByVal dst_data As D2SectData, _
                                      ByVal rept As ArrayList) As Boolean
        _MARK_DIFF_TEXT = False
        Try
            Dim indx As D2Span
            Dim srcx As D2BlckData
            Dim srcy As D2BlckData
            Dim dstx As D2BlckData
            Dim dsty As D2BlckData
            Dim orgx As ocx_line_c
            Dim orgy As ocx_line_c

            For Each indx In rept
                srcx = Nothing
                srcy = Nothing
                dstx = Nothing
                dsty = Nothing
                ' Reset on every pass; on the current side orgx sets the selection end, on the
                ' revised side orgy does.
                orgx = Nothing
                orgy = Nothing

                src_data.GET_D2_BLCK_SRC(indx, srcx, srcy)
                dst_data.GET_D2_BLCK_DST(indx, dstx, dsty)

                '원문색변환
                If kind = DefWrst.WRST_CUR And Not srcx Is Nothing Then
                    If Not srcy Is Nothing Then
                        orgx = srcy.orgd
                    End If
                    If Not dsty Is Nothing Then
                        orgy = dsty.orgd
                    End If

                    docx.SetPos(srcx.posi)

                    '4. 변경문이 없어지면 기존에 대해서 붉은색 변환
                    Select Case indx.d2_span
                        Case D2_SPAN_E.CHNG
                            If orgx Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(srcx.posi.para, 0, srcy.posi.para, orgx.posi_last)
                            End If
                            ' The refinement must come after this painting, since it only turns
                            ' kept parts back to black.
                            docx.setFontColor(RGB(255, 0, 0))
                            '스트링을 구조체로 바꾸어서 전색 변환
                            _MARK_PARA_DATA(docx, kind, src_data, dst_data, indx)

                        Case D2_SPAN_E.DELO
                            If orgx Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(srcx.posi.para, 0, srcy.posi.para, orgx.posi_last)
                            End If
                            docx.setFontColor(RGB(255, 0, 0))
                    End Select
                End If

                '신안문색변환
                If kind = DefWrst.WRST_REV And Not dstx Is Nothing Then
                    If Not srcy Is Nothing Then
                        orgx = srcy.orgd
                    End If
                    If Not dsty Is Nothing Then
                        orgy = dsty.orgd
                    End If
                    docx.SetPos(dstx.posi)


                    '1. 기존문보다 변경문이 새로 생기면 새로운 대상문에 대해서 파란색 변환
                    Select Case indx.d2_span
                        Case D2_SPAN_E.ADDR
                            If orgy Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(dstx.posi.para, 0, dsty.posi.para, orgy.posi_last)
                            End If
                            docx.setFontColor(RGB(0, 0, 255))
                        Case D2_SPAN_E.CHNG
                            If orgy Is Nothing Then
                                docx.SelectPara()
                            Else
                                docx.SelectText(dstx.posi.para, 0, dsty.posi.para, orgy.posi_last)
                            End If
                            ' Same order as on the current side: paint the span blue first, then
                            ' refine it.
                            docx.setFontColor(RGB(0, 0, 255))
                            '스트링을 구조체로 바꾸어서 전색 변환
                            _MARK_PARA_DATA(docx, kind, src_data, dst_data, indx)
                    End Select
                End If
            Next
            _MARK_DIFF_TEXT = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    '구조 만들기
    Private Function _MAKE_STRUCT_CTRL() As Boolean
        ' Control mode: each document is structured from its own control, the current one first.
        _MAKE_STRUCT_CTRL = False
        Try
            '한/글문서의 내용의 스트링으로 변환후 구조화
            m_anly_curd = _MAKE_DOC_DATA(AzData.HwpCurUCtrl, DefWrst.WRST_CUR)
            m_anly_revd = _MAKE_DOC_DATA(AzData.HwpRevUCtrl, DefWrst.WRST_REV)
            _MAKE_STRUCT_CTRL = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    '구조 만들기
    Private Function _MAKE_STRUCT_TEXT() As Boolean
        ' Text mode: both documents are structured through the one work control, each loaded from
        ' its serialized data; the second load replaces the first in the control, and the marking
        ' stage later reloads each one.
        _MAKE_STRUCT_TEXT = False
        Try
            Dim docx As UtilHwpCtrl = Nothing

            docx = AzData.HwpWorkUCtrl

            '한/글문서의 내용의 스트링으로 변환후 구조화
            m_anly_curd = _MAKE_DOC_DATA(docx, DefWrst.WRST_CUR, AzData.HwpCurHwpData)
            m_anly_revd = _MAKE_DOC_DATA(docx, DefWrst.WRST_REV, AzData.HwpRevHwpData)
            _MAKE_STRUCT_TEXT = True
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
End Class
