' Hosts a detailed search form whose text boxes, combo boxes, check boxes and result grid are
' handed to a uContentsDetailSearch helper built in the constructor. Each user action (search, HWP
' or Excel save, opening a result, changing the law type or subtype) is forwarded to that helper.
' On load, the control fills the law-type combo, styles the editors and sets up the grid columns.
' It then restores the two check boxes from the parent frmMain's saved conditions, keyed by this
' control's Name. Focus events record the last entered search box, so the special-character popup
' writes into it. Edit events switch each box between an italic empty style and a filled style.
Partial Public Class uReasonDetailSearch
    Inherits System.Windows.Forms.UserControl

#Region " 변수 및 속성 정의"
    Delegate Sub DGSetTotList(ByVal nCnt As Integer)
    Delegate Sub DgSearchPopShow(ByVal sData As String, ByVal fileName As String)

#End Region

#Region " 초기 구성 : 생성자, Form Load, 초기화 관련 Function"
    Private rowCnt As Integer = 1
    Private tableRowCnt As Integer = 0
    Private NextPageCnt As Integer = 2
    Private revCoreData As New Biz.Structure.RevCoreData()

    ''' <summary>
    ''' InitializeComponent must run first, because the helper receives references to the
    ''' designer-created grid view, editors, combos and total-count label. It also gets this
    ''' control, the parent form, a save dialog, a caption and a fixed date string.
    ''' </summary>
    Public Sub New(ByVal ParentForm As System.Windows.Forms.Form)
        InitializeComponent()
        Me.detail_search = New uContentsDetailSearch(ParentForm, Me, saveFD, "개정이유 및 주요내용 검색", gv_joContentsList, txt_searchText_lawName, txt_searchText_except, txt_searchText_contents, txt_searchText_title, cb_incSpecChars, cb_banAllJoContents, cb_searchWholeIndex, cb_LawType, cb_LawSubType, cb_orgcd, lbl_TotalCount, "19000101")
        Me.ParentForm = ParentForm
    End Sub

    Public Sub uContentsDetailSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cb_LawType.Properties.Items.Add(New FrameWork.Com.ComboBoxData("000", "법령", Nothing))
        cb_LawType.SelectedIndex = 0
        txt_searchText_contents.Font = New System.Drawing.Font(txt_searchText_contents.Font.FontFamily, 11.0F, System.Drawing.FontStyle.Bold)
        txt_searchText_title.Font = New System.Drawing.Font(txt_searchText_title.Font.FontFamily, 11.0F, System.Drawing.FontStyle.Bold)
        Dim dtColumns As New System.Data.DataTable()
        ' An empty DataTable is passed, so the helper defines the grid columns itself rather than
        ' copying them from data.
        detail_search.SetGridColumn(grd_joContentsList, dtColumns)
        LawUtilCom.LawFormInit(Me.Controls)
        initEditor()
        ' Saved conditions are restored only after the helper has updated its own condition state.
        ' The DirectCast calls below require the parent to be a frmMain, or they throw
        ' InvalidCastException.
        detail_search.updateCondition()
        If DirectCast(ParentForm, frmMain).gv_searchConditionList IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_searchConditionList.ContainsKey(Me.Name) Then
            Dim conditionList As Dictionary(Of String, String) = DirectCast(ParentForm, frmMain).gv_searchConditionList(Me.Name)
            ' Both boxes are cleared first, so any stored value other than "Y" leaves them
            ' unchecked. A condition dictionary lacking either key makes the indexer throw
            ' KeyNotFoundException.
            cb_selectMainDesc.Checked = False
            cb_selectReason.Checked = False
            If conditionList("selectMainDesc") = "Y" Then cb_selectMainDesc.Checked = True
            If conditionList("selectReason") = "Y" Then cb_selectReason.Checked = True
        End If
    End Sub
#End Region

    Private Sub bt_searchDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_searchDetail.Click
        ' Both flags are reset to "N" on every click, so a box unchecked since the last search
        ' does not keep its earlier "Y".
        detail_search.is_selectReason_gv = "N"
        detail_search.is_selectMainDesc_gv = "N"
        If cb_selectReason.Checked Then detail_search.is_selectReason_gv = "Y"
        If cb_selectMainDesc.Checked Then detail_search.is_selectMainDesc_gv = "Y"
        ' Any network type other than Internal sends the request to the LawServer type; only
        ' Internal uses the SearchServer type.
        If FrameWork.Com.LawComGlobal.LawNetType <> FrameWork.Com.LawNetType.Internal Then
            detail_search.reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.LawServer
        Else
            detail_search.reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.SearchServer
        End If
        detail_search.requestSearchDetail()
    End Sub

    Private Sub cb_LawSubType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_LawSubType.SelectedIndexChanged
        detail_search.updateOrgList(False)
    End Sub

    Private Sub cb_LawType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged
        detail_search.selectLawType()
    End Sub

    Private Sub btn_saveHwp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveHwp.Click
        ' The flag is True only when LawNetType is Internal, and the helper receives it to choose
        ' how to fetch content for the HWP file.
        Dim isInternal As Boolean = True
        If FrameWork.Com.LawComGlobal.LawNetType = FrameWork.Com.LawNetType.Internal Then
            isInternal = True
        Else
            isInternal = False
        End If
        detail_search.requestSaveHwpContents(isInternal)
    End Sub

    Private Sub txt_search_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_searchText_contents.KeyUp, txt_searchText_except.KeyUp, txt_searchText_lawName.KeyUp, txt_searchText_title.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            ' Pressing Enter in any of the four search boxes takes the same path as the search
            ' button. This happens only when the helper's "search" validation result converts to
            ' True.
            If CBool(detail_search.checkInputValidation("search")) Then bt_searchDetail_Click(sender, e)
        End If
    End Sub

    Private Sub grd_joContentsList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_joContentsList.DoubleClick
        Dim isInternal As Boolean = True
        If FrameWork.Com.LawComGlobal.LawNetType = FrameWork.Com.LawNetType.Internal Then
            isInternal = True
        Else
            isInternal = False
        End If
        ' The focused row handle is used, so a double-click opens whichever row currently has
        ' focus.
        detail_search.openSearchResultOnText(gv_joContentsList.FocusedRowHandle, isInternal)
    End Sub

    Private Sub btn_helpSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_helpSearch.Click
        LawUtilCom.FormShow(My.Forms.frmSearchHelpPop, ParentForm, False, False)
    End Sub

    Public Sub initEditor()
        txt_searchText_lawName.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        txt_searchText_except.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        txt_searchText_title.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        txt_searchText_contents.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        ' Defaults the special-character target to the contents box, so the popup has an editor
        ' even before any box has been entered.
        txtCurrentControl = txt_searchText_contents
    End Sub

    Private Sub txtBoldEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_searchText_contents.EditValueChanged, txt_searchText_title.EditValueChanged
        Dim txtEdit As DevExpress.XtraEditors.TextEdit = CType(sender, DevExpress.XtraEditors.TextEdit)
        ' An empty or Nothing value shows the italic empty style. Otherwise the appearance is
        ' reset and the font set to bold, which is kept only for the contents and title boxes.
        If txtEdit.EditValue Is Nothing Or txtEdit.EditValue = "" Then
            txtEdit.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        Else
            ' Reset clears the italic font set earlier before bold is applied; without it,
            ' leftover appearance settings could remain.
            txtEdit.Properties.Appearance.Reset()
            txtEdit.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Bold)
        End If
    End Sub

    Private Sub txtEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_searchText_except.EditValueChanged, txt_searchText_lawName.EditValueChanged
        Dim txtEdit As DevExpress.XtraEditors.TextEdit = CType(sender, DevExpress.XtraEditors.TextEdit)
        ' For the except and law-name boxes, a filled value only resets the appearance, so they
        ' return to the default font rather than bold.
        If txtEdit.EditValue Is Nothing Or txtEdit.EditValue = "" Then
            txtEdit.Properties.Appearance.Font = New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, System.Drawing.FontStyle.Italic)
        Else
            txtEdit.Properties.Appearance.Reset()
        End If
    End Sub

    Private Sub btn_saveExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click
        detail_search.requestSaveExcel("주요내용 및 개정이유")
    End Sub

    Private Sub btn_specialChar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_specialChar.Click
        Dim posX, posY As Integer
        Dim frmChr As frmSpecialChr
        ' The popup opens at the cursor's screen position and writes into txtCurrentControl. It is
        ' shown with this control as owner.
        posX = MousePosition.X
        posY = MousePosition.Y
        frmChr = New frmSpecialChr(txtCurrentControl)
        With frmChr
            .Location = New System.Drawing.Point(posX, posY)
        End With
        frmChr.Show(Me)
    End Sub

    Private Sub txt_lawName_Enter(ByVal sender As Object, ByVal args As System.EventArgs) Handles txt_searchText_contents.Enter, txt_searchText_except.Enter, txt_searchText_lawName.Enter, txt_searchText_title.Enter
        ' Every one of the four search boxes updates this on Enter, so the special-character
        ' button targets the box entered most recently.
        txtCurrentControl = CType(sender, DevExpress.XtraEditors.TextEdit)
    End Sub

    Private Sub gv_joContentsList_EndSorting(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_joContentsList.EndSorting
        ' After any sort, col_seq is rewritten to follow display order. For example, three rows
        ' become 1, 2 and 3 from top to bottom, whatever sequence they had before.
        For i As Integer = 0 To gv_joContentsList.RowCount - 1
            gv_joContentsList.SetRowCellValue(i, "col_seq", i + 1)
        Next
    End Sub
End Class
