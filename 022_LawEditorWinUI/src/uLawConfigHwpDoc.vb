' A settings control that edits five HWP paper values as text. The constructor fills a private
' LawConfHwpInfoData and shows it in the text boxes through PaperBaseHwpInfo. PaperDataSave reads
' the boxes back and publishes a shallow copy, so edits stay local until it is called.
Imports LawEditor.FrameWork.Com

Public Class uLawConfigHwpDoc

    Dim confHwpInfoData As LawConfHwpInfoData = New LawConfHwpInfoData()
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        LawUtilCom.LawFormInit(Controls)

        VersionInfo()

        ' The fields start from a copy of LawEditorProgramInfo.LawConfigHwpInfo when it is set.
        If LawEditorProgramInfo.LawConfigHwpInfo IsNot Nothing Then
            confHwpInfoData = CType(LawEditorProgramInfo.LawConfigHwpInfo.ShallowCopy(), LawConfHwpInfoData)
        End If
        ' This runs after the copy so the boxes show the shared values, not the defaults of a new
        ' LawConfHwpInfoData.
        PaperBaseHwpInfo()

    End Sub

    Private Sub VersionInfo()


        LblVersionInfo.Text = String.Format("{0} Ver.{1}", ProductData.PRODUCT_NAME, Application.ProductVersion)
    End Sub


    Public Sub PaperDataSave()
        confHwpInfoData.LineSpacing = TxtLineSpacing.Text.Trim()
        confHwpInfoData.PaperWidth = TxtPaperWidth.Text.Trim()
        confHwpInfoData.PaperHeight = TxtPaperHeight.Text.Trim()
        confHwpInfoData.LeftRightMargin = TxtLeftRightMagin.Text.Trim()
        confHwpInfoData.TopBottomMargin = TxtTopBottomMargin.Text.Trim()
        ' Copying again keeps later edits to confHwpInfoData from reaching the shared object.
        LawEditorProgramInfo.LawConfigHwpInfo = confHwpInfoData.ShallowCopy()
    End Sub
    Private Sub PaperBaseHwpInfo()
        TxtLineSpacing.Text = confHwpInfoData.LineSpacing
        TxtPaperWidth.Text = confHwpInfoData.PaperWidth
        TxtPaperHeight.Text = confHwpInfoData.PaperHeight
        TxtLeftRightMagin.Text = confHwpInfoData.LeftRightMargin
        TxtTopBottomMargin.Text = confHwpInfoData.TopBottomMargin
    End Sub

    Private Sub TxtLineSpacing_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtLineSpacing.KeyDown, TxtLeftRightMagin.KeyDown, TxtPaperWidth.KeyDown, TxtPaperHeight.KeyDown, TxtTopBottomMargin.KeyDown
        ' Any other key shows a message and clears the whole box. A decimal point typed after "12"
        ' empties it, and so do Delete and the arrow keys.
        If ((e.KeyCode < Keys.D0) Or (e.KeyCode > Keys.D9)) And ((e.KeyCode < Keys.NumPad0) Or (e.KeyCode > Keys.NumPad9)) And (e.KeyCode <> Keys.Back) And (e.KeyCode <> Keys.Enter) Then
            MessageHelper.openMessageBox("숫자만 입력하세요")
            CType(sender, DevExpress.XtraEditors.TextEdit).Text = ""
        End If
    End Sub
End Class
