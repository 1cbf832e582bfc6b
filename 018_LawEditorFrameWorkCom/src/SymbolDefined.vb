''' <summary>
''' Collects character tables for text parsing as Shared ReadOnly arrays and strings in a sealed
''' class. The tables cover bracket pairs in several subsets, box-drawing variants, separators,
''' quote replacements, bullet marks and line-break sequences. The bracket tables keep the opener in
''' column 0 and the closer in column 1, and the single OPEN and CLOSE arrays share indices with
''' BRACE_PAIR_GROUP_DEF.
''' </summary>
Public NotInheritable Class SymbolDefined

#Region "[BRACE_PAIR SEP]"
    ''' <summary>
    ''' Four rows. In the last row the ASCII double quote serves as both opener and closer, so
    ''' direction cannot be told from that character alone.
    ''' </summary>
    Public Shared ReadOnly BRACE_PAIR_SEP(,) As String = {
                                                    {"「", "」"}, _
                                                    {"↘", "↙"}, _
                                                    {ChrW(&H201C), ChrW(&H201D)}, _
                                                    {"""", """"} _
                                                    }

#End Region

#Region "[BRACE_PAIR]"
    ''' <summary>
    ''' Nine rows. It includes the first three pairs of BRACE_PAIR_SEP but not the straight double
    ''' quote.
    ''' </summary>
    Public Shared ReadOnly BRACE_PAIR_GROUP(,) As String = {
                                                    {"(", ")"}, _
                                                    {"「", "」"}, _
                                                    {"<", ">"}, _
                                                    {"[", "]"}, _
                                                    {"↘", "↙"}, _
                                                    {"{", "}"}, _
                                                    {ChrW(&H201C), ChrW(&H201D)}, _
                                                    {Chr(-24144), Chr(-24143)}, _
                                                    {"‘", "’"} _
                                                    }

#End Region

#Region "[BRACE_PAIR SKIP_JOSA]"
    ''' <summary>
    ''' A two-row subset holding only parentheses and square brackets.
    ''' </summary>
    Public Shared ReadOnly BRACE_PAIR_GROUP_SKIP_JOSA(,) As String = {{"(", ")"}, {"[", "]"}}

#End Region

#Region "[BRACE_PAIR DEFINITION]"
    ''' <summary>
    ''' Eight rows: BRACE_PAIR_GROUP without the ↘↙ pair, with the curly double quotes placed before
    ''' the braces.
    ''' </summary>
    Public Shared ReadOnly BRACE_PAIR_GROUP_DEF(,) As String = {
                                                    {"(", ")"}, _
                                                    {"「", "」"}, _
                                                    {"<", ">"}, _
                                                    {"[", "]"}, _
                                                    {ChrW(&H201C), ChrW(&H201D)}, _
                                                    {"{", "}"}, _
                                                    {Chr(-24144), Chr(-24143)}, _
                                                    {"‘", "’"} _
                                                    }

    ''' <summary>
    ''' OPEN(i) and CLOSE(i) are the two columns of BRACE_PAIR_GROUP_DEF row i; for example, index 4
    ''' gives ChrW(&amp;H201C) and ChrW(&amp;H201D). All three must change together to stay aligned.
    ''' </summary>
    Public Shared ReadOnly BRACE_PAIR_SINGLE_OPEN() As String = {"(", "「", "<", "[", ChrW(&H201C), "{", Chr(-24144), "‘"}
    Public Shared ReadOnly BRACE_PAIR_SINGLE_CLOSE() As String = {")", "」", ">", "]", ChrW(&H201D), "}", Chr(-24143), "’"}

#End Region

#Region "[TEXT TABLE SYMBOL LIST]"
    '┌ └ ┐ ┘ ├ ┤ ┬ ┴ ┼ ─ │ ┌ └ └ ├ ┼ │(line draw symbol)    

    Public Shared ReadOnly TEXT_TABLE_SYMBOL_LIST(,) As String = {
        {"┌", "┏", "┎"}, _
        {"┐", "┓", "┒"}, _
        {"└", "┗", "┖"}, _
        {"┘", "┛", "┚"}, _
        {"├", "┣", "┠"}, _
        {"┤", "┫", "┨"}, _
        {"┴", "┻", "┸"}, _
        {"┬", "┳", "┰"}, _
        {"┼", "╋", "╂"}, _
        {"─", "━", "─"}, _
        {"│", "┃", "│"}}

#End Region

#Region "[SYMBOL CONNECT SEP]"
    Public Shared ReadOnly SYMBOL_CONNECT_SEP() As String = {"=", ":", ";", "-", "."}

#End Region

#Region "[SYMBOL REPLACE PARE]"
    Public Shared ReadOnly SYMBOL_REPLACE_PARE(,) As String = {
        {Chr(-24143), """"}, _
        {Chr(-24144), """"}, _
        {Chr(-24145), "'"}, _
        {Chr(-24146), "'"} _
        }

#End Region

#Region "TABLE HEADER INDEX"
    ''' <summary>
    ''' Sixteen bullet and mark symbols.
    ''' </summary>
    Public Shared ReadOnly TABLE_HEADER_INDEX_REMOVAL() As String = {"○", "●", "◎", "□", "■", "◇", "◆", "☆", "★", "▷", "▶", "♤", "♠", "⊙", "◈", "▣"}
#End Region

#Region "PlainText Spliter"

    ''' <summary>
    ''' One string used as a set of single characters: space, straight quotes, punctuation and each
    ''' bracket character. Here &amp; and + both concatenate, because every operand is a String.
    ''' </summary>
    Public Shared ReadOnly PLAINTEXT_SPLIT_SYMBOL_TEXT As String = " " & """" & "',.:()「」<>[]{}" & ChrW(&H201C) & ChrW(&H201D) + Chr(-24144) + Chr(-24143) + "‘’"

    Public Shared ReadOnly EMPLOYEE_COMPARE_TABLE_BLANK As String = "ㆍ"

#End Region

    ''' <summary>
    ''' vbCrLf comes before vbCr and vbLf, so that when String.Split receives this array, a CR LF
    ''' pair splits once rather than leaving an empty piece between CR and LF.
    ''' </summary>
    Public Shared ReadOnly NEWLINE_SEPERATE_SYMBOL As String() = {vbCrLf, vbCr, vbLf}

End Class
