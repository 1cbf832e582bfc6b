' Search panel that gathers criteria from its text boxes, combo boxes, date picker and check
' boxes, and hands every search, save and open action to the detail_search helper. The constructor
' builds that helper with references to these controls, so the helper reads and fills them
' directly. Click and key handlers first copy UI-only settings into the helper: the
' include-contents flag, the server type chosen from LawComGlobal.LawNetType, and the start date.
' Then they call its request methods. Load restores a saved check-box state from the parent
' frmMain. txtCurrentControl follows the last focused text box so the special-character dialog
' knows where to insert.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.Windows.Forms
Imports LawEditor.Util.Analyzer
Imports DevExpress.XtraRichEdit.API.Native
Imports LawEditor.Util.Com

Partial Public Class uCommandDetailSearch
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub DGSetTotList(ByVal nCnt As Integer)
    Public Delegate Sub DgSearchPopShow(ByVal sData As String, ByVal fileName As String)

    Public rowCnt As Integer = 1
    Public tableRowCnt As Integer = 0
    Public NextPageCnt As Integer = 2
    Public revCoreData As RevCoreData = New RevCoreData()

    Public Sub uContentsDetailSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only one law-type entry is added, and selecting index 0 fires
        ' cb_LawType_SelectedIndexChanged, which lets detail_search react to the type.
        cb_LawType.Properties.Items.Add(New ComboBoxData("000", "법령", Nothing))
        cb_LawType.SelectedIndex = 0

        txt_searchText_contents.Font = New Font(txt_searchText_contents.Font.FontFamily, 11, FontStyle.Bold)
        txt_searchText_title.Font = New Font(txt_searchText_title.Font.FontFamily, 11, FontStyle.Bold)

        Dim data As New DataTable
        ' An empty DataTable gives the result grid its column layout before any search has run.
        detail_search.SetGridColumn(Me.grd_joContentsList, data)

        LawFormInit(Me.Controls)

        initEditor()

        '작성하던 조건을 화면에서 유지한다.
        detail_search.updateCondition()


        ' ParentForm is cast straight to frmMain, so Load requires the parent to be a frmMain.
        ' Saved conditions are keyed by this control's Name.
        If Not CType(ParentForm, frmMain).gv_searchConditionList Is Nothing _
                                    AndAlso CType(ParentForm, frmMain).gv_searchConditionList.ContainsKey(Me.Name) Then

            Dim v As Dictionary(Of String, String) = (CType(ParentForm, frmMain).gv_searchConditionList(Me.Name))

            ' The box is cleared first, so any saved value other than "Y" leaves it unchecked. A
            ' saved entry that lacks the "selectIncludeRvsContents" key makes the dictionary
            ' lookup throw.
            cb_selectIncludeContents.Checked = False
            If v("selectIncludeRvsContents") = "Y" Then
                cb_selectIncludeContents.Checked = True
            End If

        End If


    End Sub

    Sub New(ByVal ParentForm As Form)
        ' 이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()
        ' The default start is the first day of the current month five years back, built as a
        ' string and converted to a date. In March 2024 the text is "2019-3-01", which gives a
        ' strStartDate of "20190301".
        dtpStart.Value = (Now.Year - 5).ToString & "-" & Now.Month.ToString & "-01"
        strStartDate = Format(dtpStart.Value, "yyyyMMdd").ToString
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.
        detail_search = New uContentsDetailSearch(ParentForm, Me, Me.saveFD, "개정문 검색", Me.gv_joContentsList, Me.txt_searchText_lawName, Me.txt_searchText_except, Me.txt_searchText_contents, Me.txt_searchText_title, Me.cb_incSpecChars, Me.cb_banAllJoContents, Me.cb_searchWholeIndex, Me.cb_LawType, Me.cb_LawSubType, Me.cb_orgcd, Me.lbl_TotalCount, "19000101")
        Me.ParentForm = ParentForm
        ' Every search from this control asks the helper to include the revision command text.
        detail_search.is_selectIncludeRvsCommand_gv = "Y"
    End Sub

    Private Sub bt_searchDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_searchDetail.Click

        If cb_selectIncludeContents.Checked Then
            detail_search.is_selectIncludeRvsContents_gv = "Y"
        Else
            detail_search.is_selectIncludeRvsContents_gv = "N"
        End If

        '개정문요청서버설정
        If Not LawComGlobal.LawNetType = LawNetType.법제처 Then
            detail_search.reqHttpWebServer = HttpWebHelper.HttpWebServerType.경량형
        Else
            detail_search.reqHttpWebServer = HttpWebHelper.HttpWebServerType.국가인증
        End If

        '검색날짜가 설정되었으면 적용한다.
        If chkDate.Checked Then
            strStartDate = Format(dtpStart.Value, "yyyyMMdd").ToString
        Else
            strStartDate = "19010101"
        End If
        detail_search.strStartDate = strStartDate

        detail_search.requestSearchDetail()

    End Sub


    Private Sub cb_LawSubType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawSubType.SelectedIndexChanged
        detail_search.updateOrgList(False)
    End Sub

    Private Sub cb_LawType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged
        detail_search.selectLawType()
    End Sub
    Private Sub btn_saveHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveHwp.Click
        Dim convTextFlag As Boolean = True

        ' Text conversion is turned on only for the 법제처 network type. The same rule is applied
        ' when a result row is opened.
        If LawComGlobal.LawNetType = LawNetType.법제처 Then
            convTextFlag = True
        Else
            convTextFlag = False
        End If
        detail_search.requestSaveHwpContents(convTextFlag)
    End Sub

    Private Sub txt_search_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_searchText_lawName.KeyUp, txt_searchText_title.KeyUp, txt_searchText_contents.KeyUp, txt_searchText_except.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter starts a search only after the "search" validation passes. Otherwise nothing
            ' is requested.
            If detail_search.checkInputValidation("search") Then bt_searchDetail_Click(sender, e)
        End If
    End Sub


    Private Sub grd_joContentsList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_joContentsList.DoubleClick
        Dim convTextFlag As Boolean = True

        If LawComGlobal.LawNetType = LawNetType.법제처 Then
            convTextFlag = True
        Else
            convTextFlag = False
        End If

        ' The focused row handle tells the helper which result to open.
        detail_search.openSearchResultOnText(gv_joContentsList.FocusedRowHandle, convTextFlag)
    End Sub

    Private Sub btn_helpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
             Handles btn_helpSearch.Click

        FormShow(frmSearchHelpPop, Me.ParentForm, False, False)
    End Sub

    Public Sub initEditor()
        '법률명 텍스트박스의 font 초기화
        Me.txt_searchText_lawName.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Me.txt_searchText_except.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Me.txt_searchText_title.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Me.txt_searchText_contents.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        ' Starting with the contents box gives the special-character dialog a target before the
        ' user has focused any field.
        txtCurrentControl = txt_searchText_contents
    End Sub

    Private Sub txtBoldEditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_searchText_title.EditValueChanged, txt_searchText_contents.EditValueChanged
        Dim txt As DevExpress.XtraEditors.TextEdit = CType(sender, DevExpress.XtraEditors.TextEdit)
        ' An empty or Nothing value shows the italic empty style. Entered text resets the
        ' appearance and then sets bold.
        If IsNothing(txt.EditValue) Or txt.EditValue = "" Then
            txt.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            txt.Properties.Appearance.Reset()
            txt.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
        End If
    End Sub

    Private Sub txtEditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_searchText_lawName.EditValueChanged, txt_searchText_except.EditValueChanged
        Dim txt As DevExpress.XtraEditors.TextEdit = CType(sender, DevExpress.XtraEditors.TextEdit)
        If IsNothing(txt.EditValue) Or txt.EditValue = "" Then
            txt.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            ' The law-name and exclusion boxes only reset to the default appearance and are never
            ' bolded.
            txt.Properties.Appearance.Reset()
        End If
    End Sub

    Private Sub btn_saveExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click
        detail_search.requestSaveExcel("주요내용 및 개정이유")
    End Sub

    Private Sub btn_specialChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_specialChar.Click

        Dim x, y As Integer
        x = MousePosition.X
        y = MousePosition.Y

        ' The dialog opens non-modally at the mouse position, owned by this control. It inserts
        ' into whichever box had focus last.
        Dim openDialog As New frmSpecialChr(txtCurrentControl)
        openDialog.Location = New System.Drawing.Point(x, y)
        openDialog.Show(Me)
    End Sub

    Private Sub txt_lawName_Enter(ByVal sender As Object, ByVal args As EventArgs) Handles txt_searchText_contents.Enter, txt_searchText_title.Enter, txt_searchText_lawName.Enter, txt_searchText_except.Enter
        txtCurrentControl = CType(sender, DevExpress.XtraEditors.TextEdit)
    End Sub

    Private Sub gv_joContentsList_EndSorting(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_joContentsList.EndSorting
        ' After a sort, col_seq is renumbered in display order. For example, three rows sorted in
        ' any order show 1, 2 and 3 from the top down.
        For i As Integer = 0 To gv_joContentsList.RowCount - 1
            gv_joContentsList.SetRowCellValue(i, "col_seq", i + 1)
        Next
    End Sub
End Class
