' Sets up a menu user control. The constructor hides every group returned by GetMenuGroupList,
' docks the quick-menu area, calls SetMenuType, and then walks the whole control tree to restyle
' menu groups, buttons, labels and flow panels. The Resize handler is attached only when the
' control loads. Clicks from bar items and from buttons both end in the single OnMenuClick event.
' Assigning workspaceDataList also clears the bMenuLawPG flag.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.Com

Partial Public Class uMainMenu
    Inherits XtraUserControl

    Public Sub New()
        Me.InitializeComponent()
        Dim oLst As List(Of MenuGroupControl) = GetMenuGroupList()
        ' Each group returned here starts hidden, before SetMenuType runs.
        For Each oItem In oLst
            oItem.Visible = False
        Next
        Me.bg_quickMenu.Dock = DockStyle.Fill
        SetMenuType()
        ' This runs after docking and SetMenuType, so it styles the control tree as it stands at
        ' that point.
        LawFormInit(Me.Controls)
        Me.Bar1.Appearance.BackColor = Color.FromArgb(168, 198, 221)

        '생성위치 상향 조정
        Me.stLoginNm.Caption = ""
        Me.menu_barPoll.Visibility = BarItemVisibility.Never

    End Sub
#Region "프로퍼티 정의"
    Private bMenuLawPG As Boolean = False

    Public Property workspaceDataList() As LawViewMainList
        Get
            Return Me._workspaceDataList
        End Get
        Set(ByVal value As LawViewMainList)
            Me._workspaceDataList = value
            ' Replacing the workspace list always sets the flag back to False, whatever it was.
            Me.bMenuLawPG = False
        End Set
    End Property
#End Region
    Private _bBtnViewShort As Boolean = False 'False 이면 최초 로딩되는 상태임
    Private GrdMoveIndex As Int32 = 1

    ' ★★★★★★ 메뉴 클릭 이벤트  ★★★★★★★ 
    ' ★★★★★★ 메뉴 클릭 이벤트  ★★★★★★★ 
    ' ★★★★★★ 메뉴 클릭 이벤트  ★★★★★★★ 
    ' ★★★★★★ 메뉴 클릭 이벤트  ★★★★★★★ 
#Region "메뉴 클릭 이벤트"


