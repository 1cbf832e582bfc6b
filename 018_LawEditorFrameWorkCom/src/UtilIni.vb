Imports System.Runtime.InteropServices
Imports System.Text

Public Module UtilIni

    Enum IniType
        User
        LawEditor
        LawEditorGov
        LawEditorDL
        HwpVer
        UpdateInfo

    End Enum

#Region "DllImports"
    ''' <summary>
    ''' ANSI variant. The call copies at most nSize - 1 characters plus a terminating null into the
    ''' buffer and returns the count copied.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" ( _
        ByVal IpApplicationName As String, _
        ByVal IpKeyName As String, _
        ByVal IpDefault As String, _
        ByVal IpReturnedString As StringBuilder, _
        ByVal nSize As Integer, _
        ByVal IpFileName As String) As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" ( _
        ByVal IpApplicationName As String, _
        ByVal IpKeyName As String, _
        ByVal IpString As String, _
        ByVal IpFileName As String) As Long

#End Region

    ''' <summary>
    ''' UpdateInfo resolves under the application startup folder. Every other type resolves under
    ''' the per-user folder. A type outside the enum yields an empty path.
    ''' </summary>
    Public Function GetIniPath(ByVal iniType As IniType) As String

        Dim SFR As String = ""

        SFR = ""
        Dim rPath As String = ""
        Dim userFolder As String = ""

        userFolder = UtilFolder.GetUserFolder()

        Select Case iniType
            Case IniType.User
                rPath = String.Format("{0}\{1}", userFolder, Resource.RFiles.FILE0005)
            Case IniType.LawEditor
                rPath = String.Format("{0}\{1}", userFolder, Resource.RFiles.FILE0006)
            Case IniType.LawEditorGov
                rPath = String.Format("{0}\{1}", userFolder, Resource.RFiles.FILE0007)
            Case IniType.LawEditorDL
                rPath = String.Format("{0}\{1}", userFolder, Resource.RFiles.FILE0008)
            Case IniType.HwpVer
                rPath = String.Format("{0}\{1}", userFolder, Resource.RFiles.FILE0009)
            Case IniType.UpdateInfo
                rPath = String.Format("{0}\{1}", Windows.Forms.Application.StartupPath, Resource.RFiles.FILE0010)
        End Select

        SFR = rPath

        Return SFR

    End Function

    Public Function GetValue(ByVal iniType As IniType, ByVal section As String, ByVal Key As String, Optional ByVal bDefaultVal As Object = "") As String
        Dim result As String
        ' The 255-character buffer caps a returned value at 254 characters; longer values come
        ' back truncated.
        Dim temp As New StringBuilder(255)
        Dim strDefaultVal As String

        strDefaultVal = CStr(bDefaultVal)
        ' The default is returned when the section or key is absent. The character count is not
        ' checked, so a missing key and an empty value look the same.
        result = GetPrivateProfileString(section, Key, strDefaultVal, temp, 255, GetIniPath(iniType))
        Return temp.ToString()

    End Function

    Public Sub SetValue(ByVal iniType As IniType, ByVal section As String, ByVal Key As String, ByVal value As String)
        ' With a Nothing value the key is deleted, and with a Nothing key the whole section is.
        ' The result is ignored, so a failed write goes unnoticed.
        WritePrivateProfileString(section, Key, value, GetIniPath(iniType))
    End Sub

End Module
