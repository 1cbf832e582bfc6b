''' <summary>
''' Declares a single parameterless method that starts the analyzer work in implementing classes.
''' </summary>
Public Interface LawFileAnalyzerUtil
    Sub AnalyzerWorkStart()
End Interface
