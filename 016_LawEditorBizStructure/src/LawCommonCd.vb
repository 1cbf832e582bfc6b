Option Explicit On



''' <summary>
''' Shared enumerations. Every member has an explicit value, so an unset variable of any of these
''' types holds 0.
''' </summary>
Public Class LawCommonCd


#Region "Enum"


    ''' <summary>
    ''' 문활성화 컨텍스트의 유형
    ''' </summary>
    Public Enum ContextType

        IndexCode = 0        ' 조문색인 코드
        UnformalIndexCode = 1        ' 비정형 색인코드
        NoSymbolCode = 2        ' 표시없는색인코드
        ImageCode = 3        ' 그림코드
        FormulaCode = 4        ' 수식코드
        TableCode = 5        ' 표코드
        CellCode = 6        ' 셀코드
        ''' <summary>
        ''' Null is the member with value 7, not the default; an unset ContextType is IndexCode (0).
        ''' </summary>
        Null = 7

    End Enum


    ''' <summary>
    ''' 표시없는 색인 존재 유형
    ''' </summary>
    Public Enum NoSymbolType
        Contents = 0                '내용
        TitleCode = 1               '제목
        SubTitleCode = 2            '부제목
        FullCode = 3                '전체
        BiGoCode = 4                '비고
        UnitCode = 5                '단위

    End Enum

    Public Enum AdType
        NoAd = 0            '부칙조문없음
        ExeDt = 1           '시행일
        ExamCase = 2        '경과조치
        SpecialCase = 3     '특례
        Interim = 4         '잠정
        ExpiryDate = 5      '유효시한
        TabeobDel = 6       '타 법령 개정
        TabeobRev = 7       '타 법령 폐지
        TabeobRelation = 8  '타 법령과의 관계
    End Enum

    Public Enum SaveImageType
        Url
        Binary
        LocalUrl
    End Enum

    Public Enum ProcessType As Integer
        RevisionJoMun = 0
        RevisionContent = 1
        DiffTable = 2
    End Enum

    Public Enum FormulaType
        Str = 0
        Int = 1
        GroupValue = 2
    End Enum

#End Region

End Class
