''' <summary>
''' 업데이트 on the PG work with moves: a 항 moved to the next number with a new 항 in its place, and an
''' article moved past the next one, whose number stays with 삭제 (ITransUpdator.move's insert_flag).
''' </summary>
Public Class PGMoveTests

    <Fact>
    Public Sub UpdateWritesMovedPartsUnderTheirNewNumbers()
        Dim text As String = PGUpdateTests.UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                                        "제2조(보관) ① 도서관의 장은 이용자 정보를 보관할 수 있다.", "② 보관 기간이 지난 정보는 파기한다.", "③ 보관 방법은 대통령령으로 정한다.",
                                                        "제3조(열람) 누구든지 자료를 열람할 수 있다.",
                                                        "제4조(과태료) 제3조를 위반한 자에게는 과태료를 부과한다."},
                                                       {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                                        "제2조제3항을 제4항으로 하고, 제2조에 제3항을 다음과 같이 신설한다.", "③ 보관 장소는 도서관으로 한다.",
                                                        "제3조를 제5조로 한다."})

        Assert.Matches("② 보관 기간이 지난 정보는 파기한다\.\s+③ 보관 장소는 도서관으로 한다\.\s+④ 보관 방법은 대통령령으로 정한다\.\s+제3조 삭제\s+" &
                       "제4조\(과태료\) 제3조를 위반한 자에게는 과태료를 부과한다\.\s+제5조\(열람\) 누구든지 자료를 열람할 수 있다\.\s*$", text)
    End Sub

End Class
