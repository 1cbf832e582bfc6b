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

        ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
        [Editor] = LawEditor
    End Enum

#Region "DllImports"
    ''' <summary>
    ''' kernel32's profile functions are not to be had off Windows, so these two do their work on the
    ''' ini file itself. Sections and keys match whatever their case, and values are trimmed. The
    ''' call copies at most nSize - 1 characters into the buffer and returns the count copied.
    ''' </summary>
    Function GetPrivateProfileString(ByVal IpApplicationName As String, ByVal IpKeyName As String, ByVal IpDefault As String, ByVal IpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal IpFileName As String) As Integer
        Dim lines As List(Of String) = ReadIniLines(IpFileName)
        Dim index As Integer = FindIniKey(lines, IpApplicationName, IpKeyName)
        Dim value As String = If(index < 0, If(IpDefault, ""), lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim())
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        IpReturnedString.Length = 0
        IpReturnedString.Append(value)
        Return value.Length
    End Function

    ''' <summary>
    ''' A Nothing key removes the section, a Nothing value removes the key; a new key goes at the end
    ''' of its section, and a new section at the end of the file.
    ''' </summary>
    Private Function WritePrivateProfileString(ByVal IpApplicationName As String, ByVal IpKeyName As String, ByVal IpString As String, ByVal IpFileName As String) As Long
        Dim lines As List(Of String) = ReadIniLines(IpFileName)
        Dim section As Integer = FindIniSection(lines, IpApplicationName)
        Dim index As Integer = FindIniKey(lines, IpApplicationName, IpKeyName)
        If IpKeyName Is Nothing Then
            If section >= 0 Then lines.RemoveRange(section, NextIniSection(lines, section) - section)
        ElseIf IpString Is Nothing Then
            If index >= 0 Then lines.RemoveAt(index)
        ElseIf index >= 0 Then
            lines(index) = IpKeyName & "=" & IpString
        ElseIf section >= 0 Then
            lines.Insert(NextIniSection(lines, section), IpKeyName & "=" & IpString)
        Else
            lines.Add("[" & IpApplicationName & "]")
            lines.Add(IpKeyName & "=" & IpString)
        End If
        IO.File.WriteAllLines(IpFileName, lines)
        Return 1
    End Function

    Private Function ReadIniLines(ByVal fileName As String) As List(Of String)
        If IO.File.Exists(fileName) Then Return New List(Of String)(IO.File.ReadAllLines(fileName))
        Return New List(Of String)
    End Function

    Private Function FindIniSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") AndAlso String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The line after the last line of the section that starts at line section.</summary>
    Private Function NextIniSection(ByVal lines As List(Of String), ByVal section As Integer) As Integer
        For i As Integer = section + 1 To lines.Count - 1
            If lines(i).Trim().StartsWith("[") Then Return i
        Next
        Return lines.Count
    End Function

    Private Function FindIniKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim start As Integer = FindIniSection(lines, section)
        If start < 0 OrElse key Is Nothing Then Return -1
        For i As Integer = start + 1 To NextIniSection(lines, start) - 1
            Dim equals As Integer = lines(i).IndexOf("="c)
            If equals > 0 AndAlso String.Equals(lines(i).Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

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
