' Lets the user search laws by name and kind through web requests and pick one result row. The
' picked row is either added as a 타법개정 entry to the workspace document or, in search mode, has its
' name copied into an open frmAddLinkagePop form. The constructor builds the six-column grid table
' and sets the mode, and Load then fills the kind combo box from the document's work type and law
' type. A search runs from LawBtn1_Click (or Enter) through SearchLwAddList, which picks the
' request type, then TableSetInfo, which adds the parameters, then tableCreate, which refills the
' grid; a double-click or BtnSelect then calls ReturnValue on the focused row.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Public Class frmRevisionLwAdd
    ''' <summary>
    ''' 대상문서 데이터리스트
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList

    ''' <summary>
    ''' 법령검색(관련법령추가 화면에서 진입하였는지 확인)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AccessAlley As Boolean = False

    ''' <summary>
    ''' 관련법령에 추가할 종류
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AccessType As Integer = -1


    ''' <summary>
    ''' Lib에서 새로운 문서에 사용할 Collection
    ''' </summary>
    ''' <param name="workspaceDataList">대상문서 데이터리스트</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList, Optional ByVal AccessType As Integer = -1)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.workspaceDataList = workspaceDataList

        ' The grid table must exist before any search, because tableCreate and ReturnValue cast
        ' GrdLwList.DataSource to a DataTable and use its columns by index.
        Create_table()
        LawUtilCom.LawFormInit(Me.Controls)

        ' Only a positive AccessType switches the form into search mode; the default -1, or 0,
        ' keeps the add-revision behaviour in ReturnValue.
        If AccessType > 0 Then
            AccessAlley = True
            Me.AccessType = AccessType
        End If


    End Sub
    ''' <summary>
    ''' 콤보박스 항목을 설정하는 메소드
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectComboBoxList()
        '콤보박스 항목을 설정
        If workspaceDataList.LawMainDataType = LawMainDataWorkType.NewDoc Then
            ' For a new document every kind is selectable; each item's value (for example "법률") is
            ' what SearchLwAddList and TableSetInfo compare against, while the second text is only
            ' what the list shows.
            CboLwType.Properties.ReadOnly = False
            Dim items As New List(Of ComboBoxData)

            Dim TextLinkingWords() As String = {"  "}

            ' The "(전체)" group entries are sent with an empty LS_CLS_NM in TableSetInfo, so they
            ' search the whole group rather than one kind.
            items.Add(New ComboBoxData("법령", "법령(전체)", Nothing))
            items.Add(New ComboBoxData("법률", String.Format("{0}법률", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("대통령령", String.Format("{0}대통령령", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("부령", String.Format("{0}총리령/부령", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("헌법기관규칙", String.Format("{0}헌법기관규칙", TextLinkingWords), Nothing))

            items.Add(New ComboBoxData("행정규칙", "행정규칙(전체)", Nothing))
            items.Add(New ComboBoxData("대통령훈령", String.Format("{0}대통령훈령", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("국무총리훈령", String.Format("{0}국무총리훈령", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("훈령", String.Format("{0}훈령", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("예규", String.Format("{0}예규", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("고시", String.Format("{0}고시", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("공고", String.Format("{0}공고", TextLinkingWords), Nothing))

            items.Add(New ComboBoxData("자치법규", "자치법규(전체)", Nothing))
            items.Add(New ComboBoxData("조례", String.Format("{0}조례", TextLinkingWords), Nothing))
            items.Add(New ComboBoxData("규칙", String.Format("{0}규칙", TextLinkingWords), Nothing))

            items.Add(New ComboBoxData("기타", "공공기관규정 등", Nothing))
            CboLwType.Properties.Items.AddRange(items)
            CboLwType.EditValue = "법령"
        Else
            ' For enforcement and comparison revisions the list holds "총리령/부령" followed by every
            ' ORG_NM returned by GetRevformList, requested with an empty ORG_NM parameter.
            If workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionEnfrc Or _
                workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionComp Then
                CboLwType.Properties.Items.Add("총리령/부령")
                Dim webhelper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetRevformList, _
                        HttpWebHelper.HttpWebServerType.Forign)

                webhelper.WebParameter.Add("ORG_NM", "")
                Dim newDT = webhelper.HttpWebRequest()

                For Each r As DataRow In newDT.Rows
                    CboLwType.Properties.Items.Add(r("ORG_NM"))
                Next

                CboLwType.EditValue = "총리령/부령"
            Else
                ' Both public-notice revision types search under the PublicNoti short name rather
                ' than their own type name.
                If (workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionPubNoti) Or _
                    (workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionPubNotiCOMP) Then
                    '공포 번호 규칙 공고,공고(개정)

                    CboLwType.EditValue = UtilLawTypeNameCode.GetLawTypeData(LawType.PublicNoti, LawTypeDataUtil.TypeStringType.ShortName, True)
                Else
                    '그외  모든 법령
                    CboLwType.EditValue = UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.ShortName, True)
                End If
                CboLwType.Properties.ReadOnly = True
            End If

            ' Every document that is not new ends up read-only here, except enforcement and
            ' comparison revisions, whose office entries stay selectable. TableSetInfo uses this flag
            ' to decide between the combo value and the document's own type and office.
            CboLwType.Properties.ReadOnly = Not (workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionEnfrc Or _
                workspaceDataList.LawViewMainLawDataList.LawType = LawType.RevisionComp)
        End If

    End Sub

    ''' <summary>
    ''' 테이블 선언
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Create_table()
        ' Six columns, Val1 to Val6, are filled by tableCreate as number, kind, law name, LS_ID,
        ' office and FILE_PATH; ReturnValue reads them by position 1, 2, 3 and 5.
        Dim dt As New DataTable
        Dim col1 As New DataColumn
        col1.ColumnName = "Val1"
        dt.Columns.Add(col1)

        Dim col2 As New DataColumn
        col2.ColumnName = "Val2"
        dt.Columns.Add(col2)

        Dim col3 As New DataColumn
        col3.ColumnName = "Val3"
        dt.Columns.Add(col3)

        Dim col4 As New DataColumn
        col4.ColumnName = "Val4"
        dt.Columns.Add(col4)

        Dim col5 As New DataColumn
        col5.ColumnName = "Val5"
        dt.Columns.Add(col5)

        Dim col6 As New DataColumn
        col6.ColumnName = "Val6"
        dt.Columns.Add(col6)

        GrdLwList.DataSource = dt


    End Sub
    ''' <summary>
    ''' 값을 웹하드 에서 받아올 버전으로 리턴하는 메소드
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReturnValue()
        ' Search mode only hands the law name back; it relies on a form named frmAddLinkagePop
        ' being open and writes column 2 of the focused row into its txt_targetLawName.
        If AccessAlley Then
            Dim grdinfo As DataTable = GrdLwList.DataSource
            If grdinfo.Rows.Count() = 0 Then Return
            Dim i As Integer
            ' GetFocusedDataSourceRowIndex maps the focused grid row to its DataTable row, so the
            ' right record is taken even if the grid view is sorted or filtered.
            i = GridView1.GetFocusedDataSourceRowIndex()
            Dim res As frmAddLinkagePop
            res = Application.OpenForms.Item("frmAddLinkagePop")
            res.txt_targetLawName.Text = grdinfo.Rows(i)(2)

            Me.Close()
            Dispose()
            Return
        End If

        Dim grdList As DataTable = GrdLwList.DataSource
        Dim grdAddList As DataTable
        grdAddList = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevisionLawAdd)

        ' With no search results nothing is added and the form stays open.
        If grdList.Rows.Count() = 0 Then Return

        ''타법개정 문서  추가시 ->  DataGrid에서 Row를 읽어 LawViewMainLawData 객체에 set를 해준후에  workspaceDataList.LawViewMainLawDataList(개정법령)에 arraylist set

        '' 1.실제로 DB에서 값을 읽어오는 형태와, Grd에 나타나는 형태를 class에 = set
        '  2.class를 arraylist set

        Dim newRow As DataRow = grdAddList.NewRow()

        Dim index As Integer
        index = GridView1.GetFocusedDataSourceRowIndex()
        Dim newLawData As New LawEditor.Biz.Structure.View.LawViewMainLawData
        ' The entry number follows the rows already in the RevisionLawAdd table, so with two
        ' entries present the new one gets 3.
        newRow(0) = grdAddList.Rows.Count + 1         ' 법령 추가 번호
        newRow(1) = grdList.Rows(index)(2)        '법령명
        newRow(2) = "삭제"
        newRow(3) = grdList.Rows(index)(1)                         '법령종류
        newRow(4) = grdList.Rows(index)(3).ToString().Trim()       '법령ID
        ' The description is "(「name」의 개정) " followed by the NTrim form of the same name, one
        ' space and the PartRev tail text.
        newRow(6) = "(「" & newRow(1) & "」의 개정) " & UtilString.NTrim(CStr(grdList.Rows(index)(2)), False) & Space(1) & FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev
        ' Column 5 of the grid holds FILE_PATH from the search result.
        newRow(7) = grdList.Rows(index)(5)             '사용자 정의 파일명
        newRow(8) = "대기"
        newRow(9) = ""


        newLawData.LawLSID = grdList.Rows(index)(3).ToString().Trim()
        newLawData.LawName = grdList.Rows(index)(2)
        newLawData.LawType = UtilContents.ConvertStrToLawType(CStr(grdList.Rows(index)(1)), "")

        newLawData.isTabeob = True

        ' The kind string decides the top category; a kind matching none of these lists, such as
        ' "헌법기관규칙", leaves LawTopType unset here.
        Dim lawKind As Object = grdList.Rows(index)(1)
        If lawKind = "법률" OrElse lawKind = "대통령령" OrElse lawKind = "총리령" OrElse lawKind = "부령" Then
            newLawData.LawTopType = LawTopType.Law
        ElseIf lawKind = "훈령" OrElse lawKind = "예규" OrElse lawKind = "고시" OrElse lawKind = "공고" OrElse lawKind = "대통령훈령" OrElse lawKind = "국무총리훈령" Then
            newLawData.LawTopType = LawTopType.HAENGJEONG
        ElseIf lawKind = "조례" OrElse lawKind = "규칙" Then
            newLawData.LawTopType = LawTopType.JACHYI
        End If
        newLawData.LawRevType = LawRevType.TABEOB

        ' The law object and its grid row are added together, so the RevisionLawAdd table and
        ' LawViewMainDataListTabeob grow in step.
        Me.workspaceDataList.LawViewMainDataListTabeob.Add(newLawData)
        grdAddList.Rows.Add(newRow)

        Me.Close()
        Dispose()

    End Sub

    Private Sub SearchLwAddList()

        ' Values outside the three lists, such as office names loaded for enforcement revisions,
        ' fall through to the GetLawInfo request with chk set.
        Dim CboLwType_value = CboLwType.EditValue
        If (CboLwType_value = "법령") OrElse _
            (CboLwType_value = "법률") OrElse _
            (CboLwType_value = "대통령령") OrElse _
            (CboLwType_value = "총리령") OrElse _
            (CboLwType_value = "부령") OrElse _
            (CboLwType_value = "총리령/부령") OrElse _
            (CboLwType_value = "헌법기관규칙") Then

            Dim helper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLawInfo, _
                    HttpWebHelper.HttpWebServerType.Forign)
            TableSetInfo(helper, True)

        ElseIf (CboLwType_value = "행정규칙") OrElse _
            (CboLwType_value = "훈령") OrElse _
            (CboLwType_value = "예규") OrElse _
            (CboLwType_value = "고시") OrElse _
            (CboLwType_value = "공고") OrElse _
            (CboLwType_value = "대통령훈령") OrElse _
            (CboLwType_value = "국무총리훈령") Then

            Dim helper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetRevInfo, _
                   HttpWebHelper.HttpWebServerType.Forign)
            TableSetInfo(helper)

        ElseIf (CboLwType_value = "자치법규") OrElse _
            (CboLwType_value = "조례") OrElse _
            (CboLwType_value = "규칙") OrElse _
            (CboLwType_value = "기타") Then

            Dim helper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLocLawInfo, _
                   HttpWebHelper.HttpWebServerType.Forign)
            TableSetInfo(helper)
        Else
            Dim helper = New FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLawInfo, _
                   HttpWebHelper.HttpWebServerType.Forign)
            TableSetInfo(helper, True)
        End If


    End Sub

    ''' <summary>
    ''' chk only matters when the combo is read-only: True sends the combo value as LS_CLS_NM, False
    ''' sends the document's own type short name plus its LawCPTOFINM office.
    ''' </summary>
    Private Sub TableSetInfo(ByVal HttpWebHelper As FrameWork.Com.HttpWebHelper, Optional ByVal chk As Boolean = False)
        Dim dt As DataTable
        Try

            HttpWebHelper.WebParameter.Add("LS_ID", "")
            If CboLwType.Properties.ReadOnly Then
                If chk Then
                    HttpWebHelper.WebParameter.Add("LS_CLS_NM", CStr(CboLwType.EditValue))
                Else
                    HttpWebHelper.WebParameter.Add("LS_CLS_NM", UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.ShortName, True))
                    HttpWebHelper.WebParameter.Add("CPT_OFI_NM", workspaceDataList.LawViewMainLawDataList.LawCPTOFINM)
                End If
            Else
                ' On an editable combo the four group values send an empty LS_CLS_NM, and any
                ' other value, including office names, is sent as LS_CLS_NM.
                If CboLwType.EditValue = "법령" Or CboLwType.EditValue = "행정규칙" Or CboLwType.EditValue = "자치법규" Or CboLwType.EditValue = "기타" Then
                    HttpWebHelper.WebParameter.Add("LS_CLS_NM", "")
                Else
                    HttpWebHelper.WebParameter.Add("LS_CLS_NM", CStr(CboLwType.EditValue))
                End If
            End If


            HttpWebHelper.WebParameter.Add("LAW_NAME", TxtLwName.Text.Trim())

            dt = HttpWebHelper.HttpWebRequest()
            '받아온 값을 객체에 입력후 create 테이블을 호출 하여 fix
            tableCreate(dt)
        Catch ex As Exception
            ' Any failure in building, sending or loading the request is reported to the user as
            ' one ExceptionLaw message, which LawBtn1_Click shows.
            Throw (New FrameWork.Com.ExceptionLaw("검색 결과가 없습니다."))
        End Try
    End Sub

    Private Sub tableCreate(ByVal table As DataTable)
        Dim dt As DataTable = GrdLwList.DataSource
        ' The existing grid table is cleared and reused so its column layout stays the one built
        ' by Create_table; numbering restarts at 1 for each search.
        dt.Clear()
        Dim nSeq As Integer = 1

        For Each r As DataRow In table.Rows
            Dim newRow As DataRow = dt.NewRow()
            newRow(0) = nSeq       '번호
            newRow(1) = r("LS_CLS_NM")  '종류
            newRow(2) = r("LS_NM")        '법령명
            newRow(3) = r("LS_ID")         ' IDD
            newRow(4) = r("CPT_OFI_NM")    '소관부처
            newRow(5) = r("FILE_PATH")
            nSeq = nSeq + 1
            dt.Rows.Add(newRow)
        Next
        GrdLwList.DataSource = dt
    End Sub

    Private Sub frmRevisionLwAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The combo is filled on Load rather than in the constructor, after workspaceDataList has
        ' been set.
        SelectComboBoxList()
        If AccessAlley Then Me.Text = "법령 검색"
    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub LawBtn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click
        ReturnValue()
        Me.Close()
    End Sub

    '검색
    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        ' An empty or blank name stops the search before any web request is made.
        If TxtLwName.Text.Trim() = "" Then
            MessageHelper.openMessageBox("법령명을 입력하세요.")
            Return
        End If
        Try
            ' Thread abort and interrupt exceptions are ignored, and only ExceptionLaw messages
            ' are shown; any other exception passes on to the caller.
            SearchLwAddList()
        Catch ex As Threading.ThreadAbortException

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As FrameWork.Com.ExceptionLaw
            MessageHelper.openMessageBox(ex.Message)
        End Try

    End Sub

    Private Sub TxtLwName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLwName.KeyDown
        ' Enter runs the same path as the search button, including the empty-name check.
        If e.KeyCode = Keys.Enter Then
            LawBtn1_Click(sender, New EventArgs())
        End If
    End Sub

    Private Sub frmRevisionLwAdd_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        TxtLwName.Focus()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub GrdLwList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdLwList.DoubleClick
        ' A double-click selects the focused row just as BtnSelect does.
        ReturnValue()
    End Sub
End Class
