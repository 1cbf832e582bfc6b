Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

''' <summary>
''' Forwardbase
''' </summary>
Public Interface ForwardBase
    ''' <summary>
    ''' StructCreate
    ''' </summary>
    Sub StructCreate()
    ''' <summary>
    ''' StructDataPrint
    ''' </summary>
    Sub StructDataPrint()
    ''' <summary>
    ''' StructDataDiff
    ''' </summary>
    Sub StructDataDiff()
    ''' <summary>
    ''' DataEtcProcess
    ''' </summary>
    Sub DataEtcProcess()
End Interface

''' <summary>
''' Contract for an analyzer process. The three properties carry its data: AnalyzerData, the
''' workspace list and one law's data. AnalyzerExec performs the run.
''' </summary>
Public Interface ProcessBase
    Property AzData() As AnalyzerData

    Property AzWSDL() As LawViewMainList
    Property AzLVML() As LawViewMainLawData
    Sub AnalyzerExec()
End Interface
