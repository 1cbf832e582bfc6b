' Exposes static shortcuts that forward each call unchanged to one shared LawTypeDataUtil
' instance. The calls convert between law-type enum values and their names or codes, and find a
' LawTopType from a name.
#Region "Imports"
#End Region

''' <summary>
''' 법종 StringType 
''' </summary>
''' <remarks></remarks>
Public Class UtilLawTypeNameCode
	Inherits LawTypeDataUtil

	''' <summary>
	''' 전역 LawTypeDataUtil 개체선언
	''' </summary>
	''' <remarks></remarks>
	Public Shared LawTypeDataUtil As New LawTypeDataUtil

	''' <summary>
	''' By default this returns the short name; StringType and bShort choose another string.
	''' </summary>
	Public Shared Function GetLawTypeData(ByVal EnumItem As Object, Optional ByVal StringType As LawTypeDataUtil.TypeStringType = LawTypeDataUtil.TypeStringType.Name, Optional ByVal bShort As Boolean = True) As String
		Return LawTypeDataUtil.GetLawTypeDataTypeToName(EnumItem, StringType, bShort)
	End Function

	''' <summary>
	''' The result is typed Object, so callers cast it to the enum given in EnumType.
	''' </summary>
	Public Shared Function GetLawTypeDataNameToType(ByVal EnumType As System.Type, ByVal TypeString As String) As Object
		Return LawTypeDataUtil.GetLawTypeDataNameToType(EnumType, TypeString)
	End Function

	Public Shared Function GetLawTypeDataCodeToType(ByVal EnumType As System.Type, ByVal TypeString As String) As Object
		Return LawTypeDataUtil.GetLawTypeDataCodeToType(EnumType, TypeString)
	End Function

	Public Shared Function GetLawTypeLawTopType(ByVal Name As String) As LawTopType
		Return LawTypeDataUtil.GetLawTypeLawTopType(Name)
	End Function

End Class
