Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' Finding the new 부칙 of a law's latest text, as the 부칙 tools do through ADCreateUtil.
''' </summary>
Public Class AddendaTests
    Inherits KoreanCultureTests

    <Fact>
    Public Sub TheNewAddendaStartAtTheLastBareHeadingAndNotAtAnEarlierPromulgatedOne()
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, {
                "제1조(목적) 이 법은 도로에 관한 사항을 정한다.",
                "부칙 <제100호, 2020. 1. 1.>",
                "이 법은 공포한 날부터 시행한다.",
                "부 칙",
                "제1조(시행일) 이 법은 공포 후 6개월이 경과한 날부터 시행한다."}))
            Dim util As New ADCreateUtil(New LawViewMainLawData)
            Assert.True(util.findNewADHwpData(editor))
            Assert.Equal(3, editor.UtilHwp.GetPara())

            ' A latest 부칙 that already carries its promulgation line is not new.
            editor.UtilHwp.MoveFileEnd(False)
            editor.UtilHwp.InsertText(vbCrLf & "부칙 <제101호, 2021. 1. 1.>" & vbCrLf & "이 법은 공포한 날부터 시행한다.")
            Assert.False(util.findNewADHwpData(editor))
        End Using
    End Sub

    <Fact>
    Public Sub TheAmendmentOfALawInTheAddendaRunsToTheNextLawsParagraph()
        ' 부칙 제2조 amends three laws, one a 항; the amendment of 도로법 gives its 제2조 anew.
        Dim addenda As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, {
                "부칙 <법률 제200호, 2021. 1. 1.>",
                "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                "제2조(다른 법률의 개정) ① 철도법 일부를 다음과 같이 개정한다.",
                "제5조 중 ""역""을 ""정거장""으로 한다.",
                "② 도로법 일부를 다음과 같이 개정한다.",
                "제2조를 다음과 같이 한다.",
                "제2조(정의) 이 법에서 ""도로""란 차가 다니는 길을 말한다.",
                "③ 항만법 일부를 다음과 같이 개정한다.",
                "제4조 중 ""부두""를 ""선창""으로 한다."}))
            addenda = editor.UtilHwp.GetData()
        End Using

        Dim text As String = UtilHwpCtrl.getHwpText(New ADCreateUtil(New LawViewMainLawData).getADOtherRevCmdHwpData(addenda, "도로법"))
        Assert.Equal({"제2조를 다음과 같이 한다.", "제2조(정의) 이 법에서 ""도로""란 차가 다니는 길을 말한다."}, text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub EveryTemplateArticleLeftUnfilledIsTakenOutOfTheNewAddenda()
        Dim law As String
        Using editor As New LEHwpEdit
            ' The second and third articles are the 부칙 template's own, never filled in; a blank line parts them.
            editor.UtilHwp.InsertText(String.Join(vbCrLf, {
                "제1조(목적) 이 법은 도로에 관한 사항을 정한다.",
                "부칙",
                "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                "제2조(유효기간) 이 법은 ⟶까지 효력을 가진다.",
                "",
                "제3조(⟶에 관한 적용례) ⟶"}))
            law = editor.UtilHwp.GetData()
        End Using

        Dim text As String = UtilHwpCtrl.getHwpText(New ADCreateUtil(New LawViewMainLawData).getNewADHwpData(law))
        Assert.Contains("이 법은 공포한 날부터 시행한다.", text)
        Assert.DoesNotContain("유효기간", text)
        Assert.DoesNotContain("적용례", text)
    End Sub

End Class
