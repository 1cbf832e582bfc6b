' Declares the designer part of a DevExpress user control, with disposal of its component
' container, three LawBtn buttons and a panel bound WithEvents, and fields that hold an editor
' reference and text state.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.XtraRichEdit
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars

''' <summary>
''' Partial Class uSubCheckHanja
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are disposed only on an explicit Dispose call, and only if the
        ' container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the control's own resources are released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers whenever these fields are assigned.
    ''' </summary>
    Friend WithEvents LbtnReplaceWord As FrameWork.Com.LawBtn
    Friend WithEvents LbtnRestoreWord As FrameWork.Com.LawBtn
    Friend WithEvents pnlRestore As System.Windows.Forms.Panel
    Friend WithEvents LbtnNext As FrameWork.Com.LawBtn

#Region "변수선언"

    Public HwpCtrl As LEHwpEdit
    Public Property HwpData As String

    Private Replace_Word As String
    Public sTxt As String

    Private mMouseHitPoint As Point

    ''' <summary>
    ''' A class-level Dim is Private and starts as False.
    ''' </summary>
    Dim bChk As Boolean

    Private InsertSelectTable As DataTable

#End Region

End Class
