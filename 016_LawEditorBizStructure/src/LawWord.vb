''' <summary>
''' A word found between two revision markers (LawUtil.getRevContWordList): the word and its
''' offset in the text without the markers.
''' </summary>
Public Class LawWord
    Public Property m_word As String
    Public Property m_posi As Integer
End Class
