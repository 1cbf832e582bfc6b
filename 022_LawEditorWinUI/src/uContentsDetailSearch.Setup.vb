' Sets up a search control: it binds search inputs, a result grid and a count label to shared _gv
' fields, prepares a hidden "no results" label, and restores saved checkbox choices when it loads.
' One constructor binds the control's own designer controls and uses the control itself to host
' the no-result label. The other binds controls, a host control and a start date passed in by a
' caller. Load then fills the law-type list, builds the grid columns, runs the framework and
' editor setup, refreshes the conditions and reads back the saved choices stored under the
' control's Name.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.Util
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl

    Public m_row_cnt As Integer = 1
    Public tableRowCnt As Integer = 0
    Public NextPageCnt As Integer = 2
    Public revCoreData As New RevCoreData()

    Private UID As String = ""

    'requestForm_gv : 상위폼 전달
    Public Sub New(ByVal ParentForm As Windows.Forms.Form)
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()
        ' Every _gv field is pointed at this control's own designer controls, so the same fields
        ' can hold a caller's controls when the other constructor is used instead.
        Me.ParentForm = ParentForm

        ' Here the control itself hosts the no-result label. That label is created in Load, not
        ' here, and makesNoReultLabel reads requestForm_gv.Height, so requestForm_gv must be set
        ' before then.
        requestForm_gv = Me
        saveFD_gv = saveFD
        gv_joContentsList_gv = gv_joContentsList
        txt_searchText_lawName_gv = txt_searchText_lawName
        txt_searchText_except_gv = txt_searchText_except
        txt_searchText_contents_gv = txt_searchText_contents
        txt_searchText_title_gv = txt_searchText_title
        cb_incSpecChars_gv = cb_incSpecChars
        cb_searchWholeIndex_gv = cb_searchWholeIndex
        cb_banAllJoContents_gv = cb_banAllJoContents
        cb_LawType_gv = cb_LawType
        cb_LawSubType_gv = cb_LawSubType
        cb_orgcd_gv = cb_orgcd
        lbl_TotalCount_gv = lbl_TotalCount
        ' Each instance gets a fresh GUID string, whichever constructor built it.
        UID = Guid.NewGuid().ToString()
        ' Field initializers run before the constructor body, so this overrides the "N" default of
        ' is_selectBody_gv. The other constructor leaves it at "N".
        is_selectBody_gv = "Y"

        If textCorrUtil Is Nothing Then
            textCorrUtil = New TextCorrectUtil()
        End If


    End Sub

    'requestForm_gv : 이 폼에서 상위 폼(Parent form) 찾아 설정 불가
    'saveFD_gv : 이 폼에서 참조 불가 (바인딩 순서)
    Public Sub New(ByVal ParentForm As Windows.Forms.Form, ByVal requestForm As Windows.Forms.Control,
                   ByVal saveFD As Windows.Forms.SaveFileDialog,
                   ByVal reqJobTitle_gv As String,
                   ByVal gv_joContentsList As DevExpress.XtraGrid.Views.Grid.GridView,
                   ByVal txt_searchText_lawName As DevExpress.XtraEditors.TextEdit,
                   ByVal txt_searchText_except As DevExpress.XtraEditors.TextEdit,
                   ByVal txt_searchText_contents As DevExpress.XtraEditors.TextEdit,
                   ByVal txt_searchText_title As DevExpress.XtraEditors.TextEdit,
                   ByVal cb_incSpecChars As Windows.Forms.CheckBox,
                   ByVal cb_banAllJoContents As Windows.Forms.CheckBox,
                   ByVal cb_searchWholeIndex As Windows.Forms.CheckBox,
                   ByVal cb_LawType As DevExpress.XtraEditors.ComboBoxEdit,
                   ByVal cb_LawSubType As DevExpress.XtraEditors.ComboBoxEdit,
                   ByVal cb_orgcd As DevExpress.XtraEditors.ComboBoxEdit,
                   ByVal lbl_TotalCount As Windows.Forms.Label,
                   Optional ByRef strDate As String = "19000101")

        ' This constructor binds controls owned by the caller rather than this control's own; the
        ' caller's requestForm becomes the host of the no-result label.
        Me.ParentForm = ParentForm
        requestForm_gv = requestForm
        saveFD_gv = saveFD
        Me.reqJobTitle_gv = reqJobTitle_gv
        ' strDate defaults to "19000101", so with this constructor strStartDate is replaced even
        ' when no date is passed, overriding the field default "19010101".
        strStartDate = strDate
        gv_joContentsList_gv = gv_joContentsList
        txt_searchText_lawName_gv = txt_searchText_lawName
        txt_searchText_except_gv = txt_searchText_except
        txt_searchText_contents_gv = txt_searchText_contents

        txt_searchText_title_gv = txt_searchText_title
        cb_incSpecChars_gv = cb_incSpecChars
        cb_banAllJoContents_gv = cb_banAllJoContents
        cb_searchWholeIndex_gv = cb_searchWholeIndex
        cb_LawType_gv = cb_LawType
        cb_LawSubType_gv = cb_LawSubType
        cb_orgcd_gv = cb_orgcd
        lbl_TotalCount_gv = lbl_TotalCount
        UID = Guid.NewGuid().ToString()

        ' requestForm_gv was set just above, so the label can be placed on it now. The Nothing
        ' check keeps Load from adding a second label.
        If gv_noResultMessage Is Nothing Then
            makesNoReultLabel()
        End If

        If textCorrUtil Is Nothing Then
            textCorrUtil = New TextCorrectUtil()
        End If


    End Sub


