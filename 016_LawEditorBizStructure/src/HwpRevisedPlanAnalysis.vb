''' <summary>
''' The base HwpRevisedPlanLawAnalysis derives from; it holds nothing of its own.
''' </summary>
Public MustInherit Class HwpRevisedPlanAnalysis
End Class
