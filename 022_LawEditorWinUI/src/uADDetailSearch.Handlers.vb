' A search control that collects a query from its text boxes, check boxes and combo boxes and
' hands all the work to a uContentsDetailSearch helper that the constructor builds from those
' controls. Each event handler sends one request to that helper, for searching, refreshing the
' organisation list, changing the law type, saving to HWP or Excel, or opening a result row. Load
' needs the helper, and the constructor always creates it before Load can run. At call time the
' network type in LawComGlobal picks the web server and the contents flag. txtCurrentControl
' records the last text box entered, and the special-character popup inserts into it.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com

Partial Public Class uADDetailSearch
    Inherits System.Windows.Forms.UserControl

#Region "<<<< Fields >>>>"

    Public rowCnt As Integer = 1
    Public tableRowCnt As Integer = 0 ' 표번호 조회
    Public NextPageCnt As Integer = 2

    Public revCoreData As New Biz.Structure.RevCoreData()


#End Region

    Sub New(ByVal ParentForm As System.Windows.Forms.Form)

        InitializeComponent()
        ' The helper gets references to this control's grid view, text boxes, check boxes, combo
        ' boxes, count label and save dialog, so it reads the query and writes results straight
        ' through them; the last argument is a fixed date-formatted string.
        Me.detail_search = New uContentsDetailSearch(ParentForm, Me, Me.saveFD, "부칙 검색", Me.gv_joContentsList, Me.txt_searchText_lawName, txt_searchText_except, txt_searchText_contents, Me.txt_searchText_title, _
           Me.cb_incSpecChars, Me.cb_banAllJoContents, Me.cb_searchWholeIndex, Me.cb_LawType, Me.cb_LawSubType, Me.cb_orgcd, Me.lbl_TotalCount, "19000101")
        ' This flag is set in the constructor, so it is already in place when Load calls
        ' updateCondition.
        Me.detail_search.is_selectAD_gv = "Y"

    End Sub


    Public Sub uContentsDetailSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' 콤보박스 설정 
        cb_LawType.Properties.Items.Add(New ComboBoxData("000", "법령", Nothing))
        cb_LawType.Properties.Items.Add(New ComboBoxData("005", "행정규칙", Nothing))
        cb_LawType.Properties.Items.Add(New ComboBoxData("010", "자치법규", Nothing))
        ' Selecting index 0 picks "000"; if this raises SelectedIndexChanged, selectLawType runs
        ' here, before the grid columns are set and updateCondition is called.
        cb_LawType.SelectedIndex() = 0
        txt_searchText_contents.Font = New Font(txt_searchText_contents.Font.FontFamily, 11, FontStyle.Bold)
        txt_searchText_title.Font = New Font(txt_searchText_title.Font.FontFamily, 11, FontStyle.Bold)

        Dim dt As New DataTable()
        ' An empty DataTable lets the grid columns be defined before any search result exists.
        Me.detail_search.SetGridColumn(grd_joContentsList, dt)

        LawUtilCom.LawFormInit(Me.Controls)

        Me.initEditor()

        Me.detail_search.updateCondition()
    End Sub

#Region "<<<< Events >>>>"

    ''' <summary>
    ''' 검색하기
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_searchDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_searchDetail.Click
        ' The server type is picked again on every click, so a change to LawNetType takes effect
        ' on the next search.
        If LawComGlobal.LawNetType = LawNetType.교육청네트워크 Then
            Me.detail_search.reqHttpWebServer = HttpWebHelper.HttpWebServerType.Education
        Else
            Me.detail_search.reqHttpWebServer = HttpWebHelper.HttpWebServerType.Normal
        End If
        Me.detail_search.requestSearchDetail()
    End Sub

    Private Sub cb_LawSubType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_LawSubType.SelectedIndexChanged
        Me.detail_search.updateOrgList(False)
    End Sub

    ''' <summary>
    ''' 법령종류/소분류 선택
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cb_LawType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged
        Me.detail_search.selectLawType()
    End Sub

    ''' <summary>
    ''' hwp로 저장 하기 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_saveHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveHwp.Click
        Dim is_contents As Boolean = True
        ' The flag is True only on the education network.
        If LawComGlobal.LawNetType = LawNetType.교육청네트워크 Then is_contents = True Else is_contents = False
        ' "자치법규" always sends False whatever the network, so on the education network that type
        ' sends False while the other two send True.
        If cb_LawType.Text.Trim.ToString = "자치법규" Then
            Me.detail_search.requestSaveHwpContents(False)
        Else
            Me.detail_search.requestSaveHwpContents(is_contents)
        End If
    End Sub

