''' <summary>
''' The promulgation work's effective-date rows, as the 업데이트 run's link step (frmPromulgationInfo)
''' looks them up by date.
''' </summary>
Public Class PGEffectiveDateTests

    <Fact>
    Public Sub DateLookupFindsTheBaseEffectiveDateRow()
        Dim tables As New LawViewDataTable
        tables.AddRowLawPGEFDate("기본", "20261214", "Y", "ANC", "", "")
        tables.AddRowLawPGEFDate("제3조", "20270101", "N", "", "", "")
        Dim rows() As System.Data.DataRow = tables.DataTable(LawViewDataListType.LawPGJomun).Select("DATE = '20261214'")
        Assert.Equal("기본", Assert.Single(rows)("JOMUN"))
    End Sub

    <Fact>
    Public Sub ArticlesTakingEffectOnTheSameDateShareOneRow()
        ' As LawPGUtilComWork reads "다만, 제3조의 개정규정은 2027년 1월 1일부터 시행하고, 제5조의 개정규정은 2027년 1월 1일부터 시행한다."
        Dim tables As New LawViewDataTable
        tables.AddRowLawPGEFDate("기본", "20261214", "Y", "ANC", "", "")
        tables.AddRowLawPGEFDate("제3조", "20270101", "N", "", "", "")
        tables.AddRowLawPGEFDate("제5조", "20270101", "N", "", "", "")
        Dim rows() As System.Data.DataRow = tables.DataTable(LawViewDataListType.LawPGJomun).Select("DATE = '20270101'")
        Assert.Equal("제3조,제5조", Assert.Single(rows)("JOMUN"))
    End Sub

End Class
