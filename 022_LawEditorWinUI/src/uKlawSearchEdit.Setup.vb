' Sets up a law search panel. The constructor prepares the control, and Load sizes the grid and
' labels, fills the law-type combo and picks its starting entry. CboLwType_chk turns a combo
' position into a category string, which SetLwLable uses to choose captions and blank the result
' labels, so list order and Select Case indices must stay in step.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors

Partial Public Class uKlawSearchEdit
	Inherits System.Windows.Forms.UserControl

	''' <remarks>UI 레이어에서 선택한 데이터 리스트 참조</remarks>
	Public Property workspaceDataList As Biz.Structure.View.LawViewMainList


	Private cnt As Integer = 1
	Private NextPageCnt As Integer = 2

	Public Sub New(ByVal frmMakingTypeSelect As frmMakingTypeSelect)
		' Both flags are reset first, so every new control starts with them false whatever an
		' earlier instance left.
		gv_checkUseNewKlawFile1 = False
		gv_checkUseNewKlawFile2 = False
		' 이 호출은 디자이너에 필요합니다.
		Me.frmMakingTypeSelect = frmMakingTypeSelect
		InitializeComponent()

		' Runs after InitializeComponent so the designer controls already exist in Me.Controls.
		LawUtilCom.LawFormInit(Me.Controls)

		Me.btnSearch.BackgroundImage = My.Resources.search
	End Sub

	Private Sub userLwsearch2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim arrLength As Integer = 2

		'grid Width
		Me.pnlGrid.Width = Me.Width * 0.91

		'text Trim
		Me.LblLwTitle.MinimumSize = New Size(Me.pnlGrid.Width * 0.92, 18)
		' With arrLength at 2, each of these four labels gets a minimum size of 100 by 18 pixels.
		Me.LblLwType.MinimumSize = New Size(50 * arrLength, 18)
		Me.LblGongPoNumber.MinimumSize = New Size(50 * arrLength, 18)
		Me.LblGongPoDate.MinimumSize = New Size(50 * arrLength, 18)
		Me.LblSiHangDate.MinimumSize = New Size(50 * arrLength, 18)

		Me.SelectComboBoxList()
		' With no saved type, local-government users start on index 12, "자치법규(전체)", and all others
		' on index 0.
		If LawEditorProgramInfo.LawUserInfo.LawTypeSelected Is Nothing OrElse LawEditorProgramInfo.LawUserInfo.LawTypeSelected.Trim.Length = 0 Then
			If LawEditorProgramInfo.LawUserInfo.UserOrgKind = "지방자치단체" Then
				Me.CboLwType.SelectedIndex = 12
			Else
				Me.CboLwType.SelectedIndex = 0
			End If
		Else
			' The saved text is converted implicitly to the index, so it must hold a number such
			' as "12".
			Me.CboLwType.SelectedIndex = LawEditorProgramInfo.LawUserInfo.LawTypeSelected.Trim()
		End If

		Me.TxtLwTitle.Select()
		Me.BtnLwWrite.Enabled = False
	End Sub

	Private Sub SelectComboBoxList()
		Dim list As New List(Of ComboBoxData)
		' The one-element array fills {0} with two spaces, indenting sub-types under their "(전체)"
		' headers.
		Dim arrList As String() = New String(0) {"  "}

		list.Add(New ComboBoxData("000", "법령(전체)", Nothing))
		list.Add(New ComboBoxData("001", String.Format("{0}법률", arrList), Nothing))
		list.Add(New ComboBoxData("002", String.Format("{0}대통령령", arrList), Nothing))
		list.Add(New ComboBoxData("003", String.Format("{0}총리령/부령", arrList), Nothing))
		list.Add(New ComboBoxData("004", String.Format("{0}헌법기관규칙", arrList), Nothing))
		list.Add(New ComboBoxData("005", "행정규칙(전체)", Nothing))
		' Items are placed by position, not by code: "007" and "008" sit at indices 6 and 7 before
		' "006" at 8, and CboLwType_chk reads only positions.
		list.Add(New ComboBoxData("007", String.Format("{0}대통령훈령", arrList), Nothing))
		list.Add(New ComboBoxData("008", String.Format("{0}국무총리훈령", arrList), Nothing))
		list.Add(New ComboBoxData("006", String.Format("{0}훈령", arrList), Nothing))
		list.Add(New ComboBoxData("009", String.Format("{0}예규", arrList), Nothing))
		list.Add(New ComboBoxData("010", String.Format("{0}고시", arrList), Nothing))
		list.Add(New ComboBoxData("011", String.Format("{0}공고", arrList), Nothing))
		list.Add(New ComboBoxData("012", "자치법규(전체)", Nothing))
		list.Add(New ComboBoxData("013", String.Format("{0}조례", arrList), Nothing))
		list.Add(New ComboBoxData("014", String.Format("{0}규칙", arrList), Nothing))
		list.Add(New ComboBoxData("020", "공공기관규정 등", Nothing))

		Me.CboLwType.Properties.Items.AddRange(list)
	End Sub

	''' <summary>
	''' Indices with no matching case leave Seq as Nothing, so SetLwLable then matches no branch and
	''' keeps the current captions.
	''' </summary>
	Private Function CboLwType_chk(ByVal CboLwCnt As Integer)
		Dim Seq As Object

		Select Case CboLwCnt
			Case 0 'CurrentLawAll
				Seq = "CurrentLawAll"
			Case 1, 2, 3, 4 'CurrentLaw
				Seq = "CurrentLaw"
			Case 5 'AdmrulAll
				Seq = "AdmrulAll"
			Case 6, 7, 8, 9, 10, 11 ' Admrul
				Seq = "Admrul"
			Case 12 'OrdinAll
				Seq = "OrdinAll"
			Case 13, 14 ' Ordin
				Seq = "Ordin"
			Case 15
				Seq = "Ordin"
			Case 20
				Seq = "Etc"
		End Select

		Return Seq
	End Function

	Private Sub SetLwLable(ByVal CboLwType_SelectItem_ID As Integer)
		Dim Searchflg As String = CboLwType_chk(CboLwType_SelectItem_ID)
		Searchflg = CboLwType_chk(CboLwType_SelectItem_ID)
		Select Case Searchflg
			Case "CurrentLawAll", "CurrentLaw"
				Me.LabelControl5.Text = "법령명"
				Me.LabelControl8.Text = "종류"
				Me.LabelControl7.Text = "공포번호"
				Me.LabelControl13.Text = "공포일자"
				Me.LabelControl15.Text = "시행일자"
				Me.LblLwTitle.Text = ""
				Me.LblLwType.Text = ""
				Me.LblGongPoNumber.Text = ""
				Me.LblGongPoDate.Text = ""
				Me.LblSiHangDate.Text = ""
			' Administrative rules use issue-number and issue-date captions and blank the fifth
			' caption; every branch also empties the five value labels.
			Case "AdmrulAll", "Admrul", "Etc"
				Me.LabelControl5.Text = "법령명"
				Me.LabelControl8.Text = "종류"
				Me.LabelControl7.Text = "발령번호"
				Me.LabelControl13.Text = "발령일자"
				Me.LabelControl15.Text = ""
				Me.LblLwTitle.Text = ""
				Me.LblLwType.Text = ""
				Me.LblGongPoNumber.Text = ""
				Me.LblGongPoDate.Text = ""
				Me.LblSiHangDate.Text = ""
			Case "OrdinAll", "Ordin"
				Me.LabelControl5.Text = "법규명"
				Me.LabelControl8.Text = "종류"
				Me.LabelControl7.Text = "공포번호"
				Me.LabelControl13.Text = "공포일자"
				Me.LabelControl15.Text = "시행일자"
				Me.LblLwTitle.Text = ""
				Me.LblLwType.Text = ""
				Me.LblGongPoNumber.Text = ""
				Me.LblGongPoDate.Text = ""
				Me.LblSiHangDate.Text = ""
		End Select
	End Sub

End Class
