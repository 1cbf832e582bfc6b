' Analyzer test contract: an AnalyzerData property plus one execution method.
Imports LawEditor.FrameWork.Com
''' <summary>
''' Test
''' </summary>
Public Interface TestBase

    Property AzData() As AnalyzerData
    Sub AzTestExec()

End Interface
