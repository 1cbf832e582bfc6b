' Popup that loads three check box states from the parent form, lets the user change them, and on
' confirm writes them back, switching on the parent's broader checks they depend on before
' closing.
Imports LawEditor.FrameWork.Com

Public Class frmSettingMorePop

    Private parentForm As uSubModifiedDocCheck

    Public Sub New(ByVal parentForm As uSubModifiedDocCheck)

        Try
            Me.parentForm = parentForm

            ' 이 호출은 디자이너에 필요합니다.
            InitializeComponent()

            ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.
            LawFormInit(Me.Controls)
            ' Start from the parent's current values so the popup shows the existing choices.
            cb_checkHangBlank.Checked = parentForm.cb_checkHangBlank.Checked
            cb_IncNormalOtherLawRef.Checked = parentForm.cb_IncNormalOtherLawRef.Checked
            cb_IncNormalBodyRef.Checked = parentForm.cb_IncNormalBodyRef.Checked
        Catch ex As Exception
            DateLog(ex)
        End Try

    End Sub

    Private Sub btn_confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_confirm.Click

        parentForm.cb_checkHangBlank.Checked = cb_checkHangBlank.Checked
        parentForm.cb_IncNormalOtherLawRef.Checked = cb_IncNormalOtherLawRef.Checked
        parentForm.cb_IncNormalBodyRef.Checked = cb_IncNormalBodyRef.Checked

        ' The hang-blank option also turns on the parent's blank check.
        If cb_checkHangBlank.Checked = True And parentForm.cb_checkBlank.Checked = False Then
            parentForm.cb_checkBlank.Checked = True
        End If

        ' Either reference option turns on the parent's reference check; the body-reference value
        ' read here was copied from the popup just above.
        If (cb_IncNormalOtherLawRef.Checked = True Or parentForm.cb_IncNormalBodyRef.Checked = True) And parentForm.cb_checkReferences.Checked = False Then
            parentForm.cb_checkReferences.Checked = True
        End If

        ' Closing without confirming leaves the parent unchanged.
        Me.Close()

    End Sub

End Class
