''' <summary>
''' Bundles a DevExpress layout group and splitter item with an LEHwpEdit editor, a uLawEditorSub
''' control and a LawWorkDetType value.
''' </summary>
Public Class StLayoutGroupItem
    Public ParentLayoutGroup As DevExpress.XtraLayout.LayoutControlGroup
    Public ParentSplitterItem As DevExpress.XtraLayout.SplitterItem
    Public LeHwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Public Property lawWorkDetType As FrameWork.Com.LawWorkDetType
    Public LawWorkControl As uLawEditorSub

End Class
