Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' 작성, a gazette dated 2026. 12. 1. (not today) in the 공포문 pane as 신규 puts it there, 분석 with its dialog confirmed,
''' then 업데이트 with the styling agreed: the notes on the amended paragraphs carry the gazette's date, joined to an
''' earlier note of the paragraph.
''' </summary>
Public Class PGNoteDateTests

    <Fact>
    Public Sub UpdateNotesCarryTheGazettesDate()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            PGResultFileTests.AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 12월 1일",
                                                    "국무총리 김철수", "문화체육관광부장관 이영희", "법률 제19999호", "도서관이용자보호법 일부개정법률",
                                                    "도서관이용자보호법 일부를 다음과 같이 개정한다.", "제3조제1항 중 ""3년""을 ""1년""으로 한다.",
                                                    "제4조 중 ""제3자에게""를 ""다른 사람에게""로 한다.", "부칙", "이 법은 공포한 날부터 시행한다."})

            Dim text As String = UtilHwpCtrl.getHwpText(main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("대출이 끝난 날부터 1년 동안 보관할 수 있다.  <개정 2023. 1. 3., 2026. 12. 1.>", text)
            Assert.Contains("다른 사람에게 제공하여서는 아니 된다.  <개정 2026. 12. 1.>", text)
        End Using
    End Sub

End Class
