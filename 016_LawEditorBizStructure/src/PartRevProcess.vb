''' <summary>
''' Revision process for partial revisions; its coloring override leaves the document unchanged.
''' </summary>
Public Class PartRevProcess
    Inherits RevProcessManager

    Public Overrides Sub coloring(ByRef hwpCtrl As FrameWork.HwpControl.LEHwpEdit, ByVal sMainContType As FrameWork.Com.LawWorkDetType, revPart As RevCommandPart, ByRef nDelCnt As Integer)

    End Sub

End Class
