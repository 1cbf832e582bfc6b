' Runs no analysis and shades nothing, because both overrides are empty, so a run only copies the
' four documents out and back.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Public Class AllRevisionTest
    Inherits TestManager


    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.AzData = AzData
    End Sub

    Friend Overrides Sub AzTestProcess()

    End Sub


    Friend Overrides Sub ErrorProcess()

    End Sub


End Class
