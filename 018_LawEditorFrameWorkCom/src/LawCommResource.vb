#Region " Imports "
Imports System
Imports System.IO
#End Region

' 전역 문자열등을 정의

Public Class ProductData

#Region " Constructor "

	Public Sub New()
	End Sub

#End Region

#Region "Object Member Var"

	''' <summary>
	''' Shared and writable. Every message box in MessageHelper uses this as its caption, so
	''' changing it changes them all.
	''' </summary>
	Public Shared Property PRODUCT_NAME As String = "법령안편집기"
	Public Shared Property LINK_LAW_GO_KR As String = "http://www.law.go.kr"
	Public Shared Property LINK_LAWMAKING_GO_KR As String = UtilHttpWeb.ToServerBase("https://www.lawmaking.go.kr")
	Public Shared Property LINK_POLLMAKING_GO_KR As String = UtilHttpWeb.ToServerBase("http://poll.lawmaking.go.kr")

#End Region

End Class

Public Class RevisionResouce

	''' <summary>
	''' 개정문 태그와 치환태그 쌍
	''' </summary>
	''' <remarks></remarks>
	Public Shared ReadOnly REV_MARKTAG_PAIR As String(,) = New String(,) _
	{{"", ""},
	 {"☆DASH☆", "★DASH☆"},
	 {"☆UNDER☆", "★UNDER☆"},
	 {"☆BLANK☆", "★BLANK☆"},
	 {"<R>", "</R>"},
	 {"<B>", "</B>"},
	 {"<TEXT>", "</TEXT>"},
	 {"<FILE>", "</FILE>"}}

	Public Shared ReadOnly REV_MARKTEXT_FIX = "_LE2>"

#Region "개정문태그제거"

	''' <summary>
	''' 개정문태그 제거
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function removeRevisionTag(ByVal Str As String) As String
		' Length counts every element of the two-column table, so halving it gives the row
		' count. Row 0 is the empty pair of "no mark", which String.Replace refuses, so i runs from 1 to 7.
		For i As Integer = 1 To REV_MARKTAG_PAIR.Length / 2 - 1
			Str = Str.Replace(REV_MARKTAG_PAIR(i, 0), "")
			Str = Str.Replace(REV_MARKTAG_PAIR(i, 1), "")
		Next
		Return Str
	End Function

#End Region

End Class
