''' <summary>
''' Builds a button menu from a DataTable bound to the TreeButtonMenu TreeList. The constructor sets
''' the title flag, then Load styles the tree, defines the columns, binds the table and fills it
''' with fixed rows through addButton. Top-level rows are keyed by a RevionPlanContextType value,
''' and child rows point to them through ParentID. Clicking the 표지 row's TitleCheckBox cell flips
''' DocTitleExist and swaps that row's image. Clicking any other cell logs the row and passes its
''' DocList, DocPara and DocPos to DocMoveTo. Expanding or collapsing sets a flag so that the click
''' that caused it is skipped.
''' </summary>
Public Class frmTestBtnMenu
    Dim TreeListDatas As New DataTable
    Dim emptyEditor As DevExpress.XtraEditors.Repository.RepositoryItem
    Dim DocCheckImg As Bitmap
    Dim _DocTitleExist As Boolean
    Public Property DocTitleExist() As Boolean
        Get
            Return _DocTitleExist
        End Get
        Set(ByVal value As Boolean)
            _DocTitleExist = value
            ' The setter keeps DocCheckImg in step with the flag: False selects 체크박스_1 and True
            ' selects 체크박스_2, so reading the image always reflects the current value.
            If value = False Then
                DocCheckImg = My.Resources.체크박스_1
            Else
                DocCheckImg = My.Resources.체크박스_2
            End If
        End Set
    End Property

    Public Sub New(Optional ByVal isTitleExist As Boolean = False)
        InitializeComponent()
        ' Assigns through the property rather than the field, so DocCheckImg is already set when
        ' Load builds the 표지 row, which copies that image.
        DocTitleExist = isTitleExist
    End Sub

    Private Sub frmTestBtnMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: emptyEditor must be registered, and the columns must exist and be
        ' bound, before setTmpData adds rows.
        LoadTreeList()
        LoadData()
        setTmpData()
    End Sub

    Private Sub LoadTreeList()
        ' A bare RepositoryItem that CustomNodeCellEdit hands to TitleCheckBox cells outside the
        ' 표지 row. It is added to RepositoryItems so the tree owns it.
        emptyEditor = New DevExpress.XtraEditors.Repository.RepositoryItem
        TreeButtonMenu.RepositoryItems.Add(emptyEditor)
        TreeButtonMenu.RowHeight = 40
        ' RGB returns an OLE color integer, which FromOle converts to a Color. The row background
        ' and the empty background match, so no band shows below the last row.
        TreeButtonMenu.Appearance.Row.BackColor = ColorTranslator.FromOle(RGB(246, 249, 252))
        TreeButtonMenu.Appearance.Empty.BackColor = ColorTranslator.FromOle(RGB(246, 249, 252))
        TreeButtonMenu.Appearance.FocusedRow.BackColor = ColorTranslator.FromOle(RGB(194, 224, 255))
        TreeButtonMenu.Appearance.FocusedRow.BorderColor = ColorTranslator.FromOle(RGB(51, 153, 255))
        TreeButtonMenu.OptionsView.ShowColumns = False
        TreeButtonMenu.OptionsView.ShowIndicator = False
        TreeButtonMenu.OptionsView.ShowVertLines = False
        TreeButtonMenu.OptionsView.ShowHorzLines = False
        TreeButtonMenu.OptionsBehavior.AutoNodeHeight = True
        TreeButtonMenu.OptionsBehavior.ImmediateEditor = True
        CheckImageEditor.PictureAlignment = ContentAlignment.MiddleLeft
    End Sub

    Private Sub LoadData()
        TreeListDatas.Columns.Add("ID", GetType(LawEditor.FrameWork.Com.RevionPlanContextType))
        TreeListDatas.Columns.Add("ParentID", GetType(LawEditor.FrameWork.Com.RevionPlanContextType))
        TreeListDatas.Columns.Add("IconBox", GetType(Bitmap))
        TreeListDatas.Columns.Add("ButtonName", GetType(String))
        TreeListDatas.Columns.Add("TitleCheckBox", GetType(Bitmap))
        TreeListDatas.Columns.Add("DocList", GetType(Integer))
        TreeListDatas.Columns.Add("DocPara", GetType(Integer))
        TreeListDatas.Columns.Add("DocPos", GetType(Integer))
        ' Binding an empty table is fine, because rows added later through addButton appear
        ' through the binding.
        TreeButtonMenu.DataSource = TreeListDatas
    End Sub

    Private Sub setTmpData()
        ' The 표지 row must be added first, because the click handler updates its image through
        ' Rows(0).
        addButton(False, LawEditor.FrameWork.Com.RevionPlanContextType._표지, "표      지", 0, 0, 0)
        addButton(False, LawEditor.FrameWork.Com.RevionPlanContextType._제개정이유, "제ㆍ개정이유 " & ControlChars.NewLine & "및 주요내용", 0, 0, 0)
        ' Child rows get the section's value as ParentID, so these two rows sit under the _제개정이유
        ' row added just above.
        addButton(True, LawEditor.FrameWork.Com.RevionPlanContextType._제개정이유, "개정이유", 0, 0, 0)
        addButton(True, LawEditor.FrameWork.Com.RevionPlanContextType._제개정이유, "주요내용", 0, 0, 0)
        addButton(False, LawEditor.FrameWork.Com.RevionPlanContextType._제개정문, "제ㆍ개정문", 0, 0, 0)
        addButton(False, LawEditor.FrameWork.Com.RevionPlanContextType._부칙, "부칙", 0, 0, 0)
        addButton(False, LawEditor.FrameWork.Com.RevionPlanContextType._별표, "별표 (2)", 0, 0, 0)
        addButton(True, LawEditor.FrameWork.Com.RevionPlanContextType._별표, "별표 1", 0, 0, 0)
        addButton(True, LawEditor.FrameWork.Com.RevionPlanContextType._별표, "별표 2", 0, 0, 0)
    End Sub

    Public Sub addButton(ByVal hasParent As Boolean, ByVal id As LawEditor.FrameWork.Com.RevionPlanContextType, ByVal buttonName As String, ByVal docList As Integer, ByVal docPara As Integer, ByVal docPos As Integer)
        Dim TreeListRowData As Data.DataRow = TreeListDatas.NewRow
        ' TitleCheckBox stays Nothing except on the top-level 표지 row, which gets the current
        ' DocCheckImg.
        TreeListRowData("TitleCheckBox") = Nothing
        If hasParent Then
            ' Every child row shares ID -10 and is told apart only by ParentID. For example,
            ' addButton(True, _별표, "별표 1", …) gives ID -10, ParentID _별표 and the 다운로드2 icon.
            TreeListRowData("ID") = CType(-10, LawEditor.FrameWork.Com.RevionPlanContextType)
            TreeListRowData("ParentID") = id
            TreeListRowData("IconBox") = My.Resources.다운로드2
        Else
            TreeListRowData("ID") = id
            ' Top-level rows use ParentID -1 and the smallIcon_20 icon.
            TreeListRowData("ParentID") = CType(-1, LawEditor.FrameWork.Com.RevionPlanContextType)
            TreeListRowData("IconBox") = My.Resources.smallIcon_20
            If id = LawEditor.FrameWork.Com.RevionPlanContextType._표지 Then
                TreeListRowData("TitleCheckBox") = DocCheckImg
            End If

        End If
        TreeListRowData("ButtonName") = buttonName
        TreeListRowData("DocList") = docList
        TreeListRowData("DocPara") = docPara
        TreeListRowData("DocPos") = docPos
        TreeListDatas.Rows.Add(TreeListRowData)
    End Sub

    Private Sub DocMoveTo(ByVal toList As Integer, ByVal toPara As Integer, ByVal toPos As Integer)

    End Sub

    Private Sub TreeButtonMenu_CustomNodeCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellEditEventArgs) Handles TreeButtonMenu.CustomNodeCellEdit
        If e.Column.FieldName.Equals("TitleCheckBox") Then
            ' Only the 표지 row shows CheckImageEditor in this column; every other row gets
            ' emptyEditor. Each call also logs the row's ButtonName.
            If e.Node.Item("ID") = LawEditor.FrameWork.Com.RevionPlanContextType._표지 _
                Then e.RepositoryItem = CheckImageEditor Else e.RepositoryItem = emptyEditor

            LawEditor.FrameWork.Com.UtilLog.DateLog(e.Node.Item("ButtonName"))
        End If
    End Sub

    ''' <summary>
    ''' Set by BeforeExpand and BeforeCollapse, and read and cleared by the next MouseClick.
    ''' </summary>
    Dim treeActionEvent As Boolean = False
    Private Sub TreeButtonMenu_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeButtonMenu.MouseClick
        ' A click that expanded or collapsed a node is consumed here once, so it does not also
        ' toggle the title or navigate.
        If treeActionEvent Then treeActionEvent = False : Exit Sub
        Dim mouseLoca As Point = MousePosition
        Dim tree As DevExpress.XtraTreeList.TreeList = sender
        ' MousePosition is in screen coordinates, and CalcHitInfo needs tree-client coordinates.
        mouseLoca = tree.PointToClient(mouseLoca)
        Dim info As DevExpress.XtraTreeList.TreeListHitInfo = tree.CalcHitInfo(mouseLoca)
        If info.Node IsNot Nothing Then
            If info.Node.Item("ID") = LawEditor.FrameWork.Com.RevionPlanContextType._표지 AndAlso info.Column IsNot Nothing AndAlso info.Column.Name = "TitleCheckBox" Then
                DocTitleExist = Not DocTitleExist
                ' Writes the new image into the first row, which setTmpData makes the 표지 row.
                TreeListDatas.Rows(0)("TitleCheckBox") = DocCheckImg
                If DocTitleExist = False Then
                    'Move To Title
                End If
            Else
                LawEditor.FrameWork.Com.UtilLog.DateLog(info.Node.Item("ButtonName") & " : " & info.Node.Item("DocList") & ", " & info.Node.Item("DocPara") & ", " & info.Node.Item("DocPos"))
                DocMoveTo(info.Node.Item("DocList"), info.Node.Item("DocPara"), info.Node.Item("DocPos"))
            End If
        End If
    End Sub

    Private Sub TreeButtonMenu_BeforeExpand(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeExpandEventArgs) Handles TreeButtonMenu.BeforeExpand
        ' Marks the pending click as a tree action, so MouseClick skips it.
        treeActionEvent = True
    End Sub

    Private Sub TreeButtonMenu_BeforeCollapse(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeCollapseEventArgs) Handles TreeButtonMenu.BeforeCollapse
        treeActionEvent = True
    End Sub

End Class
