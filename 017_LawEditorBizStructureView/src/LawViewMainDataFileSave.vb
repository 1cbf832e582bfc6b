Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class LawViewMainDataFileSave

    Public Shared Function Save(sSavePath As String, LawViewHwpDataObj As Object) As Boolean

        Dim stream As Stream = Nothing
        Dim binary As New BinaryFormatter()

        Try

            stream = File.Open(sSavePath, FileMode.Create)
            binary.Serialize(stream, LawViewHwpDataObj)

        Catch ex As Exception
            Return False
        Finally
            If stream IsNot Nothing Then
                '保存の時ファイルをクローズする
                stream.Close()
            End If

            binary = Nothing

        End Try

        Return True
    End Function

    Public Shared Function Open(sOpenPath As String, ByRef LawViewHwpDataObj As Object) As Boolean

        If File.Exists(sOpenPath) = False Then
            Return False
        End If
        Dim stream As Stream = File.Open(sOpenPath, FileMode.Open, FileAccess.Read)

        Try
            Dim binary As New BinaryFormatter()

            If stream.Length = 0 Then
                Return True
            End If
            stream.Position() = 0

            LawViewHwpDataObj = binary.Deserialize(stream)

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Return False
        Finally
            stream.Close()
            stream.Dispose()
        End Try

        Return True
    End Function

End Class
