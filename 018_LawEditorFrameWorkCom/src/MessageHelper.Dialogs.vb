' Shows the product's yes/no, yes/no/cancel and error dialogs, each titled with
' ProductData.PRODUCT_NAME. The yes/no and yes/no/cancel methods hide the LoadingHelper indicator
' while the modal box is open and show it again afterwards, but only if it was visible before the
' call. The DisplayExceptionMessage overloads write to UtilLog.DateLog first and then show the
' error. Three of them show a topmost frmMessageBox through the private DisplayMessage overloads;
' the one that takes only an exception shows a fixed text in a plain MessageBox. Overloads taking
' a ParamArray run String.Format on the message before it is shown.
#Region "Imports"


#End Region

Partial Public Class MessageHelper

	''' <summary>
	''' Selects the icon in openMessageYesNo and is passed to frmMessageBox.ChangeDlgType. Question
	''' and Question2 both give the question icon, and any value without its own Case, such as Base
	''' or the later names, gives no icon.
	''' </summary>
	Public Enum DialogType
		information		' 정보에 사용하는 아이콘표시 MessageBoxIcon.Information.
		Warning			' 경고에 사용하는 아이콘표시 MessageBoxIcon.Warning.
		Err				' 오류에 사용하는 아이콘표시 MessageBoxIcon.Error.
		Question		' 질문에 사용하는 기본 아이콘을 표시 MessageBoxIcon.Question.
		Question2
		Base
		' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
		[Message]
		[None]
		[OK]
		[YES_NO]
		[YES_NO_QUESTION]
		[YesNo]
		[save]
	End Enum

	Public Shared ParentMainForm As IMessageBox

	''' <summary>
	''' String.Format throws FormatException when the message refers to an index beyond param; this
	''' method does not catch it.
	''' </summary>
	Public Shared Sub openMessageBox(ByVal message As String, ByVal ParamArray param As Object())
		MessageBox.Show(String.Format(message, param), ProductData.PRODUCT_NAME)
	End Sub

	Public Shared Function openMessageYesNo(ByVal message As String, Optional ByVal dialogType As DialogType = DialogType.Base) As DialogResult
		' 로딩 실행중이면 종료 후 창을 띄운다.
		Dim bIsLoadingFlag As Boolean = False
		' The flag makes the indicator visible again at the end only when it was visible at the
		' start, so an indicator that was already hidden stays hidden.
		If LoadingHelper.Visible Then
			LoadingHelper.Visible = False
			bIsLoadingFlag = True
		End If

		Dim dlgResult As DialogResult
		' With dialogType Warning, for example, the box has Yes and No buttons and the warning
		' icon. With the default Base, the Case Else branch shows the buttons without an icon.
		Select Case dialogType
			Case MessageHelper.DialogType.Err
				dlgResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Error)

			Case MessageHelper.DialogType.Warning
				dlgResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

			Case MessageHelper.DialogType.information
				dlgResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

			Case MessageHelper.DialogType.Question, MessageHelper.DialogType.Question2
				dlgResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

			Case Else
				dlgResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo)
		End Select

		' 로딩작업이 실행중이면 다시 실행
		If bIsLoadingFlag Then
			LoadingHelper.Visible = True
		End If

		Return dlgResult
	End Function

	Public Shared Function openMessageYesNo(ByVal message As String, ByVal ParamArray param As Object()) As DialogResult
		' 로딩 실행중이면 종료 후 창을 띄운다.
		Dim bIsLoadingFlag As Boolean = False
		If LoadingHelper.Visible Then
			LoadingHelper.Visible = False
			bIsLoadingFlag = True
		End If

		Dim Result As DialogResult
		' If formatting or showing fails, the exception is logged and the unformatted
		' message is shown instead so the user still answers.
		Try
			Result = MessageBox.Show(String.Format(message, param), ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo)
		Catch ex As Exception
			UtilLog.DateLog(message, ex)
			Result = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNo)
		End Try

		' 로딩작업이 실행중이면 다시 실행
		If bIsLoadingFlag Then
			LoadingHelper.Visible = True
		End If

		Return Result
	End Function

	Public Shared Function openMessageYesNoCancel(ByVal message As String) As DialogResult
		' 로딩 실행중이면 종료 후 창을 띄운다.
		Dim bIsLoadingFlag As Boolean = False
		If LoadingHelper.Visible Then
			LoadingHelper.Visible = False
			bIsLoadingFlag = True
		End If

		' Closing the box with its title-bar button returns Cancel, because the box has a Cancel
		' button.
		Dim Result As DialogResult = MessageBox.Show(message, ProductData.PRODUCT_NAME, MessageBoxButtons.YesNoCancel)

		' 로딩작업이 실행중이면 다시 실행
		If bIsLoadingFlag Then
			LoadingHelper.Visible = True
		End If
		Return Result
	End Function

	Public Shared Function openMessageYesNoCancel(ByVal message As String, ByVal ParamArray param As Object()) As DialogResult
		' 로딩 실행중이면 종료 후 창을 띄운다.
		Dim bIsLoadingFlag As Boolean = False
		If LoadingHelper.Visible Then
			LoadingHelper.Visible = False
			bIsLoadingFlag = True
		End If

		Dim Result As DialogResult = MessageBox.Show(String.Format(message, param), ProductData.PRODUCT_NAME, MessageBoxButtons.YesNoCancel)

		' 로딩작업이 실행중이면 다시 실행
		If bIsLoadingFlag Then
			LoadingHelper.Visible = True
		End If

		Return Result
	End Function

	''' <summary>
	''' The same text goes to the log and to an error-type frmMessageBox.
	''' </summary>
	Public Shared Sub DisplayExceptionMessage(ByVal message As String)
		UtilLog.DateLog(message)
		DisplayMessage(message, DialogType.Err)
	End Sub

	Public Shared Sub DisplayExceptionMessage(ByVal message As String, ByVal ParamArray param As Object())
		UtilLog.DateLog(message, param)
		DisplayMessage(message, DialogType.Err, param)
	End Sub

	''' <summary>
	''' The message and exception go only to the log; the user sees a fixed generic notice instead.
	''' </summary>
	Public Shared Sub DisplayExceptionMessage(ByVal message As String, ByVal ex As Exception)
		UtilLog.DateLog(message, ex)

		MessageBox.Show("작업 중 오류가 발생하였습니다. 관리자에게 문의 하세요.", ProductData.PRODUCT_NAME)
	End Sub

	''' <summary>
	''' The log receives the formatted text, while DisplayMessage formats the raw message again
	''' itself before showing it.
	''' </summary>
	Public Shared Sub DisplayExceptionMessage(ByVal message As String, ByVal ex As Exception, ByVal ParamArray param As Object())
		UtilLog.DateLog(String.Format(message, param), ex)
		DisplayMessage(message, DialogType.Err, ex, param)
	End Sub

	''' <summary>
	''' Using disposes the form once ShowDialog returns. TopMost keeps the dialog above other
	''' windows. The public callers discard the returned result.
	''' </summary>
	Private Shared Function DisplayMessage(ByVal message As String, ByVal dialogType As DialogType) As DialogResult
		Using frmMsg As New frmMessageBox(message)
		frmMsg.ChangeDlgType(dialogType)
		frmMsg.BringToFront()
		frmMsg.TopLevel = True
		frmMsg.TopMost = True
		Return frmMsg.ShowDialog()
		End Using
	End Function

	''' <summary>
	''' Formatting happens before the form is built, so the form receives only the final text.
	''' </summary>
	Private Shared Function DisplayMessage(ByVal message As String, ByVal dialogType As DialogType, ByVal ParamArray param As Object()) As DialogResult
		message = String.Format(message, param)
		Using frmMsg As New frmMessageBox(message)
		frmMsg.ChangeDlgType(dialogType)
		frmMsg.BringToFront()
		frmMsg.TopLevel = True
		frmMsg.TopMost = True
		Return frmMsg.ShowDialog()
		End Using
	End Function

	''' <summary>
	''' The exception is handed to the frmMessageBox constructor together with the text.
	''' </summary>
	Private Shared Function DisplayMessage(ByVal message As String, ByVal dialogType As DialogType, ByVal ex As Exception) As DialogResult
		Using frmMsg As New frmMessageBox(message, ex)
		frmMsg.ChangeDlgType(dialogType)
		frmMsg.BringToFront()
		frmMsg.TopLevel = True
		frmMsg.TopMost = True
		Return frmMsg.ShowDialog()
		End Using
	End Function

	Private Shared Function DisplayMessage(ByVal message As String, ByVal dialogType As DialogType, ByVal ex As Exception, ByVal ParamArray param As Object()) As DialogResult
		message = String.Format(message, param)
		Using frmMsg As New frmMessageBox(message, ex)
		frmMsg.ChangeDlgType(dialogType)
		frmMsg.BringToFront()
		frmMsg.TopLevel = True
		frmMsg.TopMost = True
		Return frmMsg.ShowDialog()
		End Using
	End Function

End Class
