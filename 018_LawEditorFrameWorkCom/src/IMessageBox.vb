''' <summary>
''' Sends an error report built from a given message-box form.
''' </summary>
Public Interface IMessageBox

    Sub SendErrorReport(frmMsgBox As System.Windows.Forms.Form)


End Interface
