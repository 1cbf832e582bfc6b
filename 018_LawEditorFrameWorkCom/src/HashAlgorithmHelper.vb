' Turns a file's contents or a string's UTF-8 bytes into a lowercase hexadecimal digest using MD5,
' SHA-1 or SHA-256. Both public functions ask Create for a fresh algorithm instance, hash all the
' bytes in one call, and pass the result to ConvertBytesToHexString. MD5 is used when no type is
' given, and no state is shared between calls.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class HashAlgorithmHelper

    ''' <summary>
    ''' Maps the three supported enum values to a new algorithm instance; for any other value
    ''' hashTemp stays Nothing and that is what is returned.
    ''' </summary>
    Private Shared Function Create(ByVal hashType As HashAlgorithmType) As HashAlgorithm
        Dim hashTemp As HashAlgorithm = Nothing
        If hashType = HashAlgorithmType.MD5 Then
            hashTemp = Security.Cryptography.MD5.Create()
        ElseIf hashType = HashAlgorithmType.SHA1 Then
            hashTemp = Security.Cryptography.SHA1.Create()
        ElseIf hashType = HashAlgorithmType.SHA256 Then
            hashTemp = Security.Cryptography.SHA256.Create()
        End If
        Return hashTemp
    End Function

    ''' <summary>
    ''' 지정한 파일에 대한 해시문자열 생성
    ''' </summary>
    ''' <param name="filePath">해시문자열을 생성할 파일 경로</param>
    ''' <param name="hashType">해시 알고리즘(MD5,SHA1,SHA256)</param>
    Public Shared Function GenerateHashFromFile(ByVal filePath As String, Optional ByVal hashType As HashAlgorithmType = HashAlgorithmType.MD5) As String
        Dim hash As HashAlgorithm = Create(hashType)
        Dim hashString As String = String.Empty
        Using stream As FileStream = System.IO.File.OpenRead(filePath)

            ' Rewinds to the start so ComputeHash reads the file from its first byte; the Using
            ' block closes the file even if hashing throws.
            stream.Position = 0
            Dim Buff() As Byte = hash.ComputeHash(stream)
            hashString = ConvertBytesToHexString(Buff)

        End Using
        Return hashString
    End Function

    ''' <summary>
    ''' 지정한 문자열에 대한 해시문자열 생성
    ''' </summary>
    ''' <param name="data">해시문자열을 생성할 문자열 데이터</param>
    ''' <param name="hashType">해시 알고리즘(MD5,SHA1,SHA256)</param>
    Public Shared Function GenerateHash(ByVal data As String, Optional ByVal hashType As HashAlgorithmType = HashAlgorithmType.MD5) As String
        Dim hash As HashAlgorithm = Create(hashType)
        Dim hashString As String = String.Empty
        ' The text is encoded as UTF-8 before hashing, so the digest depends on that encoding, not
        ' on the in-memory UTF-16 form of the string.
        Dim byteData() As Byte = Encoding.UTF8.GetBytes(data)
        Dim hashBuffer() As Byte = hash.ComputeHash(byteData)
        hashString = ConvertBytesToHexString(hashBuffer)
        Return hashString
    End Function


    Private Shared Function ConvertBytesToHexString(ByVal binaryData() As Byte) As String
        Dim hexString As New StringBuilder
        For iCnt As Integer = 0 To binaryData.Length - 1
            ' Each byte becomes exactly two lowercase hex digits, e.g. 10 gives "0a", so a 16-byte
            ' MD5 digest yields 32 characters and a 32-byte SHA-256 digest yields 64.
            hexString.Append(binaryData(iCnt).ToString("x2"))
        Next
        Return hexString.ToString
    End Function

End Class
