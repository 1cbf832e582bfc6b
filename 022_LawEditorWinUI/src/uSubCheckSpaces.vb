Imports LawEditor.FrameWork
Imports LawEditor.Biz
Imports LawEditor.FrameWork.Constants

Imports LawEditor.Util.Facade
Imports LawEditor.Util.Classes

Partial Public Class uSubCheckSpaces


#Region "Global"
    Public HwpCtrl As FrameWork.HwpControl.LEHwpEdit

    Public Property HwpData As String

    '디비에서 조회해오는 테이블

    '리스트 가져온 갯수

    '리스트 ROW 포인터

    '변경 갯수


    ''복원이나 변경 갯수 계산을 위한 숫자 변수

    ''변경될 단어
    Dim Replace_Word As String

    '출력 문자열 담을 변수
    Public sTxt As String

    '행 색 변환

#End Region


#Region "Control 객체"
    ' Allows tracking of the hit position.
    Private mMouseHitPoint As Point
    Private bChk As Boolean
    ''INSERT SELECT문에 사용할 테이블 
    Private InsertSelectTable As DataTable

#End Region

End Class
