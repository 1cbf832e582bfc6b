' Writes objects to XML files or strings with XmlSerializer and reads them back from a file.
Imports System.Xml.Serialization
Imports System.IO

Public Class XmlSerializeHelper
    
    Public Shared Sub Serialize(Of T)(filePath As String, data As T)

        ' The serializer is built from the object's runtime type, so a derived object keeps its
        ' own members; data must not be Nothing.
        Dim ser As XmlSerializer = New XmlSerializer(data.[GetType]())
        ' FileMode.Create replaces an existing file.
        Using stream As FileStream = File.Open(filePath, FileMode.Create)
            ser.Serialize(stream, data)
        End Using
    End Sub

    Public Shared Function Deserialize(Of T As Class)(filePath As String) As T
        Dim de As XmlSerializer = New XmlSerializer(GetType(T))
        Dim resultData As T
        Using stream As FileStream = File.OpenRead(filePath)
            ' TryCast yields Nothing when the XML does not deserialize to a T.
            resultData = TryCast(de.Deserialize(stream), T)
        End Using
        Return resultData
    End Function

    Public Shared Function Serialize(Of T)(data As T) As String
        Dim strBuff As String
        Dim ser As XmlSerializer = New XmlSerializer(data.[GetType]())

        Using ms As New MemoryStream()
            ser.Serialize(ms, data)
            ' The stream is rewound before reading; otherwise ReadToEnd would start at the end and
            ' return nothing.
            ms.Position = 0
            strBuff = New StreamReader(ms).ReadToEnd()
        End Using

        Return strBuff
    End Function
End Class
