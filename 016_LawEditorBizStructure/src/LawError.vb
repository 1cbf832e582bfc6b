' Serializable error-log entry with a numeric category and text fields for the event, location,
' content, position and time, all stored as given without validation.
Imports System.Xml.Serialization
Imports LawEditor.FrameWork.Com.Structure
Imports LawEditor.FrameWork.Com.Serialization
Imports LawEditor.FrameWork.Com

'에러 로그
<Serializable()> _
Public Class LawError
    Public Property LawViewErrorGb As Integer

    Public Property GetEvent As String

    Public Property Location As String

    Public Property Content As String

    Public Property Position As String

    Public Property Getdt As String

    Public Sub New()
        '기본생성자
    End Sub
End Class
