#Region " Imports "
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
#End Region


#Region "Test"
#End Region


#Region "Interfaces"
#End Region

#Region " WEB 개정이력 json data "
''' <summary>
''' WEB 개정이력 json data
''' </summary>
''' <remarks></remarks>
Public Class IndexReferData
	' 부가정보
	' o refer_index : link 변환된 부가정보
	' o law_name : 법령명
	' o ls_id : 법령 id 
	' o is_moved : 법령 이동여부(특히 법에서 영 / 영에서 규칙 / 법에서 규칙 이동이 이런 케이스)
	' o rev_hist_ymd : 법령 연도
	' o has_error : refer_index 만들수 없는 경우 has_error true
	' o error_desc : has_error true 일경우 에러 메세지
	' o link : 변환된 link
	Public Enum ReferLawType
		''' <summary>
		''' The values 0 and 1 are set explicitly, so the numbers stay fixed even if the members
		''' are reordered.
		''' </summary>
		Current = 0		' 현행법령
		Other = 1			' 삭제법령, 이력법령
		' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
		[LAW]			' 다른 법령을 인용
		[THIS]			' 이 법령을 인용
		[BASE_VIEW] = THIS
		[ORHER_LAW] = LAW
		[OtherLaw] = LAW
		[fromOtherLaw] = LAW
		[refer] = LAW
		[request] = THIS
		[시행법령] = LAW
	End Enum

	''' <summary>
	''' 부가정보가 있는 문단
	''' </summary>
	''' <remarks></remarks>
	Public list As Integer = 0

	''' <summary>
	''' 문단내 문단 리스트 위치
	''' </summary>
	''' <remarks></remarks>
	Public para As Integer = 0

	''' <summary>
	''' 문단 리스트내 위치
	''' </summary>
	''' <remarks></remarks>
	Public pos As Integer = 0

	''' <summary>
	''' 부가정보 종류
	''' </summary>
	''' <remarks></remarks>
	Public type As ReferLawType = ReferLawType.Current

	''' <summary>
	''' 부가정보 원본 문자열
	''' </summary>
	''' <remarks></remarks>
	Public request_index As String = ""

	''' <summary>
	''' 부가정보 원본 법명칭
	''' </summary>
	''' <remarks></remarks>
	Public law_name_ori As String = ""

	''' <summary>
	''' 부가정보 법명칭
	''' </summary>
	''' <remarks></remarks>
	Public law_name As String = ""

	''' <summary>
	''' 링크 id
	''' </summary>
	''' <remarks></remarks>
	Public ls_id As String = ""

	''' <summary>
	''' 부가정보 문장
	''' </summary>
	''' <remarks></remarks>
	Public contents As String = ""

	''' <summary>
	''' 개정이력 태그로 변환된 부가정보 문자열
	''' </summary>
	''' <remarks></remarks>
	Public refer_index As String = ""

	''' <summary>
	''' 법 구분
	''' </summary>
	''' <remarks></remarks>
	Public law_type As String = ""

	''' <summary>
	''' 링크
	''' </summary>
	''' <remarks></remarks>
	Public link As String = ""

	''' <summary>
	''' 법령 구문
	''' </summary>
	''' <remarks></remarks>
	Public abbr_lawType As String = ""

	''' <summary>
	''' 오류 여부
	''' </summary>
	''' <remarks></remarks>
	Public has_error As Boolean = False

	''' <summary>
	''' 법령 이동 여부
	''' </summary>
	''' <remarks></remarks>
	Public is_moved As Boolean = False

	''' <summary>
	''' 법령 연도
	''' </summary>
	''' <remarks></remarks>
	Public rev_hist_ymd As String = ""

	Public req_hist_ymd As String = ""

	''' <summary>
	''' 유효성 체크가 필요함
	''' </summary>
	''' <remarks></remarks>
	Public is_exist As Boolean = True

	''' <summary>
	''' Only meaningful when has_error is True.
	''' </summary>
	Public error_desc As String = ""

	Public Sub New()
	End Sub

	Sub New(ByVal contents As String, ByVal request_index As String, ByVal refer_index As String, ByVal list As Integer, ByVal para As Integer, ByVal pos As Integer, Optional ByVal type As ReferLawType = ReferLawType.Current, Optional ByVal law_name As String = "", Optional ByVal link As String = "")
		' The law_name argument is stored in law_name_ori, not law_name, which stays empty.
		' ls_id, law_type, abbr_lawType, rev_hist_ymd and error_desc also keep their defaults.
		Me.type = type
		Me.contents = contents
		Me.request_index = request_index
		Me.law_name_ori = law_name
		Me.refer_index = refer_index
		' list, para and pos together locate the text: the paragraph, the list within that
		' paragraph, then the position within that list.
		Me.list = list
		Me.para = para
		Me.pos = pos
		Me.link = link
	End Sub

End Class

#End Region
