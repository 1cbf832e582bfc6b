' The tests share the program's static settings (LawComGlobal, LawEditorProgramInfo), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class IniTests

    <Fact>
    Public Sub SettingsWrittenToTheIniAreReadBack()
        File.Delete(UtilIni.GetIniPath(UtilIni.IniType.LawEditor))
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "QASERVER", "2")
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "DEV_MODE", "1")
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "OTHER", "QASERVER", "9")
        Assert.Equal("2", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "QASERVER", "4"))

        ' Keys and sections match whatever their case; a new value replaces the old one.
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "info", "qaserver", "3")
        Assert.Equal("3", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "QASERVER", "4"))
        Assert.Equal("9", UtilIni.GetValue(UtilIni.IniType.LawEditor, "OTHER", "QASERVER", "4"))

        ' A missing key gives the default; Nothing removes a key, and a Nothing key the section.
        Assert.Equal("4", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "MISSING", "4"))
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "QASERVER", Nothing)
        Assert.Equal("4", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "QASERVER", "4"))
        Assert.Equal("1", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "DEV_MODE", "0"))
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", Nothing, Nothing)
        Assert.Equal("0", UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "DEV_MODE", "0"))
        Assert.Equal("9", UtilIni.GetValue(UtilIni.IniType.LawEditor, "OTHER", "QASERVER", "4"))
    End Sub

    <Fact>
    Public Sub UserInfoIsSavedEncodedAndLoadedBack()
        Dim saved As New LawUserInfoData With {.UserId = "lawmaker", .UserName = "홍길동", .DeptName = "법제 지원과", .LoginAuto = True, .maxCommandCount = 20}
        LawComGlobal.g_hwp_save_type = 1
        saved.UserInfoSave()

        ' Every value is stored as Base64 of its UTF-8 bytes.
        Dim stored As String = UtilIni.GetValue(UtilIni.IniType.User, "userinfo", "UserName", "")
        Assert.Equal("7ZmN6ri464+Z", stored)
        Assert.Equal("홍길동", UtilString.decodeBase(stored))

        Dim loaded As New LawUserInfoData
        loaded.UserInfoLoad()
        Assert.Equal("lawmaker", loaded.UserId)
        Assert.Equal("홍길동", loaded.UserName)
        Assert.Equal("법제 지원과", loaded.DeptName)
        Assert.True(loaded.LoginAuto)
        Assert.False(loaded.PollBool)
        Assert.Equal(20, loaded.maxCommandCount)
        Assert.Equal(1, loaded.hwp_save_type)
    End Sub

End Class
