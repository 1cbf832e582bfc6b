Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

''' <summary>
''' Law documents kept on the file server, through FileServerLoadUtil, against the stand-in
''' server (stubs/LawServer) that the editor ini's SERVER_BASE points the program at.
''' </summary>
Public Class FileServerTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer

    Public Sub New()
        LawEditorProgramInfo.LawUserInfo = New LawUserInfoData With {.UserId = "tester"}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    <Fact>
    Public Sub TheOriginalBodyOfALawIsFetchedFromTheFolderOfItsLawGroup()
        ' An administrative rule of the server's data set; it has no hwp copy, so the xml one comes.
        Dim local As String = FileServerLoadUtil.downloadLEOriginalBodyDownload(LawTopType.AL, "200001", "200101", "20220301")
        Try
            Assert.Contains("<행정규칙명>공공도서관 운영 지침</행정규칙명>", File.ReadAllText(local))
        Finally
            If File.Exists(local) Then File.Delete(local)
        End Try
    End Sub

    <Fact>
    Public Sub TheOriginalBodyOfAStatuteIsReadFromItsHwpCopy()
        ' A statute of the server's data set has an hwp copy, so its contents are read from that one.
        Dim local As String = Nothing
        Dim data As String = FileServerLoadUtil.downloadLEOriginalBodyContents(LawTopType.Law, "001001", "100102", "20230704", local)
        Using editor As New LEHwpEdit
            editor.UtilHwp.SetData(data, False)
            Assert.Contains("제1조(목적) 이 법은 도서관 이용자의 개인정보와 열람 기록을 보호하여", editor.UtilHwp.GetText(False))
        End Using
    End Sub

    <Fact>
    Public Sub AStyledBodyUploadedToTheFileServerComesBackFromIt()
        Dim text As String = "제1조(목적) 이 법은 도서관 이용자의 개인정보를 보호함을 목적으로 한다."
        Dim data As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(text)
            data = editor.UtilHwp.GetData()
        End Using
        ' The editor on this thread gives it the Windows Forms context, as on the program's UI thread.
        FileServerLoadUtil.uploadStyledHwpToServer(LawTopType.Law, "001001", "100102", "20230704", data)
        Dim back As String = FileServerLoadUtil.downloadStyledHwpFromServer(LawTopType.Law, "001001", "100102", "20230704")
        Using editor As New LEHwpEdit
            editor.UtilHwp.SetData(back, False)
            Assert.Equal(text, editor.UtilHwp.GetText(False).Trim())
        End Using
    End Sub

End Class
