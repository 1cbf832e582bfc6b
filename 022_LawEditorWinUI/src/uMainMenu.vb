' Declares the menu user control, a DevExpress XtraUserControl, as a designer-generated partial
' class. It holds references to its buttons, bar items, popup menus, labels, layout panels and
' menu groups, four public events that outside code can subscribe to, and two private fields of
' state.
Imports DevExpress.XtraTreeList.Nodes
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer
Imports System.Windows.Forms
Imports LawEditor.FrameWork.File
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.Analyzer
Imports LawEditor.Biz.Structure.Part.Analyzer
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Configuration
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Each control is declared WithEvents so that Handles clauses in the class can bind to its
    ''' events. Assigning a new instance to one of these fields moves those handlers onto the new
    ''' control. Friend access lets code in the same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents barBtnLoadADAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barBtnLoadADRecent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MenuGroupControl1 As WinUI.MenuGroupControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FlowLayoutPanel32 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnLawPgAnalyzeInfo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnProcessPGAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pmForceToMove As DevExpress.XtraBars.PopupMenu
    Friend WithEvents pmUpdateToMove As DevExpress.XtraBars.PopupMenu
    Friend WithEvents pmForceToExchange As DevExpress.XtraBars.PopupMenu
    ''' <summary>
    ''' A DropDownButton differs from the SimpleButton fields here in that it can show an attached
    ''' drop-down, such as a PopupMenu, besides raising its normal click.
    ''' </summary>
    Friend WithEvents btnForceExchange As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents btnForceMoveTo As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents btnUpdateMoveFrom As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents btnUpdateToDelete As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents pmUpdateToDelete As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnPmRangeTitleEtc As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnConvertPlanToGov As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnConvertPlanToAssC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnConvertPlanToCou As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents menu_pastDateCalculator As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSearchReferInfo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents menu_barSetCommandInfo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menu_barSearchBeReferOtherLaw As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menu_barSearchCommand As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menu_barSearchAD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menu_barRelTaIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents menu_relTaIndexPop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnConvertPlanToAssG As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents menu_barLmStsOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuViewAncDoc As WinUI.MenuGroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents menu_barCheckJoContents As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menu_barCheckReferences As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSearchDetail As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents menu_barOrdinGuide As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPgDocBatch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents mnuViewAutoDoc As WinUI.MenuGroupControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FlowLayoutPanel6 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MenuGroupControl2 As WinUI.MenuGroupControl
    Friend WithEvents btnDocCompare As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FlowLayoutPanel8 As System.Windows.Forms.FlowLayoutPanel

    ''' <summary>
    ''' As a reference field this is Nothing until something assigns it, so any code that reads it
    ''' has to run after that assignment.
    ''' </summary>
    Private _workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Each event takes its signature from its named delegate type. Subscribers attach with
    ''' AddHandler or Handles, and raising an event that has no subscribers does nothing.
    ''' </summary>
    Public Event OnMenuClick As OnMenuClickEventHandler
    Public Event OnMenuShowDropDownItemClick As OnMenuShowDropDownItemClickEventHandler
    Public Event OnMenuShowDropDownControl As OnMenuShowDropDownControlEventHandler
    Public Event OnMenuLawHwpWidthChange As OnMenuLawHwpWidthChangeEventHandler

    ''' <summary>
    ''' Dim at class level declares a Private instance field, and as an Integer it starts at zero
    ''' until code assigns it.
    ''' </summary>
    Dim _nTotWidth As Integer

End Class
