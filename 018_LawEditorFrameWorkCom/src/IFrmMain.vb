''' <summary>
''' Lets shared code set and read the editor's HWP load and save state, run menu commands and
''' ask for 관보 documents without referencing the main form.
''' </summary>
Public Interface IFrmMain


    Sub ChangeHWPWorkStatus(ByVal status As HWPWorkType)

    Function GetHWPWorkStatus() As HWPWorkType

    Sub RequestedMakeGwanbo(ByVal obj As IGwanbo)

    Sub RequestBatchGwanboLocal()

    Sub RequestBatchGwanbo(ByVal colObj As Dictionary(Of String, IGwanbo))

    Sub updateToForceMove(ByVal moveEventType As LawMenuEventType, Optional ByVal revAreaType As LawMenuEventType = Nothing, Optional ByVal target_desc As String = "")

    Sub RevExec(ByVal LawMenuType As LawMenuEventType)

    Function MenuProcess(ByVal LawMenuType As LawMenuEventType) As Boolean

End Interface