#End Region

    ' ★★★★★★ 메뉴 동적 생성 ★★★★★★★ 
    ' ★★★★★★ 메뉴 동적 생성 ★★★★★★★ 
    ' ★★★★★★ 메뉴 동적 생성 ★★★★★★★ 
    ' ★★★★★★ 메뉴 동적 생성 ★★★★★★★ 
    Private Sub uMainMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The handler is attached at Load rather than in the constructor. Resizes caused by
        ' InitializeComponent or by the docking above therefore do not reach uMainMenu_Resize.
        AddHandler Me.Resize, AddressOf uMainMenu_Resize
    End Sub

    ' ★★★★★★ 메뉴 사이즈 동적 조정 ★★★★★★★ 
    ' ★★★★★★ 메뉴 사이즈 동적 조정 ★★★★★★★ 
    ' ★★★★★★ 메뉴 사이즈 동적 조정 ★★★★★★★ 
    ' ★★★★★★ 메뉴 사이즈 동적 조정 ★★★★★★★ 
    ' 새로운 메뉴 추가시 폰트 사이즈 조절 하여 원하는 위치로 조정
    Public Sub LawFormInit(ByVal controls As  _
                           Control.ControlCollection)

        For Each ctrl As Control In controls
            Dim sType As String = ctrl.GetType.ToString
            ' Types are matched by their full name as a string. This is an exact match, so a
            ' subclass of MenuGroupControl or SimpleButton gets none of these settings.
            If sType = GetType(MenuGroupControl).ToString Then

                CType(ctrl, MenuGroupControl).BackColor = Color.Transparent
                CType(ctrl, MenuGroupControl).LookAndFeel.Style = LookAndFeelStyle.Office2003

                CType(ctrl, MenuGroupControl).LookAndFeel.UseDefaultLookAndFeel = False
                CType(ctrl, MenuGroupControl).BorderStyle = BorderStyles.NoBorder
                CType(ctrl, MenuGroupControl).Appearance.Font = New Font("굴림", 9.0!)

                ' This loop sets fonts only on the group's direct children. The recursive call at
                ' the end of the loop visits those same children again.
                For Each o As Object In CType(ctrl, MenuGroupControl).Controls
                    Dim childType As String = o.GetType.ToString
                    If childType = GetType(SimpleButton).ToString Then
                        CType(o, SimpleButton).Font = New Font("굴림", 5.0!)
                    ElseIf childType = GetType(LabelControl).ToString Then
                        CType(o, LabelControl).Font = New Font("굴림", 5.0!)
                    ElseIf childType = GetType(BarButtonItem).ToString Then
                        CType(o, BarButtonItem).Appearance.Font = New Font("굴림", 9.0!)
                    ElseIf childType = GetType(BarSubItem).ToString Then
                        CType(o, BarSubItem).Appearance.Font = New Font("굴림", 9.0!)
                    ElseIf childType = GetType(DropDownButton).ToString Then
                        CType(o, DropDownButton).Appearance.Font = New Font("굴림", 5.0!)
                    End If
                Next

            ElseIf sType = GetType(SimpleButton).ToString Then
                CType(ctrl, BaseButton).BackColor = Color.Transparent
                ' A button with a blank tooltip falls back to showing its own text as the tooltip.
                If CType(ctrl, BaseControl).ToolTip.Trim() = "" Then
                    CType(ctrl, BaseControl).ToolTip = CType(ctrl, SimpleButton).Text
                End If
                CType(ctrl, BaseStyleControl).Font = New Font("굴림", 9.0!)
            ElseIf sType = GetType(LabelControl).ToString Then
                ' The label's text is removed. It is redrawn as a solid dark gray vertical line,
                ' padded 5 pixels at top and bottom, so it acts as a separator.
                CType(ctrl, LabelControl).Text = ""
                CType(ctrl, BaseControl).BorderStyle = BorderStyles.NoBorder
                CType(ctrl, BaseControl).LookAndFeel.UseDefaultLookAndFeel = False
                CType(ctrl, LabelControl).LineLocation = LineLocation.Bottom
                CType(ctrl, LabelControl).LineStyle = Drawing2D.DashStyle.Solid
                CType(ctrl, LabelControl).LineOrientation = LabelLineOrientation.Vertical
                CType(ctrl, LabelControl).LineColor = Color.DarkGray
                CType(ctrl, LabelControl).LineVisible = True
                CType(ctrl, LabelControl).Padding = New Padding(0, 5, 0, 5)
                CType(ctrl, BaseStyleControl).Font = New Font("굴림", 9.0!)
            ElseIf sType = GetType(FlowLayoutPanel).ToString Then
                CType(ctrl, FlowLayoutPanel).BackColor = Color.Transparent
                CType(ctrl, FlowLayoutPanel).Font = New Font("굴림", 9.0!)
            End If

            ' Recursion reaches every nested container, so the depth of calls equals the depth of
            ' control nesting.
            If ctrl.Controls.Count > 0 Then
                LawFormInit(ctrl.Controls)
            End If

        Next

    End Sub
#Region "멀티 이벤트 처리"
    '버튼 클릭.
    Private Sub btnBar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        ' A new button is built for each click and is never added to a form. It carries the bar
        ' item's Name and Tag, so OnMenuClick subscribers can read a bar click the same way as a
        ' button click.
        Dim btn As DevExpress.XtraEditors.SimpleButton = New DevExpress.XtraEditors.SimpleButton
        btn.Name = e.Item.Name
        btn.Tag = e.Item.Tag
        RaiseEvent OnMenuClick(btn)
    End Sub

    Private Sub btnMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Unlike bar items, the original button is passed on unchanged as the sender.
        RaiseEvent OnMenuClick(sender)
    End Sub

#End Region

End Class
