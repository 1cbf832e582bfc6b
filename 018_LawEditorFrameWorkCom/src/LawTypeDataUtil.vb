' Builds an in-memory table that links members of several law-related enums to a code and Korean
' display strings, and answers lookups over it in both directions. The constructor creates the
' list and fills it through CreateTypeCode. GetLawTypeDataTypeToName maps an enum member to its
' name or code, while GetLawTypeDataNameToType and GetLawTypeDataCodeToType map a string back to a
' member of a given enum type. Each of these three uses List.Find, so the first matching entry in
' insertion order wins. One entry depends on LawComGlobal.LawMainDataWorkType as read when
' CreateTypeCode runs, and GetLawTypeLawTopType classifies a name by a fixed string switch without
' consulting the table.
Imports System.Windows
Imports LawEditor.FrameWork.Resource

Public Class LawTypeDataUtil

    'Property
    Dim _LawTypeDataList As List(Of LawTypeDataBase)
    ''' <summary>
    ''' Kept private so the table is read only through the lookup methods; it is assigned once in
    ''' the constructor and refilled in place by CreateTypeCode.
    ''' </summary>
    Private Property LawTypeDataList() As List(Of LawTypeDataBase)
        Get
            Return _LawTypeDataList
        End Get
        Set(ByVal value As List(Of LawTypeDataBase))
            _LawTypeDataList = value
        End Set
    End Property

    Sub New()
        ' The list must exist before CreateTypeCode runs, because that method begins by clearing
        ' it.
        LawTypeDataList = New List(Of LawTypeDataBase)
        CreateTypeCode()
    End Sub


    'Function & Sub
    Public Sub CreateTypeCode()

        ' 먼저 클래스 리스트를 초기화 한다.
        LawTypeDataList.Clear()

        'LawMainType
        LawTypeDataList.Add(New LawTypeDataBase(LawMainDataWorkType.Plan, "", "법령안", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawMainDataWorkType.PG, "", "공포법령", ""))

        'LawEditorType
        LawTypeDataList.Add(New LawTypeDataBase(LawEditorType.DS_EDITOR, "DS", "입안편집기", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawEditorType.SS_EDITOR, "SS", "심사편집기", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawEditorType.DS_EDITOR, "SE", "국가입법지원편집기", ""))

        'PlanType
        LawTypeDataList.Add(New LawTypeDataBase(LawContentPlanType.PlanTypeGov, "", "부처법령안", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawContentPlanType.PlanTypeAssG, "", "정부제출법률안", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawContentPlanType.PlanTypeAssC, "", "의원발의법률안", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawContentPlanType.PlanTypeCou, "", "국무회의공포안", ""))

        'LawOrgClass
        LawTypeDataList.Add(New LawTypeDataBase(LawOrgClassType.OrgAss, "0000013", "국회 및 지방의회", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawOrgClassType.OrgCDM, "0000011", "중앙행정기관", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawOrgClassType.OrgLSG, "0000005", "지방자치단체", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawOrgClassType.OrgCon, "0000014", "헌법기관", ""))
        ' The same display word is used under several enums (기타 here, under LawTopType and under
        ' LawType; 본문 under LawViewType and LawRevPartArea), which is why every lookup also
        ' filters on the enum type.
        LawTypeDataList.Add(New LawTypeDataBase(LawOrgClassType.OrgETC, "0000002", "기타", ""))

        'LawViewType
        LawTypeDataList.Add(New LawTypeDataBase(LawViewType.BODY, "", "본문", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawViewType.AD, "", "부칙", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawViewType.AT, "", "별표", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawViewType.FM, "", "서식", ""))


        'LawWorkType
        LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.OriginalJoMun, "", "현행", "현행본문"))
        LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.RevisionCommand, "", "개정문", "개정문"))
        LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.CompareTable, "", "대비표", ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE))
        LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.LawContentPlan, "", "법령안", "법령안"))


        'LawWorkType 상황별
        Select Case LawComGlobal.LawMainDataWorkType
            ' Only one ModifiedJoMun entry is added, with wording chosen from the global work type
            ' at the moment of the call; under Case Else none is added, so lookups for
            ' ModifiedJoMun then return "" or Nothing. After the global changes, CreateTypeCode
            ' must be called again to pick up the other wording.
            Case LawMainDataWorkType.Plan
                LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.ModifiedJoMun, "", "개정", "개정본문"))
            Case LawMainDataWorkType.PG
                LawTypeDataList.Add(New LawTypeDataBase(LawWorkDetType.ModifiedJoMun, "", "공포", "공포본문"))
            Case Else
        End Select

        'LawTopType 상위
        LawTypeDataList.Add(New LawTypeDataBase(LawTopType.Law, "", "법령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawTopType.AL, "", "행정규칙", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawTopType.ADR, "", "자치법규", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawTopType.ETC, "", "기타", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawTopType.Enforcement, "", "시행", ""))

        'Plan ContentsPlanType 하위
        LawTypeDataList.Add(New LawTypeDataBase(LawType.CSD, "500901", "헌법", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.ACT, "5009A1", "법률", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.PD, "5009B1", "대통령령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.OPM, "5009C1", "총리령", ""))
        ' GetLawTypeDataNameToType rewrites the input 대법원규칙 to 헌법기관규칙, so both strings reach this
        ' entry in a name lookup.
        LawTypeDataList.Add(New LawTypeDataBase(LawType.CIR, "", "헌법기관규칙", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.ADR, "", "행정규칙", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.DT, "200401", "훈령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.RL, "200402", "예규", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.NC, "200406", "공고", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.AM, "200405", "고시", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.AL, "", "자치법규", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.MO, "300301", "조례", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.MR, "300302", "규칙", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.ETC, "300501", "기타", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.OM, "5009D1", "부령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.PDDT, "5009E1", "대통령훈령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.PMDDT, "5009E2", "국무총리훈령", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawType.GL, "", "지침", ""))


        'LawType
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.ENACTMENT, "300201", "제정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.REVISION, "", "개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.PARTREVISION, "300203", "일부개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.ALLREVISION, "300202", "전부개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.REPEALED, "300204", "폐지", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.BATCHREVISION, "AA0205", "일괄개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.BATCHREPEALED, "AA0206", "일괄폐지", ""))
        ' This entry and ENACTMENT are both built with 300201; a Find over a field holding that
        ' value stops at ENACTMENT, the earlier entry.
        LawTypeDataList.Add(New LawTypeDataBase(LawRevType.PARTREPEALEENACTMENT, "300201", "(폐지)제정", ""))

        'LawRevPartType
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.CHGW_REVT, "", "자구변경", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.FULL_REVT, "", "전문개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.DEL_REVT, "", "삭제", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.NEW_REVT, "", "신설", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.MOVE_REVT, "", "이동", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.NON_REVT, "", "미개정", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartType.PART_REVT, "", "일부개정", ""))

        'LawRevPartArea
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.PART_MAIN, "", "본문", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.PART_FRNT, "", "전단", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.PART_COND, "", "단서", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.PART_REAR, "", "후단", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.SUBL_ELSE, "", "하위인덱스외", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawRevPartArea.SUB_LIST, "", "하위인덱스", ""))

        'LawSpecialChrType: 번호/기호 넣기의 문자
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number1, "", "①", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number2, "", "②", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number3, "", "③", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number4, "", "④", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number5, "", "⑤", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number6, "", "⑥", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number7, "", "⑦", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number8, "", "⑧", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number9, "", "⑨", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number10, "", "⑩", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number11, "", "⑪", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number12, "", "⑫", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number13, "", "⑬", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number14, "", "⑭", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Number15, "", "⑮", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.SymbolLeft, "", "「", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.SymbolRight, "", "」", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.SymbolBoth, "", "「」", ""))
        LawTypeDataList.Add(New LawTypeDataBase(LawSpecialChrType.Dot, "", "ㆍ", ""))

    End Sub


    ''' <summary>
    ''' Returns "" when no entry matches the member; with get_shrt False it reads NameLong instead
    ''' of Name.
    ''' </summary>
    Public Function GetLawTypeDataTypeToName(ByVal enum_item As Object, Optional ByVal str_type As TypeStringType = TypeStringType.Name, Optional ByVal get_shrt As Boolean = True) As String
        GetLawTypeDataTypeToName = ""
        Dim tmp_type As String = ""

        Dim DataItem As LawTypeDataBase
        ' The type-name test is needed because comparing two boxed enums with = compares their
        ' underlying numbers, so members of different enums that share a number would otherwise
        ' match. And evaluates both sides for each entry, and a Nothing enum_item throws on
        ' GetType as soon as the list has any entry.
        DataItem = LawTypeDataList.Find(Function(x) x.Type.ToString = enum_item.GetType.ToString And x.EnumItem = enum_item)
        If Not IsNothing(DataItem) Then
            ' The Case labels compare values, so every alias in TypeStringType falls into one of
            ' these two branches; for example, LawDataNumeric equals Code (0) and returns the
            ' code.
            Select Case str_type
                Case TypeStringType.Name
                    If get_shrt = True Then
                        tmp_type = DataItem.Name
                    Else
                        tmp_type = DataItem.NameLong
                    End If
                Case TypeStringType.Code
                    tmp_type = DataItem.Code
            End Select
        Else
            ' This Return skips the final assignment, giving the same "" the function was
            ' initialised with.
            Return ""
        End If
        GetLawTypeDataTypeToName = tmp_type
    End Function


    ''' <summary>
    ''' Only two distinct values exist here; every later member is an alias of Code or Name, so
    ''' adding a member requires giving it one of those two values for GetLawTypeDataTypeToName to
    ''' produce any text.
    ''' </summary>
    Public Enum TypeStringType
        Code = 0
        Name = 1
        ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
        [CodeString] = Code
        [NameString] = Name
        [NameStringData] = Name
        [KorName] = Name
        [TypeNM] = Name
        [ShortName] = Name
        [ShortKorName] = Name
        [명칭] = Name
        [LawDataNumeric] = Code
        [LawRevType_Name] = Name
        [LawRevTypeString] = Name
        [sType0] = Name
        [LawName] = Name
        [FunctionName] = Name
        [Basic] = Name
        [Arc_OnlyName] = Name
        [Analyzer] = Name
        [String] = Name
        [REV_CNT] = Name
        [LawTypeName] = Name
        [Desc] = Name
        [Data1] = Name
        [eToualTypeString] = Name
        [법률안] = Name
        [명칭약어] = Name
    End Enum


    ''' <summary>
    ''' Returns the matching enum member boxed as Object, or Nothing when no entry of that type has
    ''' the name; callers must check for Nothing before casting. Only the short Name is compared,
    ''' not NameLong.
    ''' </summary>
    Public Function GetLawTypeDataNameToType(ByVal cond_type As Type, ByVal cond_name As String) As Object
        Dim DataItem As LawTypeDataBase
        Dim ret_objType As Object = Nothing

        ' A Nothing cond_name throws here, before any lookup is made.
        If cond_name.Equals("대법원규칙") Then
            cond_name = "헌법기관규칙"
        End If

        DataItem = Nothing
        DataItem = LawTypeDataList.Find(Function(x) x.Type.ToString = cond_type.ToString And x.Name = cond_name)
        If Not IsNothing(DataItem) Then
            ret_objType = DataItem.EnumItem
        End If

        Return ret_objType

    End Function


    ''' <summary>
    ''' Same pattern as the name lookup but matched on Code, with no rewriting of the input; Nothing
    ''' is returned when no entry of cond_type carries the code.
    ''' </summary>
    Public Function GetLawTypeDataCodeToType(ByVal cond_type As Type, ByVal cond_code As String) As Object
        GetLawTypeDataCodeToType = Nothing
        Dim DataItem As LawTypeDataBase = LawTypeDataList.Find(Function(x) x.Type.ToString = cond_type.ToString And x.Code = cond_code)
        If Not IsNothing(DataItem) Then GetLawTypeDataCodeToType = DataItem.EnumItem


    End Function

    ''' <summary>
    ''' Works only from fixed strings and is independent of the table, so entries added in
    ''' CreateTypeCode do not change its result.
    ''' </summary>
    Public Function GetLawTypeLawTopType(Name As String) As LawTopType
        Select Case Name
            Case "법률", "대통령령", "총리령", "부령"
                Return LawTopType.Law
            Case "훈령", "예규", "고시", "공고", "대통령훈령", "국무총리훈령"
                Return LawTopType.AL
            ' Only the exact text 규칙 is classed here; longer names such as 헌법기관규칙 fall through to
            ' the Else branch.
            Case "조례", "규칙"
                Return LawTopType.ADR
            ' Any unlisted name, such as 헌법 or 지침, returns Law, so a result of Law cannot tell a
            ' listed name from an unknown one.
            Case Else
                Return LawTopType.Law
        End Select
    End Function

End Class
