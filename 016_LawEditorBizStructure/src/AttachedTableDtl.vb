Imports System.Xml.Serialization
Imports LawEditor.FrameWork.HwpControl

<Serializable()> _
Public Class AttachedTableDtl
    Public Property Idx() As String
    Public Property IdxCont() As String
    Public Property IdxFullCont() As String
    Public Property No() As Integer
    Public Property SubNo() As Integer
    Public Property Title() As String
    Public Property TitleCont() As String
    Public Property Page() As Integer
    ''' <summary>
    ''' The lists start as Nothing; assign them before adding items.
    ''' </summary>
    Public Property LawParts() As List(Of LawPart)
    Public Property IdxPosition() As HwpCtrlPos
    Public Property TitlePosition() As HwpCtrlPos
    Public Property RevGroupList() As List(Of RevCommandGroup)


    ''' <summary>
    ''' Parameterless constructor required for serialization.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
