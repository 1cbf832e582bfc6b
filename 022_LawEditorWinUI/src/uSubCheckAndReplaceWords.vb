' Designer half of a DevExpress user control: it frees the designer's component container on
' dispose and holds the control's fields, including the HWP editors, the selected block text and
' the data rows.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uSubCheckAndReplaceWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not when disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so the base control still cleans up when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl

    Public LeHwpEdit As LEHwpEdit
    Public BlockText As String
    Private returnDr As DataRow
    Public FindDr As DataRow


#Region "사이즈 관련 변수 정의"

    Dim openHwp As Integer

#End Region


    Public LeHwpEditMain1 As LEHwpEdit


    Public sub_CheckWordsNew As uSubCheckWordsNew

    Private mMouseHitPoint As Point

End Class
