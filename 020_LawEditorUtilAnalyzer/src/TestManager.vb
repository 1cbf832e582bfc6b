' Base class that runs one analysis test in a fixed order. AzTestExec copies the four documents of
' the current law data into AzData, calls AzTestProcess and then ErrorProcess, and writes the four
' documents back, so subclasses edit the Hwp fields of AzData rather than the view. AzData must be
' set before AzTestExec runs, as every subclass constructor does.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com


Public MustInherit Class TestManager
    Implements TestBase


    Private _AzData As AnalyzerData

    Public Property AzData() As AnalyzerData Implements TestBase.AzData
        Get
            Return _AzData
        End Get
        Set(ByVal value As AnalyzerData)
            _AzData = value
        End Set
    End Property

    Public Sub AzTestExec() Implements TestBase.AzTestExec

        Dim ViewMainLawData As LawViewMainLawDataSub = _
                        AzData.ViewMainLawData.LawViewLawSubUtil().GetLawData()

        AzData.HwpCurHwpData = ViewMainLawData.LawViewHwpData(LawWorkDetType.CurLaw).HwpData
        AzData.HwpRevHwpData = ViewMainLawData.LawViewHwpData(LawWorkDetType.RevLaw).HwpData
        AzData.HwpRevContHwpData = ViewMainLawData.LawViewHwpData(LawWorkDetType.RevContLaw).HwpData
        AzData.HwpNewOrgHwpData = ViewMainLawData.LawViewHwpData(LawWorkDetType.NewOrgLaw).HwpData

        AzTestProcess()
        ' ErrorProcess follows AzTestProcess because it shades the error rows that AzTestProcess
        ' adds.
        ErrorProcess()

        ' Fields a subclass did not change are written back as they were copied in.
        ViewMainLawData.LawViewHwpData(LawWorkDetType.CurLaw).HwpData = AzData.HwpCurHwpData
        ViewMainLawData.LawViewHwpData(LawWorkDetType.RevLaw).HwpData = AzData.HwpRevHwpData
        ViewMainLawData.LawViewHwpData(LawWorkDetType.RevContLaw).HwpData = AzData.HwpRevContHwpData
        ViewMainLawData.LawViewHwpData(LawWorkDetType.NewOrgLaw).HwpData = AzData.HwpNewOrgHwpData

    End Sub


    Friend MustOverride Sub AzTestProcess()
    Friend MustOverride Sub ErrorProcess()


End Class
