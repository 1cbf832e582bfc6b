' Dialog that lets the user choose an HWP file and confirm it. Browsing stores the chosen path in
' both CurrentLawPath and the text box, and confirming returns OK only when both are filled;
' setting lawViewType retitles the window.
Imports LawEditor.FrameWork.Com

Public Class frmAttachedTableListAddMore


    Public CurrentLawPath As String

    Private _lawViewType As LawViewType

    Public Property lawViewType() As LawViewType
        Get
            Return _lawViewType
        End Get
        Set(ByVal value As LawViewType)
            _lawViewType = value
            ' The title is the law type name looked up for the new view type, followed by a fixed
            ' suffix.
            Me.Text = String.Format("{0} 신설", UtilLawTypeNameCode.GetLawTypeData(_lawViewType, LawTypeDataUtil.TypeStringType.LawTypeName, True))
        End Set
    End Property


    Private Sub BtnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click

        If TxtFileName.EditValue = "" Then
            MessageHelper.openMessageBox("추가할 파일을 선택하세요.")
            Return
        End If

        ' CurrentLawPath is public, so a caller can set it or clear it independently of the text
        ' box; both are checked, with the same message.
        If CurrentLawPath Is Nothing OrElse CurrentLawPath.Length = 0 Then
            MessageHelper.openMessageBox("추가할 파일을 선택하세요.")
            Return
        End If

        ' Setting DialogResult before closing lets the ShowDialog caller see OK; the close button
        ' leaves it unset.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        '20150903
        LawUtilCom.LawFormInit(Me.Controls)
        btn_FindFile.BackgroundImage = My.Resources.search
    End Sub

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_FindFile.Click
        Dim path As String = ""
        ' Both values change only when the file dialog returns OK, so cancelling keeps the earlier
        ' selection.
        If UtilUI.OpenFile("열기", UtilUI.FilterType.HwpFile, path) = DialogResult.OK Then
            CurrentLawPath = path
            TxtFileName.EditValue = path
        End If
    End Sub

   
End Class
