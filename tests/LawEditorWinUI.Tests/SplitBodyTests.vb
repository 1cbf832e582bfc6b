Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' 업데이트 on the PG work of a 현행 text not yet styled (frmMain.RevExec): splitBody, answered Yes, moves each [별표] of
''' the body to the 별표 list and each 별지 서식 to the 서식 list.
''' </summary>
Public Class SplitBodyTests

    <Fact>
    Public Sub SplitBodyPutsTheTableInTheTableListAndTheFormInTheFormList()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도서관법", "도서관법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        ' The 별표 and the 서식 each begin a page, as in a law's file.
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("도서관법" & vbCrLf & "제1조(수수료) 수수료는 별표 1과 같다." & vbCrLf & "제2조(신청) 신청은 별지 제1호서식에 따른다.")
            edit.UtilHwp.HwpRun("BreakPage")
            edit.UtilHwp.InsertText("[별표 1]" & vbCrLf & "수수료(제1조 관련)" & vbCrLf & "1. 등록 수수료: 1천원")
            edit.UtilHwp.HwpRun("BreakPage")
            edit.UtilHwp.InsertText("[별지 제1호서식]" & vbCrLf & "이용 신청서")
            law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = edit.UtilHwp.GetData()
        End Using

        Dim styler As New LawEditor.Biz.Structure.StyleFactory(LawViewType.BODY, LawWorkDetType.ModifiedJoMun, list, OutDocumentType.PromulgationStyle, False)
        AttachedTableTests.Answering(Sub() styler.splitBody(), Function(form) AttachedTableTests.Press(form, "Yes"))

        Assert.Equal({"별표 1"}, law.LawViewLawSubUtil(LawViewType.AT).GetLawDataList().Select(Function(s) s.LawItemName.Trim()))
        Assert.Equal({"별지 제1호서식"}, law.LawViewLawSubUtil(LawViewType.FM).GetLawDataList().Select(Function(s) s.LawItemName.Trim()))
    End Sub

    ''' <summary>The 부칙 of the body can't be put in the 부칙 list when the PG work has no 부칙 entry (분석 of a plan without
    ''' 부칙 adds none, 022 PlanDocumentParser): the split fails with an error, and the body keeps its 부칙.</summary>
    <Fact>
    Public Sub AFailedCopyOfThe부칙LeavesItInTheBody()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도서관법", "도서관법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("도서관법" & vbCrLf & "제1조(목적) 이 법은 도서관을 정한다." & vbCrLf & "부칙 <제100호, 2024. 1. 2.>" & vbCrLf & "이 법은 공포한 날부터 시행한다.")
            law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = edit.UtilHwp.GetData()
        End Using

        Dim styler As New LawEditor.Biz.Structure.StyleFactory(LawViewType.BODY, LawWorkDetType.ModifiedJoMun, list, OutDocumentType.PromulgationStyle, False)
        Assert.ThrowsAny(Of Exception)(Sub() AttachedTableTests.Answering(Sub() styler.splitBody(), Function(form) AttachedTableTests.Press(form, "Yes")))

        Assert.Contains("이 법은 공포한 날부터 시행한다.", UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
    End Sub

End Class
