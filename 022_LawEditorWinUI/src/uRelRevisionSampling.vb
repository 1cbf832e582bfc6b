' Declares the designer-managed parts of a DevExpress user control: a tab control with two pages,
' grids with their views, columns and hyperlink editors, command buttons, a text box and a combo
' box. It also holds a grid check-mark selection helper and a saved mouse point. Dispose releases
' the components container, then lets the base control dispose itself.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure.DataType
Imports LawEditor.FrameWork.Com.DataBase
Imports LawEditor.Biz.DataType
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Diff
Imports DevExpress.XtraEditors
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com.Message
Imports LawEditor.Util.Com
Imports Newtonsoft.Json
Imports System.Web
Imports Newtonsoft.Json.Linq

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uRelRevisionSampling
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from anywhere in the assembly, and WithEvents means
    ''' any handler bound with a Handles clause follows the field if a new instance is assigned to
    ''' it.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LawBtnLwSampling As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnAdd As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnRevWordSampling As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnRevisionLwResolve As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GrdCur_Rev_Word As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' Hyperlink editors are repository items that grid columns can use to draw and edit their
    ''' cells as clickable links instead of plain text.
    ''' </summary>
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents TabReMake As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents Sampling As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents List As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grd_otherLawList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_otherLawList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LawADWrite As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_moveToBody As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnAddd As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnDown As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtnUp As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TxtOPM_OMList As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btnAllExec As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnDel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LawBtn1 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnExec As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents col_type As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cb_lawTypeList As DevExpress.XtraEditors.ComboBoxEdit

    ''' <summary>
    ''' Declared without New, so it stays Nothing until an instance is assigned, and any use before
    ''' then throws.
    ''' </summary>
    Dim gridCheckMarksSelection As GridCheckMarksSelection  '2010-10-29 법령해석 사례 2건 다중 선택 수정
    ''' <summary>
    ''' Point is a structure, so until it is set this holds (0, 0) rather than Nothing.
    ''' </summary>
    Dim mMouseHitPoint As Point                             '2010-12-10 커서 자리에서의 사례 체크 해제

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is False when the call comes from the finalizer, where other managed
        ' objects must not be touched, and components can be Nothing when the control has no
        ' non-visual components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so the base control always releases its own resources, even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub
End Class
