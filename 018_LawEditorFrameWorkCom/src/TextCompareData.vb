Imports System.Text.RegularExpressions

Public Class TextCompareData
    Public Property name As String
    Public Property value As Integer 'equal :0, 포함:1, 페이지 첫줄의 포함관련:2, startsWith:3, endsWith:4
    Public Sub New(name As String, value As Integer)
        Me.name = name
        Me.value = value
    End Sub


    Public Function isMatches(inText As String, Optional isPageFirstLine As Boolean = False) As Boolean
        Try


            If value = 0 AndAlso EqualsWith(inText, name) Then
            ElseIf value = 1 AndAlso contains(inText, name) Then
            ElseIf value = 2 AndAlso contains(inText, name) AndAlso isPageFirstLine = True Then
            ElseIf value = 3 AndAlso startsWith(inText, name) Then
            ElseIf value = 4 AndAlso endsWith(inText, name) Then
            ElseIf value = 5 AndAlso matchesWith(inText, name) Then
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' oriStr 문자열과 compareStr 문자열이 서로 같은지 확인한다.
    ''' 공백과 양끝의 여백을 제거하고 같은지 체크하므로서 같은 것으로 판단되는 경우 [대상확인/포함확인/oriStr.Trim.Equals(compareStr.Trim)]
    ''' </summary>
    ''' <param name="oriStr">대상문자열</param>
    ''' <param name="compareStr">비교문자열</param>
    ''' <returns>문자열이 같으면 true 아니면 false</returns>
    ''' <remarks></remarks>
    Public Function EqualsWith(oriStr As String, compareStr As String) As Boolean
        oriStr = oriStr.Replace(" ", "")
        compareStr = compareStr.Replace(" ", "")
        oriStr = oriStr.Trim
        compareStr = compareStr.Trim
        If oriStr.Length = 0 Then
            Return False
        End If

        If oriStr.Trim.Equals(compareStr.Trim) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' compareStr 문자열로 inStr 문자열이 시작하는지 확인
    ''' 공백과 양끝의  제거하고 같은지 체크[대상확인/포함확인/inStr.Trim.StartsWith(compareStr.Trim)]
    ''' </summary>
    ''' <param name="inStr">대상문자열</param>
    ''' <param name="compareStr">비교문자열</param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function startsWith(inStr As String, compareStr As String) As Boolean
        Try


            inStr = inStr.Trim
            compareStr = compareStr.Trim
            If inStr.Length = 0 Then
                Return False
            End If
            If inStr.StartsWith(compareStr) And ((compareStr.Length > 1) Or (inStr.Substring(0, 1) = compareStr)) Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' compareStr 문자열로 inStr 문자열이 끝나는지 확인
    ''' </summary>
    ''' <param name="inStr">대상문자열</param>
    ''' <param name="compareStr">비교문자열</param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function endsWith(inStr As String, compareStr As String) As Boolean
        If inStr.Trim.Length = 0 Then
            Return False
        End If
        If inStr.Trim.EndsWith(compareStr.Trim) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 문자열 compareStr 문자열로 대상문자열 inStr 문자열이 포함하는지 확인
    ''' </summary>
    ''' <param name="inStr">대상문자열</param>
    ''' <param name="compareStr">비교문자열</param>
    ''' <param name="equal">정확히 같은경우 체크 옵션</param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function contains(inStr As String, compareStr As String, Optional equal As Boolean = False) As Boolean
        If inStr.Trim.Length = 0 Then
            Return False
        End If

        If equal Then
            If Trim(inStr.Trim).Equals(compareStr) Then
                Return True
            End If
        Else

            If Trim(inStr.Trim).Contains(compareStr) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Shared Function matchesWith(inStr As String, pattern As String) As Boolean
        If inStr.Trim.Length = 0 Then
            Return False
        End If

        If Regex.IsMatch(inStr.Trim, pattern) Then
            Return True
        End If

        Return False
    End Function
End Class
