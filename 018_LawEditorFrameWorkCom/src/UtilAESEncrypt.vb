Imports System.Security.Cryptography
Imports System.IO

''' <summary>
''' AES 방식 암호화 클래스
''' </summary>
''' <remarks></remarks>
Public Class UtilAESEncrypt
    Private Shared m_iv() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 8, 7, 6, 5, 4, 3, 2, 1}

    Public Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As System.Text.UnicodeEncoding
        encoding = New System.Text.UnicodeEncoding
        Return encoding.GetBytes(str)
    End Function

    ''' <summary>
    ''' 원문을 암호화하여 결과를 문자열로 리턴
    ''' </summary>
    ''' <param name="requestText">원문</param>
    ''' <returns>암호화된 문자열</returns>
    ''' <remarks></remarks>
    Public Shared Function encrypt(ByVal requestText As String) As String
        If Not (requestText Is Nothing OrElse requestText.Trim.Length = 0) Then
            Dim objRM As RijndaelManaged = New RijndaelManaged
            Dim tmpResultText As String = ""
            Dim strResultText As String = ""
            Dim cryptoData() As Byte
            Dim requestBytes() As Byte
            Try
                With objRM
                    .IV = m_iv
                    .Key = System.Text.Encoding.UTF8.GetBytes(LawComGlobal.encKey)
                    .Mode = CipherMode.CBC
                    .Padding = PaddingMode.PKCS7
                End With
                Dim encryptor As ICryptoTransform
                encryptor = objRM.CreateEncryptor()
                requestBytes = System.Text.Encoding.UTF8.GetBytes(requestText)
                cryptoData = encryptor.TransformFinalBlock(requestBytes, 0, requestBytes.Length)
                tmpResultText = Convert.ToBase64String(cryptoData)
                Return tmpResultText
            Catch ex As Exception
                Return ex.Message
            End Try
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Transform input(plaintext) to Output(ciphertext)
    ''' </summary>
    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' Create the necessary streams
        Dim memStream As New MemoryStream
        Dim cryptStream As New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)

        ' Transform the bytes as requested
        cryptStream.Write(input, 0, input.Length)
        cryptStream.FlushFinalBlock()

        ' Read the memory stream and convert it back into byte array
        memStream.Position = 0
        Dim result(memStream.Length - 1) As Byte
        memStream.Read(result, 0, result.Length)

        ' Close both streams
        memStream.Close()
        cryptStream.Close()

        ' Return result
        Return result
    End Function

    ''' <summary>
    ''' 단순변환 암호화
    ''' Base64 인코딩 -타입 패스워드 포함하여 16바이트 biColor 
    ''' </summary>
    ''' <param name="text"></param>
    ''' <returns></returns>
    ''' <remarks>C# 코드 확인 후 추가</remarks>
    Public Shared Function encrypt2(text As String) As String
        Try
            Dim tmpKey = Guid.NewGuid().ToString()
            tmpKey = tmpKey.Substring(0, 12)
            Dim returnStr As String = UtilString.encodeBase(tmpKey + text + "==")
            Return returnStr
        Catch ex As Exception

        End Try
        Return text
    End Function


    Public Shared Function encryptMD5(ByVal reqText As String) As String
        Dim obj As New MD5CryptoServiceProvider
        Dim bytes() As Byte
        bytes = obj.ComputeHash(System.Text.Encoding.ASCII.GetBytes(reqText))
        Return System.BitConverter.ToString(bytes).Replace("-", "").ToUpper
    End Function

End Class
