' Declares the disposal logic, designer container, two layout spacer items and shared state fields
' (an HWP editor reference, HWP data text, word strings and a mouse point) for one part of a
' DevExpress user control.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports LawEditor.Util
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Diff

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on explicit disposal, and only if the designer
        ' created it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case, so the control's own resources are released even
        ' without components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem

    Public HwpCtrl As LEHwpEdit

    Public Property HwpData As String

    Dim Replace_Word As String
    Public sTxt As String
    ''' <summary>
    ''' Point is a structure, so this holds (0,0) until assigned.
    ''' </summary>
    Private mMouseHitPoint As Point

End Class
