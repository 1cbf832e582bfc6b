' Declares one title check that takes a string and returns a list of error data.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Public Interface CheckTitleUtil

    ''' <summary>タイトルチェック</summary>
    Function Check(ByVal sData As String) As List(Of ErrorCollectData)

End Interface
