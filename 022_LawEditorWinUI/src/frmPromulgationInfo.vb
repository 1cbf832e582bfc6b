' Declares part of a DevExpress form class: control fields held for the form and a Dispose
' override that releases the form's component container before the base form disposes itself.
Imports System.Data.OleDb
Imports System.Windows.Forms.Control
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com
Imports LawEditor.Util.Analyzer
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' frmPromulgationInfo - UI - 공포 & 연혁 화면
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose only the container when called with disposing True, since that path frees
        ' managed objects; the Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form's own window resources are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and Friend
    ''' opens them to other code in the same assembly.
    ''' </summary>
    Friend WithEvents PanelLawInfo4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TextLawNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridLinkageColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridLinkageColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridLinkageColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btnPromulgationAdd As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TextEdit

End Class
