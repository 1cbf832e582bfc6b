''' <summary>
''' Lets shared code set and read the editor's HWP load and save state without referencing the
''' main form.
''' </summary>
Public Interface IFrmMain


    Sub ChangeHWPWorkStatus(ByVal status As HWPWorkType)

    Function GetHWPWorkStatus() As HWPWorkType

End Interface
