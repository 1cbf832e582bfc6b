' Both steps are empty, as in AllRevisionTest, so a run only copies the four documents out of the
' view and back.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff

Public Class PGTest
    Inherits TestManager

    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.AzData = AzData
    End Sub


    Friend Overrides Sub AzTestProcess()

    End Sub


    Friend Overrides Sub ErrorProcess()

    End Sub

End Class