#End Region

    Private Sub txt_search_KeyUp(ByVal sender As Object, ByVal args As System.Windows.Forms.KeyEventArgs) _
            Handles txt_searchText_title.KeyUp, txt_searchText_lawName.KeyUp, txt_searchText_except.KeyUp, txt_searchText_contents.KeyUp

        If args.KeyCode = Keys.Enter Then
            ' The Enter key searches only when checkInputValidation("search") passes; invalid
            ' input does nothing here.
            If Me.detail_search.checkInputValidation("search") Then Me.bt_searchDetail_Click(sender, args)
        End If
    End Sub

    Private Sub grd_joContentsList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_joContentsList.DoubleClick

        Dim is_contents As Boolean = True
        If LawComGlobal.LawNetType = LawNetType.교육청네트워크 Then
            is_contents = True
        Else
            is_contents = False
        End If
        ' The flag follows the network rule used by the HWP save, but with no exception for the
        ' law type; the focused row handle picks the result to open.
        Me.detail_search.openSearchResultOnText(Me.gv_joContentsList.FocusedRowHandle, is_contents)
    End Sub

    Private Sub btn_helpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_helpSearch.Click
        LawUtilCom.FormShow(My.Forms.frmSearchHelpPop, Me.ParentForm, False, False)
    End Sub

    Public Sub initEditor()
        txt_searchText_lawName.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        txt_searchText_except.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        txt_searchText_title.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        txt_searchText_contents.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        ' The contents box is the default target for the special-character popup until another box
        ' is entered.
        txtCurrentControl = txt_searchText_contents
    End Sub


    Private Sub txtBoldEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_searchText_title.EditValueChanged, txt_searchText_contents.EditValueChanged

        Dim form_txt As DevExpress.XtraEditors.TextEdit
        form_txt = sender

        ' An empty box gets the italic font; text typed into the title or contents box makes it
        ' bold.
        If form_txt.EditValue Is Nothing Or form_txt.EditValue = "" Then
            form_txt.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            ' Reset clears any earlier appearance settings before the bold font is applied.
            form_txt.Properties.Appearance.Reset()
            form_txt.properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
        End If

    End Sub

    Private Sub txtEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_searchText_lawName.EditValueChanged, txt_searchText_except.EditValueChanged

        Dim form_txt As DevExpress.XtraEditors.TextEdit
        form_txt = sender

        ' The law name and exclusion boxes go back to their default appearance when they hold
        ' text, not to bold.
        If form_txt.EditValue Is Nothing Or form_txt.EditValue = "" Then
            form_txt.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            form_txt.Properties.Appearance.Reset()
        End If

    End Sub

    Private Sub btn_saveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click
        Me.detail_search.requestSaveExcel("부칙")
    End Sub

    Private Sub btn_specialChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_specialChar.Click

        ' The popup opens at the cursor's screen position and writes into whichever box was
        ' entered last.
        Dim intXPos As Integer = System.Windows.Forms.Control.MousePosition.X
        Dim intYPos As Integer = System.Windows.Forms.Control.MousePosition.Y

        Dim frmIns As New frmSpecialChr(txtCurrentControl)
        frmIns.Location = New Point(intXPos, intYPos)
        frmIns.Show(Me)

    End Sub

    Private Sub txt_lawName_Enter(ByVal sender As Object, ByVal args As System.EventArgs) Handles txt_searchText_lawName.Enter, txt_searchText_except.Enter, txt_searchText_title.Enter, txt_searchText_contents.Enter
        ' Entering any of the four boxes makes it the insertion target for special characters.
        Me.txtCurrentControl = CType(sender, DevExpress.XtraEditors.TextEdit)
    End Sub

    Private Sub gv_joContentsList_EndSorting(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gv_joContentsList.EndSorting
        Dim i As Integer
        ' After each sort, col_seq is renumbered in display order, so three rows read 1, 2, 3 from
        ' top to bottom whatever order they were in before.
        For i = 0 To Me.gv_joContentsList.RowCount - 1
            Me.gv_joContentsList.SetRowCellValue(i, "col_seq", i + 1)
        Next
    End Sub

    Public Delegate Sub DGSetTotList(ByVal nCnt As Integer)
    Public Delegate Sub DgSearchPopShow(ByVal sData As String, ByVal fileName As String)

End Class
