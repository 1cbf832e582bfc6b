' Hosts an HWP viewer for comparison results, keeping the parent form and workspace list it was
' built with. The constructor fixes the toolbar hidden, and updateHwpData reloads the document.
Imports LawEditor.FrameWork.HwpControl

Public Class uShowCompareResult
    Inherits System.Windows.Forms.UserControl

    Private ParentForm As System.Windows.Forms.Form
    Public workspaceDataList As Biz.Structure.View.LawViewMainList
    Public Sub New(ByVal ParentForm As System.Windows.Forms.Form, _
                   ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)

        '이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()

        hwpCompareResult_FormFix.UtilHwp.ShowToolBar = False

        Me.ParentForm = ParentForm
        Me.workspaceDataList = workspaceDataList
        LawUtilCom.LawFormInit(Me.Controls)
        hwpCompareResult_FormFix.UtilHwp.SetToolBar(UtilHwpCtrl.ToolBarType.ExtendAllowTool)
        ' Repeated after LawFormInit and SetToolBar, so the hidden state holds whatever those
        ' calls change.
        hwpCompareResult_FormFix.UtilHwp.ShowToolBar = False

    End Sub
    Public Sub updateHwpData(ByVal inHwpData As Object)
        hwpCompareResult_FormFix.UtilHwp.SetData(inHwpData, False)
        ' Paper width is reapplied after each SetData call.
        hwpCompareResult_FormFix.UtilHwp.SetHwpPaperWidth(297)
    End Sub

End Class