#Region "검색결과 없음 알림"

    ''' <summary>
    ''' Has the same signature as setLabelVisable, so that method can hand itself to Invoke.
    ''' </summary>
    Private Delegate Sub setLabelVisableDelegate(ByVal visible As Boolean)

    ''' <summary>
    ''' Shows or hides the no-result label from any thread. Off the UI thread it calls itself again
    ''' through Invoke, which waits until the UI thread has applied the value.
    ''' </summary>
    Private Sub setLabelVisable(ByVal visible As Boolean)
        If Me.gv_noResultMessage.InvokeRequired Then
            Dim d As New setLabelVisableDelegate(AddressOf setLabelVisable)
            Me.gv_noResultMessage.Invoke(d, New Object() {visible})
        Else
            Me.gv_noResultMessage.Visible = visible
        End If
    End Sub

    Public Sub makesNoReultLabel()
        Try
            Me.gv_noResultMessage = New System.Windows.Forms.Label
            Me.gv_noResultMessage.Size = New System.Drawing.Size(400, 100)
            Me.gv_noResultMessage.BackColor = System.Drawing.Color.White
            ' Height / 2 is a Double and CInt rounds halves to even, so a host 301 px tall gives y
            ' = 150. The position is computed only once, when the label is created.
            Me.gv_noResultMessage.Location = New System.Drawing.Point(150, CInt(requestForm_gv.Height / 2))
            Me.gv_noResultMessage.Text = "※검색결과가 없습니다."
            Me.gv_noResultMessage.Font = New System.Drawing.Font("굴림", 14)
            Me.gv_noResultMessage.ForeColor = System.Drawing.Color.Red
            requestForm_gv.Controls.Add(Me.gv_noResultMessage)
            ' Mono's InvokeRequired is False for a control without a handle: the hidden label gets
            ' its handle with its host's, on the window's thread, for setLabelVisable to invoke on.
            AddHandler requestForm_gv.HandleCreated, Sub(sender, e) Me.gv_noResultMessage.Handle.ToString()
            ' BringToFront keeps the label above the grid. It starts hidden until setLabelVisable
            ' shows it.
            Me.gv_noResultMessage.BringToFront()
            Me.gv_noResultMessage.Visible = False
        Catch ex As Exception
            ' Any exception is only logged, so the constructor or Load carries on.
            ' gv_noResultMessage may then be only partly set up.
            UtilLog.DateLog(ex)
        End Try
    End Sub
#End Region



    ''' <summary>
    ''' These selection flags hold the strings "Y" or "N", not Booleans.
    ''' </summary>
    Friend referIndexDesc_gv As String = ""
    Friend is_selectBody_gv As String = "N"
    Friend is_selectAD_gv As String = "N"
    Friend is_selectAT_gv As String = "N"
    Friend is_selectFM_gv As String = "N"
    Friend is_selectMainDesc_gv As String = "N"
    Friend is_selectReason_gv As String = "N"
    Friend is_selectIncludeRvsCommand_gv As String = "N"
    Friend is_selectIncludeRvsContents_gv As String = "N"

    '계획조문 비계획조문 조회여부에 따른 검색시간 조건 주가 변수 start
    Friend is_incPlanJo_gv As String = "N"
    ''' <summary>
    ''' This is replaced by strDate when the second constructor runs.
    ''' </summary>
    Friend strStartDate As String = "19010101"
    '계획조문 비계획조문 조회여부에 따른 검색시간 조건 주가 변수 end

    Private has_message_alert As Boolean = False
    Private requestHttp As HttpWebHelper
    ''' <summary>
    ''' Requests go to the Main server type unless this is changed.
    ''' </summary>
    Friend reqHttpWebServer As HttpWebHelper.HttpWebServerType = HttpWebHelper.HttpWebServerType.Main

    Dim reqJobTitle_gv As String = "조문내용 검색"
    Private doForceToSearch As Boolean = False

    Private search_condition_searchText_contents_gv As String = ""
    Private search_condition_searchText_title_gv As String = ""
    Private search_condition_searchText_except_gv As String = ""
    Private search_condition_LawType_gv As String = ""
    Private lastSelectedLawType_gv As Integer = -1

    Public Sub uContentsDetailSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each item pairs a code with a display name. Index 0 makes "000" the initial law type.
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("000", "법령", Nothing))
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("005", "행정규칙", Nothing))
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("010", "자치법규", Nothing))
        Me.cb_LawType.SelectedIndex = 0
        Me.txt_searchText_contents.Font = New System.Drawing.Font(Me.txt_searchText_contents.Font.FontFamily, 11, System.Drawing.FontStyle.Bold)
        Me.txt_searchText_title.Font = New System.Drawing.Font(Me.txt_searchText_title.Font.FontFamily, 11, System.Drawing.FontStyle.Bold)

        Dim grd_joContentsList_DT_local As DataTable = New DataTable
        SetGridColumn(Me.grd_joContentsList, grd_joContentsList_DT_local)


        LawUtilCom.LawFormInit(Me.Controls)

        initEditor()

        ' With the first constructor, this is where the label is first created, hosted on this
        ' control itself.
        If gv_noResultMessage Is Nothing Then
            makesNoReultLabel()
        End If


        ' The restore below runs after updateCondition, so the checkbox states it sets are applied
        ' last.
        updateCondition()


        'NOTE 검색조건 restore
        Dim isContains = If(Not CType(ParentForm, frmMain).gv_searchConditionList Is Nothing AndAlso
                            CType(ParentForm, frmMain).gv_searchConditionList.ContainsKey(Me.Name), 1, 0)
        If isContains Then
            Dim searchConditionList As Dictionary(Of String, String) = Nothing
            searchConditionList = CType(ParentForm, frmMain).gv_searchConditionList.Item(Me.Name)

            ' All four boxes are cleared first, so only those saved as "Y" end up checked. All
            ' four keys must exist in the saved dictionary, because its indexer throws
            ' KeyNotFoundException for a missing key.
            Me.cb_incPlanJo.Checked = False
            Me.cb_selectBody.Checked = False
            Me.cb_selectAT.Checked = False
            Me.cb_selectFM.Checked = False

            If searchConditionList("is_incPlanJo") = "Y" Then
                Me.cb_incPlanJo.Checked = True
            End If

            If searchConditionList("selectBody") = "Y" Then
                Me.cb_selectBody.Checked = True
            End If

            If searchConditionList("selectAT") = "Y" Then
                Me.cb_selectAT.Checked = True
            End If

            If searchConditionList("selectFM") = "Y" Then
                Me.cb_selectFM.Checked = True
            End If
        End If


    End Sub

End Class
