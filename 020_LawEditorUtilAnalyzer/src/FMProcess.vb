' Builds and prints the revision documents for attached forms, working on the AnalyzerData handed
' to its constructor. StructCreateRev clears the revision lists in AzData.revCoreData and groups
' the attached-table and form views. It also flags the entry matching SingleLawKey in single-run
' mode, and fills each form's blank index strings from the in-memory law data. StructDataPrintRev
' walks the same m_bylf_doc_list, prints each form that has revision groups, copies the index back
' into the in-memory item name, and writes the new/old structure into the HWP revision content.
' The print pass depends on the lists, flags and Idx values that StructCreateRev leaves in
' revCoreData.
Option Explicit On
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

'-----------------------------------------------------------------------
' [ 개정자료 분석: 서식 처리 클래스 ]
'-----------------------------------------------------------------------
Public Class FMProcess

    Inherits ForwardManager

    '-------------------------------------------------------------------
    ' [ 생성자 ]
    '-------------------------------------------------------------------
    Public Sub New(ByVal AzData As AnalyzerData)
        ' Hands the shared AnalyzerData to ForwardManager; every method here reads and writes it
        ' through AzData.
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' 개정 문서 서식의 문서상태 변경
    ''' </summary>
    Friend Overrides Sub StructCreateRev()

        Dim Parts As AttachedTable                  ' 부칙 별표 서식
        Dim CurrentFMData As LawViewMainLawDataSub  ' In메모리 서식 

        ' Candidate index text, taken from LawItemName or Current and turned into the "별지 제N서식"
        ' form when it starts with 서식.
        Dim SetIdxStr As String

        ' Clearing the three lists first stops a repeated run from stacking old groups onto new
        ' ones; a list that is Nothing is left alone.
        Try
            '기존 데이타 클리어
            If AzData.revCoreData.m_byla_tbl_list IsNot Nothing Then AzData.revCoreData.m_byla_tbl_list.Clear()
            If AzData.revCoreData.m_bylf_doc_list IsNot Nothing Then AzData.revCoreData.m_bylf_doc_list.Clear()
            If AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list IsNot Nothing Then AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list.Clear()

            ' 부칙 별표 서식의 그룹 구조 생성(서식)
            Me.StructCreateRevATFM(LawViewType.Byla)
            ' The form view is grouped after the attached-table view, and only m_bylf_doc_list is
            ' read afterwards in this method.
            Me.StructCreateRevATFM(LawViewType.Bylf)

            ' 단독 실행 처리
            If AzData.IsSingleExec Then
                ' Only the form whose m_law_key equals SingleLawKey is flagged; if none matches,
                ' Find yields Nothing and no flag is set.
                Parts = AzData.revCoreData.m_bylf_doc_list.Find( _
                    Function(x As AttachedTable) (x.m_law_key = AzData.SingleLawKey))
                If Parts IsNot Nothing Then Parts.IsSingleExec = True
            End If

            ' 개정 첨부별표, 개정 첨부서식 문서 상태 설정
            Try
                For Each Parts In AzData.revCoreData.m_bylf_doc_list
                    ' Entries with no in-memory form data for their key get no index at all.
                    CurrentFMData = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Bylf, Nothing).GetLawData(Parts.m_law_key)

                    '-------------------------------------------------------------------------------------------
                    ' 개정 첨부서식인 경우
                    '-------------------------------------------------------------------------------------------
                    If CurrentFMData IsNot Nothing Then
                        ' 개정 첨부별표
                        If Parts.RevAttachedTable IsNot Nothing Then
                            ' An Idx that is already set is kept; only a missing or blank one is
                            ' derived here.
                            If Parts.RevAttachedTable.Idx Is Nothing OrElse _
                               Parts.RevAttachedTable.Idx.Trim.Length = 0 Then
                                If CurrentFMData.LawItemName IsNot Nothing AndAlso _
                                   CurrentFMData.LawItemName.Trim.Length > 0 Then
                                    ' For the revised table LawItemName is preferred with "<전부개정>"
                                    ' removed, and Current is the fallback when that text does not
                                    ' contain 서식.
                                    SetIdxStr = CurrentFMData.LawItemName.Replace("<전부개정>", "").Trim
                                    If SetIdxStr Is Nothing OrElse _
                                       SetIdxStr.Trim.Length = 0 OrElse _
                                       SetIdxStr.IndexOf("서식") < 0 Then
                                        If CurrentFMData.Current IsNot Nothing Then SetIdxStr = CurrentFMData.Current.Trim
                                    End If

                                    ' Example: LawItemName "<전부개정>서식 3" becomes "서식 3", and since
                                    ' 서식 is at position 0 it is rebuilt as "별지 제3서식". Text where
                                    ' 서식 appears later is stored unchanged.
                                    If SetIdxStr.IndexOf("서식") = 0 Then
                                        SetIdxStr = "별지 제" & SetIdxStr.Replace("서식", "").Trim & "서식"
                                    End If

                                    ' index 생성
                                    ' 08.05.13 색인어, 색인조문(호) 생성 방식 변경
                                    Parts.RevAttachedTable.Idx = SetIdxStr
                                    ' 색인조문 생성
                                    IndexParser.ITEM_NO( _
                                        Parts.RevAttachedTable.Idx, LawPartType.Article, _
                                        Parts.RevAttachedTable.No, Parts.RevAttachedTable.SubNo)
                                End If
                            End If
                        End If  ' 개정 첨부 별표 종료

                        ' 개정안
                        If Parts.NowAttachedTable IsNot Nothing Then
                            ' The current-side table repeats the step above with the order
                            ' reversed: Current first, LawItemName as fallback, and no "<전부개정>"
                            ' removal.
                            If Parts.NowAttachedTable.Idx Is Nothing OrElse _
                               Parts.NowAttachedTable.Idx.Trim.Length = 0 Then
                                If CurrentFMData.Current IsNot Nothing AndAlso _
                                   CurrentFMData.Current.Trim.Length > 0 Then
                                    SetIdxStr = CurrentFMData.Current.Trim
                                    If SetIdxStr Is Nothing OrElse _
                                       SetIdxStr.Trim.Length = 0 OrElse _
                                       SetIdxStr.IndexOf("서식") < 0 Then
                                        If CurrentFMData.LawItemName IsNot Nothing Then SetIdxStr = CurrentFMData.LawItemName.Trim
                                    End If

                                    If SetIdxStr.IndexOf("서식") = 0 Then
                                        SetIdxStr = "별지 제" & SetIdxStr.Replace("서식", "").Trim & "서식"
                                    End If

                                    ' index 생성
                                    ' 08.05.13 색인어, 색인조문(호) 생성 방식 변경
                                    Parts.NowAttachedTable.Idx = SetIdxStr
                                    ' 색인조문 생성
                                    IndexParser.ITEM_NO( _
                                        Parts.NowAttachedTable.Idx, LawPartType.Article, _
                                        Parts.NowAttachedTable.No, Parts.NowAttachedTable.SubNo)
                                End If
                            End If
                        End If  ' 개정안 종료
                    End If  ' 개정 첨부서식 종료
                Next        ' 서식 처리 종료
            Catch ex As System.Exception
                ' Errors are only logged, so the loop stops and the forms after a failing one keep
                ' their blank Idx, but the method still returns normally.
                UtilLog.DateLog(ex)
            End Try

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Exception
            ' Thread abort and interrupt exceptions go to the empty handlers above and are not
            ' rethrown here; any other error reaches the caller.
            Throw ex
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------
    ' 서식 개정문서 출력
    '------------------------------------------------------------------------------------------------------
    Friend Overrides Sub StructDataPrintRev()

        ' Counts the forms actually printed; passed to printRevisionCommandDocument and raised
        ' only after a form gets through both key lookups.
        Dim ATCnt As Integer = 0
        Dim SingleExecOK As Boolean = False
        Dim FxedCommandOK As Boolean = False

        Dim tmpRevCmd As HwpRevisedCommand

        Try
            tmpRevCmd = New HwpRevisedCommand()

            For Each Parts As AttachedTable In AzData.revCoreData.m_bylf_doc_list
                If Parts.IsSingleExec Then
                    SingleExecOK = True

                    If FxedCommandOK = False Then
                        FxedCommandOK = False
                    End If
                End If
                If Parts.hasFixedCommand Then
                    FxedCommandOK = True
                End If
            Next

            ' 문서 내어서나는 문단 통합
            tmpRevCmd.fixDevideAttacheSectors(AzData.HwpRevContHwpData)

            '----------------------------------------------
            ' 신구/2단 개정문서의 사라진 Revision 삭제 
            '----------------------------------------------
            ' 2009.09.21 Issue 0106565 문서의 신구, 2단계, 개정서식분리 모드 통일 - 중복다 
            ForwardManager.removeNewAllRevAtFm(AzData.HwpRevContHwpData)

            ' Progress is shown only when bFirstShow is -1; the range is the whole list count, and
            ' the bar steps once for each entry that has revision groups.
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.ProgressBarInitSecond( _
                    0, AzData.revCoreData.m_bylf_doc_list.Count, 1)
                LoadingHelper.LoadingMessage("", _
                    UtilLawTypeNameCode.GetLawTypeData(AzData.viewType, LawTypeDataUtil.TypeStringType.Name, False) & " 문서를 출력하고 있습니다.")
            End If

            For Each Parts As AttachedTable In AzData.revCoreData.m_bylf_doc_list
                ' Forms without revision groups produce no output and do not advance ATCnt.
                If Parts.m_rev_grp_list Is Nothing OrElse Parts.m_rev_grp_list.Count = 0 Then Continue For
                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep("")

                ' 2009.06.02 Issue 0139940 삭제 대상이 아닌 부칙에서 부칙명을 바로 개정할 때
                Dim rqTypeData As LawViewMainLawDataSub
                rqTypeData = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Bylf, Nothing).GetLawData(Parts.m_law_key)
                ' With no in-memory data for the key the form is skipped before any output is
                ' written.
                If rqTypeData Is Nothing Then Continue For

                ' Printing happens before the item-name update below, so the output uses the name
                ' as it stood.
                Me.printRevisionCommandDocument(rqTypeData, Parts, ATCnt)

                '' 문서 정보 설정
                Dim revCompareData As LawViewMainLawDataSub
                Dim setIdxStr As String

                revCompareData = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Bylf, Nothing).GetLawData(Parts.m_law_key)
                If revCompareData Is Nothing Then Continue For

                ' 서식 색인어 설정
                If Parts.RevAttachedTable IsNot Nothing Then
                    If Parts.RevAttachedTable.LawParts IsNot Nothing AndAlso Parts.RevAttachedTable.LawParts.Count > 0 Then
                        setIdxStr = Parts.RevAttachedTable.Idx
                        ' The index is copied back only when it is non-blank, does not start with
                        ' "<", and differs from the current LawItemName.
                        If setIdxStr IsNot Nothing AndAlso setIdxStr.Trim.Length > 0 AndAlso _
                           setIdxStr.IndexOf("<") <> 0 AndAlso _
                           revCompareData.LawItemName <> setIdxStr AndAlso setIdxStr.Trim.Length > 0 Then
                            ' Example: "별지 제3서식" loses 서식 to give "별지 제3", and "별지 제" then becomes
                            ' "서식 ", giving "서식 3", which undoes the conversion made in
                            ' StructCreateRev.
                            setIdxStr = setIdxStr.Replace("서식", "").Replace("별지 제", "서식 ").Trim
                            revCompareData.LawItemName = setIdxStr
                        End If
                    End If
                End If

                '' 문서 내에서 개정번호를 관리한다.
                rqTypeData.LawRevPartType = Parts.LawRevPartType

                ' Reached only for printed forms, so ATCnt stays in step with the documents
                ' written.
                ATCnt += 1
            Next

            ' In Memory 데이터의 신구조 구조 --> 서식 개정문서
            Me.InputNewAllRevAtFm(AzData.revCoreData, AzData.ViewMainLawData, AzData.HwpRevContHwpData)

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Forms need no extra structure step, so this override does nothing.
    ''' </summary>
    Friend Overrides Sub StructCreateRevEtc()

    End Sub
    Friend Overrides Sub StructDataPrintRevEtc()
        ' Revisions that no longer apply are removed from the HWP content before the extra
        ' attached-table and form output is written.
        ForwardManager.removeNewAllRevAtFm(AzData.HwpRevContHwpData)

        StructDataPrintRevEtcATFM()
    End Sub

End Class
