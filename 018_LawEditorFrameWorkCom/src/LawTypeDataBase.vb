' Pairs one enum value with its code, short name and long name, and records the value's runtime
' type so it can be matched by any of these.
#Region "Imports"
#End Region

''' <summary>
''' TypeData Class
''' </summary>
''' <remarks></remarks>
Public Class LawTypeDataBase

#Region " Constructor "

	Public Sub New()
	End Sub

	Public Sub New(ByVal EnumItem As Object, ByVal Code As String, ByVal Name As String, Optional ByVal NameLong As String = "")
		Me.EnumItem = EnumItem
		Me.Code = Code
		Me.Name = Name
		' An empty long name falls back to the short name.
		If NameLong = "" Then
			Me.NameLong = Name
		Else
			Me.NameLong = NameLong
		End If
		Me.Type = EnumItem.GetType
	End Sub
#End Region

	Public Property EnumItem As Object
	Public Property Code As String
	Public Property Name As String
	Public Property NameLong As String
	Public Property Type As System.Type

	Public Function ToString() As String
		Return Name
	End Function
End Class
