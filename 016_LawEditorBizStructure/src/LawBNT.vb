' Serializable record that identifies a law by id, title, department name and type, and holds its
' main body content.
Imports System.Xml.Serialization
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.Serialization

<Serializable()> _
Public Class LawBNT
    Public Sub New()

    End Sub

    Public Property LawId As Integer

    Public Property LawTitle As String

    Public Property DeptNm As String

    Public Property LawType As LawType
    Public Property LawMain As bodyContextData
End Class
