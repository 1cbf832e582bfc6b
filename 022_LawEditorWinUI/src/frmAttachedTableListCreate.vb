Imports LawEditor.FrameWork.Com

''' <summary>
''' Asks for a new attached table (별표) or form (서식): its number and title, and whether it is written
''' new on a portrait or landscape page or loaded from an HWP file.
''' </summary>
Public Class frmAttachedTableListCreate
    Inherits DevExpress.XtraEditors.XtraForm

    Public Property lawViewType As LawViewType
    Public Property bNew As Boolean

    ''' <summary>The number, as the list writes it ("별표 3", "별지 제3호서식", "별지 제1호의2서식").</summary>
    Public MoveAndCreateListVal2 As String = ""
    Public CreateTitle As String = ""
    ''' <summary>True: written new; False: loaded from CurrentLawPath.</summary>
    Public CurrentOrAddLawChk As Boolean = True
    Public CurrentLawPath As String = Nothing
    ''' <summary>True for a landscape page.</summary>
    Public PaperWay As Boolean

    Private ReadOnly txtNo As New TextBox()
    Private ReadOnly txtTitle As New TextBox()
    Private ReadOnly rdoNew As New RadioButton()
    Private ReadOnly rdoFile As New RadioButton()
    Private ReadOnly txtFile As New TextBox()
    Private ReadOnly chkLandscape As New CheckBox()

    Public Sub New()
        SetUpWindow(Me, "frmAttachedTableListCreate", "별표 추가", 420, 290, True)

        rdoNew.Text = "새로 작성"
        rdoNew.Checked = True
        rdoFile.Text = "한글 파일에서 불러오기"
        chkLandscape.Text = "가로 용지"
        txtFile.ReadOnly = True
        Dim btnFile As New Button()
        btnFile.Text = "찾기..."
        btnFile.AutoSize = True

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "번호", txtNo)
        AddRow(table, "제목", txtTitle)
        AddRow(table, Nothing, rdoNew)
        AddRow(table, Nothing, chkLandscape)
        AddRow(table, Nothing, rdoFile)
        AddRow(table, "파일", txtFile)
        AddRow(table, Nothing, btnFile)
        Dim buttons() As Button = AddButtonBar(Me, "취소", "확인")
        Me.CancelButton = buttons(0)
        buttons(0).DialogResult = DialogResult.Cancel
        AddHandler buttons(1).Click, AddressOf btnOk_Click
        AddHandler btnFile.Click, AddressOf btnFile_Click
        AddHandler rdoNew.CheckedChanged, Sub(s, e) chkLandscape.Enabled = rdoNew.Checked
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.Text = If(lawViewType = LawViewType.FM, "서식 추가", "별표 추가")
    End Sub

    ''' <summary>The list's name of number n of the kind shown; a 서식's branch number follows its 호 ("1의2": "별지 제1호의2서식").</summary>
    Public Shared Function ItemName(ByVal viewType As LawViewType, ByVal n As String) As String
        If viewType = LawViewType.FM Then Return String.Format("별지 제{0}서식", If(n.Contains("의"), n.Replace("의", "호의"), n & "호"))
        Return String.Format("별표 {0}", n)
    End Function

    Private Sub btnFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using dialog As New OpenFileDialog()
            dialog.Filter = "한글 문서 (*.hwp;*.hwpx)|*.hwp;*.hwpx"
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                txtFile.Text = dialog.FileName
                rdoFile.Checked = True
            End If
        End Using
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtNo.Text.Trim = "" Then
            MessageHelper.openMessageBox("번호를 입력하세요.")
            Return
        End If
        MoveAndCreateListVal2 = ItemName(lawViewType, txtNo.Text.Trim)
        CreateTitle = txtTitle.Text.Trim
        CurrentOrAddLawChk = rdoNew.Checked
        CurrentLawPath = If(rdoFile.Checked AndAlso txtFile.Text <> "", txtFile.Text, Nothing)
        PaperWay = chkLandscape.Checked
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
