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

End Class
