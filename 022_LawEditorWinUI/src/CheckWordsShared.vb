Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com

''' <summary>
''' The term-check rules of uSubCheckWords, under the names by which the other check panels (Hanja,
''' spacing, terms, plain-language terms) call them.
''' </summary>
Friend Module CheckWordsShared

    ''' <summary>How short a hit the plain-language check skips, by the position of the method combo's item.</summary>
    Enum CmdValue
        All = CompareWordMethodType.AND
        ZeroSpace = CompareWordMethodType.BoundaryAND
        ZeroSpaceExcept = CompareWordMethodType.Phrase
    End Enum

    Class UtilEnum
        ''' <summary>
        ''' How the sentence examination matches a listed word, by the position of the method combo's
        ''' item (전체/3글자 이상(어절앞)/3글자 이상/2글자(어절앞)/2글자); NoEq has no item.
        ''' </summary>
        Enum em_MethodCD
            Eq
            Include
            OnlyEq
            SubfixWord
            StartWord
            NoEq
        End Enum
    End Class

    ''' <summary>The tab of a review panel that has only one.</summary>
    Enum LawReviewKindType
        SUBANALYZER_ALBUP
    End Enum

    ''' <summary>A rule word as a regular expression (pre-processing) or as its replacement pattern (post-processing, the default).</summary>
    Function ConvertRegex(ByVal BeforeWord As String, Optional ByVal BeforeAfterChk As Boolean = False) As String()
        Return uSubCheckWords.ConvertRegex(BeforeWord, BeforeAfterChk)
    End Function

    ''' <summary>The regular expression of a rule's condition: "if X in post sen" gives X's.</summary>
    Function ConvertIfRegEx(ByVal condition As String) As String
        Return ConvertRegex(condition, True)(0)
    End Function

    ''' <summary>
    ''' A rule word's [*name] (column 1), which ConvertRegex leaves in the pattern (column 2) as
    ''' "(*name)", becomes the group of words that Abbreviation.txt lists under the name, as the
    ''' panel's ChkAbbreviation gives it: 기타[*조사] is matched as 기타(은|는|...).
    ''' </summary>
    Sub ExpandAbbreviations(ByVal table As DataTable, ByVal chkAbbreviation As Func(Of String, String))
        For Each row As DataRow In table.Rows
            If row(1).ToString.Contains("[*") Then row(2) = Regex.Replace(row(2).ToString, "\(\*[^()]*\)", Function(m) chkAbbreviation("[" & m.Value.Substring(1, m.Length - 2) & "]"))
        Next
    End Sub

    Sub CreateFinalWord(ByVal tmpStr As String, ByVal resultStr As String, ByVal matchinWord As String, ByRef FinalAfterWord As String, ByVal WordArrIdx As Integer, ByRef WordArr As String())
        uSubCheckWords.CreateFinalWord(tmpStr, resultStr, matchinWord, FinalAfterWord, WordArrIdx, WordArr)
    End Sub

    Sub ChoiceTwoWord(ByRef FinalAfterWord As String)
        uSubCheckWords.ChoiceTwoWord(FinalAfterWord)
    End Sub

    Function CreateTable(ByVal table As DataTable) As DataTable
        Return uSubCheckWords.CreateTable(table)
    End Function

    ''' <summary>
    ''' Marks (column 13) the found words whose part (column 12, before "&amp;") is one of ParentPart,
    ''' the parts the draft revises, and returns them; the panels' lists have no primary key.
    ''' </summary>
    Function ChkFoundRow(ByVal table As DataTable, ByVal ParentPart As List(Of String)) As DataTable
        Dim found As DataTable = table.Clone
        For Each row As DataRow In table.Rows
            If ParentPart.Contains(row(12).ToString.Split("&"c)(0)) Then row(13) = True
            If row(13) = True Then found.ImportRow(row)
        Next
        Return found
    End Function

    ''' <summary>
    ''' Shows the replacements of a check panel's focused word (DR) in its candidate grid: the word
    ''' itself, checked, then each of its replacements (column 11, split at "/"), each in the words
    ''' around it. Shows the word's help, marks the word as seen and takes the checked candidate as
    ''' Replace_Word. Returns the candidates, in the layout of the panel's list (newTable).
    ''' </summary>
    Function ShowCandidates(ByVal DR As DataRow, ByVal newTable As DataTable, ByVal grid As DevExpress.XtraGrid.GridControl, ByVal help As DevExpress.XtraEditors.MemoEdit, ByRef Replace_Word As String) As DataTable
        If DR Is Nothing Then Return Nothing
        If DR(15) <> "변경완료" And DR(15) <> "통과" Then DR(15) = "확인완료"
        Dim rows As DataTable = newTable.Clone
        Dim word As String = DR(1).ToString.Trim
        Dim context As String = Regex.Match(DR(6).ToString, "(\S+\s+){0,3}\S*" & Regex.Escape(word) & "\S*(\s+\S+){0,3}").Value
        If context = "" Then context = word
        For Each candidate As String In (word & "/" & DR(11).ToString).Split("/"c)
            candidate = candidate.Trim
            If candidate = "" OrElse (rows.Rows.Count > 0 AndAlso candidate = word) Then Continue For
            Dim row As DataRow = rows.NewRow
            row(1) = context
            row(10) = DR(10)
            row(16) = context.Replace(word, candidate)
            row(17) = candidate
            row(18) = rows.Rows.Count = 0
            rows.Rows.Add(row)
        Next
        grid.DataSource = rows
        Replace_Word = word
        help.Text = DR(16).ToString
        Return rows
    End Function

End Module
