' Designer part of a user control: it declares the layout items, a label and a button, holds
' private fields for a LawViewMainList, a list of LawViewMainLawDataSub, a TextCorrectUtil and a
' DataTable, and releases the designer's components on disposal.
#Region "Imports"

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

#End Region

#Region "LawEditor.WinUI"
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only when a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Putting base disposal in Finally makes it run even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_more As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem

#Region "Class Variables"

    Private workspaceDataList As LawViewMainList
    Private gv_atFmAttachList As List(Of LawViewMainLawDataSub)
    Private textCorrUtil As TextCorrectUtil
    Private gv_checkErrorList_all As DataTable

#End Region

End Class
#End Region
