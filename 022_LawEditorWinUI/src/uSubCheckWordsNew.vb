' Declares the designer-managed half of a DevExpress user control: its layout groups, a help memo,
' two panels and five custom buttons. It also holds fields for an editor control, text and
' selection state. Dispose releases the designer's component container before handing off to the
' base control's cleanup.
Imports System.Runtime.InteropServices
Imports LawEditor.Biz.Structure.View
Imports Newtonsoft
Imports Newtonsoft.Json
Imports LawEditor.Util
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Analyzer
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call passes disposing as True, and components stays Nothing
        ' when the designer added no non-visual components, so this check avoids a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the base control's cleanup happens whether or not
        ' the container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class bind to these controls'
    ''' events.
    ''' </summary>
    Private WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutControlGroup10 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents txtHelpText As DevExpress.XtraEditors.MemoEdit
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents pnlRestore As System.Windows.Forms.Panel
    Private WithEvents LbtnReplaceWord As LawEditor.FrameWork.Com.LawBtn
    Private WithEvents LbtnReplaceWordAll As LawEditor.FrameWork.Com.LawBtn
    Private WithEvents LbtnRestoreWord As LawEditor.FrameWork.Com.LawBtn
    Private WithEvents LbtnNext As LawEditor.FrameWork.Com.LawBtn
    Private WithEvents LawBtnSearch As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem

    ''' <summary>
    ''' HwpCtrl and sTxt are public fields that outside code can assign directly, and the
    ''' reference-type fields here start as Nothing until assigned.
    ''' </summary>
    Public HwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Dim Replace_Word As String
    Public sTxt As String

    ''' <summary>
    ''' This auto-implemented property gets a generated backing field, and its value starts as
    ''' Nothing.
    ''' </summary>
    Public Property HwpData As String

    ''' <summary>
    ''' Value-type fields start at their defaults, so mMouseHitPoint is (0,0) and bChk is False.
    ''' </summary>
    Private mMouseHitPoint As Point
    Private bChk As Boolean
    Private InsertSelectTable As System.Data.DataTable
End Class
