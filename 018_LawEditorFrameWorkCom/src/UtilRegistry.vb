' Reads and writes string registry values under the current-user or local-machine hive, chosen by
' RegistryType. Both methods pick the hive root first and then open the subkey at path.
Imports Microsoft.Win32


Public Class UtilRegistry
    Public Enum RegistryType
        CurrentUser = 0
        LocalMachine = 1
    End Enum

    ''' <summary>
    ''' 레지스트리 값 쓰기
    ''' </summary>
    ''' <param name="path">경로</param>
    ''' <param name="valuename">Key명</param>
    ''' <param name="value">값</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteValue(ByVal path As String, ByVal valuename As String, ByVal value As String, Optional ByVal RegistryType As RegistryType = UtilRegistry.RegistryType.CurrentUser)
        Dim tmp As RegistryKey = Nothing
        ' Only the two members are handled; any other value leaves tmp Nothing, and the OpenSubKey
        ' call below throws.
        Select Case RegistryType
            Case UtilRegistry.RegistryType.CurrentUser
                tmp = Registry.CurrentUser
            Case UtilRegistry.RegistryType.LocalMachine
                tmp = Registry.LocalMachine
        End Select

        ' The subkey is opened writable; when it is missing, CreateSubKey builds it, including any
        ' missing parent keys.
        Dim regkey As RegistryKey = tmp.OpenSubKey(path, True)

        If regkey Is Nothing Then
            regkey = tmp.CreateSubKey(path)
        End If

        regkey.SetValue(valuename, value)
        regkey.Close()
        tmp.Close()

    End Sub

    ''' <summary>
    ''' 레지스트리 값 읽기
    ''' </summary>
    ''' <param name="path">경로</param>
    ''' <param name="valuename">Key명</param>
    ''' <returns>값</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadValue(ByVal path As String, ByVal valuename As String, Optional RegistryType As RegistryType = UtilRegistry.RegistryType.CurrentUser) As String

        Dim tmp As RegistryKey = Nothing
        Select Case RegistryType
            Case UtilRegistry.RegistryType.CurrentUser
                tmp = Registry.CurrentUser
            Case UtilRegistry.RegistryType.LocalMachine
                tmp = Registry.LocalMachine
        End Select
        Dim result As String = ""
        ' The key is opened read-only. A missing key and a missing value both come back as an
        ' empty string, and a non-string value comes back through ToString, so a DWORD of 1
        ' becomes "1".
        Dim regkey As RegistryKey = tmp.OpenSubKey(path)
        If regkey Is Nothing Then Return ""
        If regkey.GetValue(valuename) Is Nothing Then
            result = ""
        Else
            result = regkey.GetValue(valuename).ToString()
        End If
        regkey.Close()

        Return result
    End Function

End Class
