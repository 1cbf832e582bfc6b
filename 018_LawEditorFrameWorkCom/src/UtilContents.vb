
''' <summary>
''' Shared helpers that convert law document types and revision types to and from their Korean names
''' and code strings, and that build and parse the title of a revision document. getRevDocTitle
''' builds a title from the law name, a revision-type name and a type suffix taken from
''' getLawTypeAdditionalDesc. parseRevDocTitle works the other way: it cuts the revision keyword out
''' of a title and passes the text after it to parseLawTypeDesc, which calls ConvertStrToLawType and
''' then getLawTopType. Pairs such as getLawRevTypeCode/getLawRevType and getLawTypeCode/getLawType
''' map enum values to code strings and back. loadXml fills an XmlDocument from either literal XML
''' text or a file path, and XmlToString uses it to return a document's markup. The class holds no
''' instance state; its only shared member is a read-only name.
''' </summary>
Public Class UtilContents

    ' The 시행일 list's name of the basic 시행일 row (its BASIC_YN is "Y").
    Public Shared ReadOnly LAW_LIST_EFYD_NAME_BASIC As String = "기본"

    Public Shared Sub ClipboardClearData()

    End Sub


    ''' <summary>
    ''' 법령제개정문서 제목 구하기
    ''' </summary>
    Public Shared Function getRevDocTitle(ByVal lawTitle As String, ByVal LawTopType As LawTopType, ByVal LawSubType As LawType, ByVal etcDesc As String, ByVal revisionType As LawRevType, Optional ByVal addSugestText As Boolean = True) As String
        Dim retVal As String = Nothing

        ' The type suffix is computed before the revision-type check, but it is only used when the
        ' revision name is kept.
        Dim abbrLawType As String = getLawTypeAdditionalDesc(LawTopType, LawSubType, etcDesc)

        ''제개정유형
        retVal = UtilLawTypeNameCode.GetLawTypeData(revisionType, LawTypeDataUtil.TypeStringType.Name, True)
        ' For enactment, partial-repeal enactment and both batch kinds, the revision name and the
        ' type suffix are both dropped, so the title is only the law name plus an optional "안".
        ' For every other kind, a space, the name that GetLawTypeData returns and the suffix are
        ' appended. For example, PARTREVISION of an ACT under Law adds " " & name & "법률".
        If revisionType = LawRevType.PARTREPEALEENACTMENT Or revisionType = LawRevType.ENACTMENT _
        Or revisionType = LawRevType.BATCHREVISION Or revisionType = LawRevType.BATCHREPEALED Then
            retVal = ""
        Else
            retVal = " " & retVal & abbrLawType
        End If

        ' The law title, passed through UtilString.NTrim, goes in front of whatever the revision
        ' branch produced, so the result never starts with the revision part.
        retVal = UtilString.NTrim(lawTitle, False) & retVal


        ' Callers that need the bare title pass False. The default True appends "안" directly, with
        ' no space.
        If addSugestText = True Then
            retVal = retVal & "안"
        End If


        Return retVal
    End Function

    ''' <summary>
    ''' 법령제정문서의 분석
    ''' </summary>
    Public Shared Function parseRevDocTitle(ByVal revTitle As String, ByRef revType As LawRevType, Optional ByRef topType As LawTopType = LawTopType.Law, Optional ByRef subtype As LawType = LawType.ACT) As String


        ' The title is trimmed before CRLF pairs are removed, so line breaks in the middle are
        ' joined without a space. A Nothing title throws at this line, before the Try block.
        Dim retval As String = revTitle.Trim().Replace(vbCrLf, "")

        Try

            ' ENACTMENT is the fallback when none of the keywords below is found. vsLawType then
            ' stays empty, parseLawTypeDesc returns early, and topType and subtype keep the values
            ' the caller passed in.
            revType = LawRevType.ENACTMENT
            Dim vsLawType As String = ""

            ' "공포안" is stripped before "안". If the remainder still ends in "안" after that, it is
            ' stripped too, so at most four trailing characters are removed.
            If retval.EndsWith("공포안") Then retval = retval.Substring(0, retval.Length - 3).Trim()
            If retval.EndsWith("안") Then retval = retval.Substring(0, retval.Length - 1).Trim()


            ' "일부개정에 관한" must be tested before "일부개정" because it contains it. Only a match after
            ' position 0 counts. In this case the whole title is kept as the name and no type
            ' suffix is parsed.
            If retval.IndexOf("일부개정에 관한") > 0 Then
                revType = LawRevType.BATCHREVISION
            ElseIf retval.IndexOf("일부개정") >= 0 Then
                ' The offset 4 is the length of "일부개정". For example, "가나법 일부개정법률안" becomes "가나법
                ' 일부개정법률" after "안" is stripped, then gives vsLawType "법률", name "가나법" and
                ' PARTREVISION.
                vsLawType = retval.Substring(retval.IndexOf("일부개정") + 4).Trim()
                retval = retval.Substring(0, retval.IndexOf("일부개정")).Trim()
                revType = LawRevType.PARTREVISION
            ElseIf retval.IndexOf("전부개정") >= 0 Then
                ' Same cut as the partial case, with "전부개정" (also four characters) splitting the
                ' name from the type text.
                vsLawType = retval.Substring(retval.IndexOf("전부개정") + 4).Trim()
                retval = retval.Substring(0, retval.IndexOf("전부개정")).Trim()
                revType = LawRevType.ALLREVISION

            ElseIf (retval.IndexOf(" 등 ") > 0) AndAlso (retval.IndexOf("폐지") > 0) Then
                revType = LawRevType.BATCHREPEALED
                ' The offset 2 is the length of "폐지". Only the first occurrence is used, so the
                ' name is the text before it.
                vsLawType = retval.Substring(retval.IndexOf("폐지") + 2).Trim()
                retval = retval.Substring(0, retval.IndexOf("폐지")).Trim()

            ElseIf retval.IndexOf("폐지") >= 0 Then
                vsLawType = retval.Substring(retval.IndexOf("폐지") + 2).Trim()
                retval = retval.Substring(0, retval.IndexOf("폐지")).Trim()
                revType = LawRevType.REPEALED
            End If

            ' The type text left after the keyword (for example "법률") sets the ByRef top type and
            ' subtype through ConvertStrToLawType.
            parseLawTypeDesc(vsLawType, topType, subtype)

        Catch ex As Exception
            Throw ex
        End Try

        Return retval.Trim()
    End Function
    ''' <summary>
    ''' 법령제개정문서의 이름에서  머리 부분 구하기
    ''' </summary>
    Public Shared Function getRevDocHeader(ByVal lawTitle As String, ByVal revisionType As LawRevType, ByVal LawSubType As LawType) As String
        Dim retVal As String = ""

        ' A CSD subtype takes priority over the revision type. Revision types with no branch here
        ' (enactment and the batch kinds) give an empty header.
        If LawSubType = LawType.CSD Then
            retVal = lawTitle & " " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.CsdRev
        ElseIf revisionType = LawRevType.PARTREVISION Then
            retVal = lawTitle & " " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev
        ElseIf revisionType = LawRevType.ALLREVISION Then
            retVal = lawTitle & " " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.AllRev
        ElseIf revisionType = LawRevType.REPEALED Then
            ' Only the repeal header inserts a postposition, chosen by UtilString.getPostPosition
            ' from the title's ending, directly after the title with no space. The other branches
            ' join the title and tail with a single space.
            retVal = lawTitle & UtilString.getPostPosition(lawTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False) & " " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.Repealed
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' 전체 유형 뒷부분 문자열 구하기
    ''' </summary>
    Public Shared Function getLawSubTypeFullDesc(ByVal inLawType As LawType, Optional ByVal inDeptDesc As String = "", Optional ByVal LawDetEtcDesc As String = Nothing) As String
        Dim retVal As String = ""
        ' Types issued by a department (DT, RL, NC, AM, MO, MR) put inDeptDesc in front of the
        ' type word. For example, DT with "국방부" gives "국방부훈령". Types with no Case here, such as
        ' GL, return "".
        Select Case inLawType
            Case LawType.CSD
                retVal = "헌법"
            Case LawType.ACT
                retVal = "법률"
            Case LawType.PD
                retVal = "대통령령"
            Case LawType.OPM
                retVal = "총리령"
            Case LawType.CIR
                retVal = "헌법기관규칙"
            Case LawType.ADR
                retVal = "행정규칙"
            Case LawType.DT
                retVal = "훈령"
                ' This second assignment replaces the first, so the department prefix is always
                ' applied. An empty inDeptDesc leaves just "훈령".
                retVal = inDeptDesc & "훈령"
            Case LawType.RL
                retVal = "예규"
                retVal = inDeptDesc & "예규"
            Case LawType.NC
                retVal = inDeptDesc & "공고"
            Case LawType.AM
                retVal = inDeptDesc & "고시"
            Case LawType.AL
                retVal = "자치법규"
            Case LawType.MO
                retVal = inDeptDesc & "조례"
            Case LawType.MR
                retVal = inDeptDesc & "규칙"
            Case LawType.ETC
                ' A non-blank LawDetEtcDesc is returned as given, without trimming. A blank or
                ' Nothing value gives "기타".
                If LawDetEtcDesc IsNot Nothing AndAlso LawDetEtcDesc.Trim.Length > 0 Then
                    retVal = LawDetEtcDesc
                Else
                    retVal = "기타"
                End If

            Case LawType.OM
                ' A blank department for OM falls back first to the current user's AgendaFirstJob,
                ' then to SelfOrgName, and finally to "", so the Trim calls below never see
                ' Nothing.
                If inDeptDesc Is Nothing OrElse inDeptDesc.Trim.Length = 0 Then
                    If LawEditorProgramInfo.LawUserInfo IsNot Nothing Then
                        inDeptDesc = LawEditorProgramInfo.LawUserInfo.AgendaFirstJob
                    End If
                    If (inDeptDesc Is Nothing OrElse inDeptDesc.Length = 0) AndAlso LawEditorProgramInfo.LawUserInfo IsNot Nothing Then
                        inDeptDesc = LawEditorProgramInfo.LawUserInfo.SelfOrgName
                    End If
                    If inDeptDesc Is Nothing Then inDeptDesc = ""
                End If

                ' If no department could be found, the generic "부령" is returned right away,
                ' skipping the checks below.
                If inDeptDesc.Trim().Length = 0 Then
                    Return "부령"
                End If

                ' A department ending in "부" gets "령" appended, for example "법무부" gives "법무부령".
                ' Otherwise LawDetEtcDesc is used, trimmed and ending in "령". If neither applies,
                ' the result stays "".
                If inDeptDesc.Trim().EndsWith("부") Then
                    retVal = inDeptDesc & "령"
                ElseIf LawDetEtcDesc IsNot Nothing AndAlso LawDetEtcDesc.Trim.Length > 0 Then
                    retVal = LawDetEtcDesc.Trim
                    If LawDetEtcDesc.Trim.EndsWith("령") = False Then
                        retVal = retVal & "령"
                    End If
                End If


            Case LawType.PDDT
                retVal = "대통령훈령"
            Case LawType.PMDDT
                retVal = "국무총리훈령"
        End Select


        Return retVal
    End Function

    Public Shared Function LawSubTypeDesc(ByVal LawTopType As LawTopType, ByVal lawSubType As LawType, ByVal etcName As String) As String

        ' The switch works on the display names that GetLawTypeData returns, not on the enum
        ' values. The result therefore depends on those names matching the literal strings below.
        Dim topTypeName As String = UtilLawTypeNameCode.GetLawTypeData(LawTopType, LawTypeDataUtil.TypeStringType.Name, True)
        Dim lawTypeName As String = UtilLawTypeNameCode.GetLawTypeData(lawSubType, LawTypeDataUtil.TypeStringType.Name, True)
        Dim strLawTypeDesc As String = ""

        Select Case topTypeName
            Case "법령"
                ' Under "법령", only these four names have a short form. Any other subtype, such as
                ' the constitution, gives "".
                Select Case lawTypeName
                    Case "법률"
                        strLawTypeDesc = "법"
                    Case "대통령령"
                        strLawTypeDesc = "영"
                    Case "총리령", "부령"
                        strLawTypeDesc = "규칙"
                End Select
            Case "행정규칙"
                strLawTypeDesc = lawTypeName
            Case "자치법규"
                strLawTypeDesc = lawTypeName
            Case Else
                ' Top types other than the three named here use etcName. It must not be Nothing,
                ' because .Length is read directly.
                If etcName.Length > 0 Then
                    strLawTypeDesc = etcName
                End If
        End Select
        Return strLawTypeDesc

    End Function

    Public Shared Function ConvertStrToLawType(ByVal inString As String, Optional ByRef deptName As String = "") As LawType
        ' This ACT default is always overwritten by the Select Case below, where unknown text maps
        ' to ETC.
        Dim retlawtype As LawType = LawType.ACT
        Dim strLawTypeDesc As String = ""
        ' The names of constitutional-body rules must match exactly. Suffix tests follow, each
        ' more specific suffix checked before the general one: "대통령훈령" and "국무총리훈령" come before
        ' "훈령", and "부령" comes before "령".
        If inString = "대법원규칙" Or inString = "중앙선거관리위원회규칙" Or inString = "헌법재판소규칙" Or inString = "국회규칙" Or inString = "대법원규칙" Or inString = "헌법기관규칙" Or inString = "감사원규칙" Then
            strLawTypeDesc = "헌법기관규칙"
        ElseIf inString.EndsWith("행정 규칙") Then
            strLawTypeDesc = "행정 규칙"
        ElseIf inString.EndsWith("부령") Then
            strLawTypeDesc = "부령"
        ElseIf inString.EndsWith("대통령훈령") Then
            strLawTypeDesc = "대통령훈령"
        ElseIf inString.EndsWith("국무총리훈령") Then
            strLawTypeDesc = "국무총리훈령"
        ElseIf inString.EndsWith("훈령") Then
            strLawTypeDesc = "훈령"

        ElseIf inString.EndsWith("예규") Then
            strLawTypeDesc = "예규"

        ElseIf inString.EndsWith("고시") Then
            strLawTypeDesc = "고시"

        ElseIf inString.EndsWith("공고") Then
            strLawTypeDesc = "공고"

        ElseIf inString.EndsWith("조례") Then
            strLawTypeDesc = "조례"

        ElseIf inString.EndsWith("규칙") Or inString.Equals("세칙") Then
            strLawTypeDesc = "규칙"

        ElseIf inString.EndsWith("지침") Then
            strLawTypeDesc = "지침"
        ElseIf inString.EndsWith("법률") Or inString.Equals("법") Or inString.Equals("法") Then
            strLawTypeDesc = "법률"
            '대통령령
        ElseIf inString.EndsWith("대통령령") Or inString.Equals("영") Or inString.Equals("령") Or inString.Equals("令") Then
            strLawTypeDesc = "대통령령"
        ElseIf inString.EndsWith("총리령") Then
            strLawTypeDesc = "총리령"
        ElseIf inString.EndsWith("부령") Or inString.Equals("규칙") Or inString.Equals("規則") Then
            strLawTypeDesc = "부령"
        ElseIf inString.EndsWith("령") Then
            strLawTypeDesc = "대통령령"

        ElseIf inString.EndsWith("규칙") Then
            strLawTypeDesc = "부령"
        Else
            ' Unmatched text is passed through as itself. It then maps only if it exactly equals a
            ' name in the Select Case, such as "헌법", "자치법규" or "기타", and otherwise becomes ETC.
            strLawTypeDesc = inString
        End If

        Select Case strLawTypeDesc
            Case "헌법"
                retlawtype = LawType.CSD
            Case "법률"
                retlawtype = LawType.ACT
            Case "대통령령"
                retlawtype = LawType.PD
            Case "총리령"
                retlawtype = LawType.OPM
            Case "부령"
                retlawtype = LawType.OM
            Case "헌법기관규칙"
                retlawtype = LawType.CIR
            Case "행정 규칙"
                retlawtype = LawType.ADR
            Case "훈령"
                retlawtype = LawType.DT
            Case "예규"
                retlawtype = LawType.RL
            Case "공고"
                retlawtype = LawType.NC
            Case "고시"
                retlawtype = LawType.AM
            Case "자치법규"
                retlawtype = LawType.AL
            Case "조례"
                retlawtype = LawType.MO
            Case "규칙"
                retlawtype = LawType.MR
            Case "기타"
                retlawtype = LawType.ETC
            Case "대통령훈령"
                retlawtype = LawType.PDDT
            Case "국무총리훈령"
                retlawtype = LawType.PMDDT
            Case "지침"
                retlawtype = LawType.GL
            Case Else
                retlawtype = LawType.ETC
        End Select

        ' The department is the text before the first occurrence of the matched type word, and
        ' only when that word appears after position 0. For example, "국방부령" gives "부령" at index 2,
        ' so deptName is "국방", then "국방부". Inputs such as "법" or "훈령" alone leave deptName
        ' unchanged.
        If strLawTypeDesc IsNot Nothing AndAlso strLawTypeDesc.Trim.Length > 0 AndAlso inString.IndexOf(strLawTypeDesc) > 0 Then
            deptName = inString.Substring(0, inString.IndexOf(strLawTypeDesc)).Trim()

            If strLawTypeDesc = "부령" Then
                deptName = deptName & "부"
            End If
        End If

        Return retlawtype
    End Function

    Public Shared Function getLawTopTypeDesc(ByVal inLawType As LawTopType) As String

        ' The group names match getLawTopType's grouping, which puts 훈령, 예규, 고시 and similar types
        ' under AL and 조례 and 규칙 under ADR.
        Select Case inLawType
            Case LawTopType.Law
                Return "법령"
            Case LawTopType.AL
                Return "행정규칙"
            Case LawTopType.ADR
                Return "자치법규"
            Case Else
                Return "기타"
        End Select
    End Function

    Public Shared Function getLawTopType(ByVal inLawType As LawType) As LawTopType
        ' Subtypes that no Case lists fall back to the Law group.
        Dim retType As LawTopType = LawTopType.Law

        ' The AL subtype itself belongs to the AL group, while the ADR subtype belongs to the ADR
        ' group together with MO and MR.
        Select Case inLawType
            Case LawType.ACT, LawType.PD, LawType.OPM, LawType.OM, LawType.CIR, LawType.CSD
                retType = LawTopType.Law
            Case LawType.DT, LawType.RL, LawType.NC, LawType.AM, LawType.AL, LawType.PDDT, LawType.PMDDT, LawType.GL
                retType = LawTopType.AL
            Case LawType.ADR, LawType.MO, LawType.MR
                retType = LawTopType.ADR
            Case LawType.ETC
                retType = LawTopType.ETC
        End Select

        Return retType
    End Function

    Public Shared Function getAbbrLawTopType(ByVal abbrTypeDesc As String) As LawTopType
        Dim retDesc As String = ""

        '법령
        retDesc = CStr(LawTopType.Law)
        ' Select Case runs only the first Case that matches, so "규칙", which appears in all three
        ' lists, always gives Law.
        Select Case abbrTypeDesc
            Case "법률", "법령", "법", "시행령", "령", "부령", "규칙"
                retDesc = CStr(LawTopType.Law)
            Case "훈령", "규칙", "법규", "예규", "지시", "고시", "공고", "지침"
                retDesc = CStr(LawTopType.AL)
            Case "조례", "규칙", "의회규칙"
                retDesc = CStr(LawTopType.ADR)
            Case "규정"
                retDesc = CStr(LawTopType.ETC)
        End Select
        Return CInt(retDesc)


    End Function

    Public Shared Function getLawTypeAdditionalDesc(ByVal docm_grp As LawTopType, ByVal docm_type As LawType, ByVal etc_name As String) As String
        ' The default "령" is kept for OPM and OM, whose branch assigns nothing, and for any Law
        ' subtype not listed. For example, Law with OM gives "령", which getRevDocTitle appends
        ' after the revision name.
        Dim retval As String = "령"
        '법령
        If docm_grp = LawTopType.Law Then
            If docm_type = LawType.CSD Then
                retval = ""
            ElseIf docm_type = LawType.ACT Then
                retval = "법률"
            ElseIf docm_type = LawType.PD Then
                retval = "령"
            ElseIf docm_type = LawType.OPM Or docm_type = LawType.OM Then

            ElseIf docm_type = LawType.CIR Then
                retval = "규칙"
            End If
        ElseIf docm_grp = LawTopType.AL Then
            ' In the AL group, any subtype other than the four named kinds gets "규칙".
            If docm_type = LawType.DT Or docm_type = LawType.PDDT Or docm_type = LawType.PMDDT Then
                retval = "훈령"
            ElseIf docm_type = LawType.RL Then
                retval = "예규"
            ElseIf docm_type = LawType.NC Then
                retval = "공고"
            ElseIf docm_type = LawType.AM Then
                retval = "고시"
            Else
                retval = "규칙"
            End If
        ElseIf docm_grp = LawTopType.ADR Then
            ' In the ADR group, ETC gets "법" and unlisted subtypes get "법규".
            If docm_type = LawType.MO Then
                retval = "조례"
            ElseIf docm_type = LawType.MR Then
                retval = "규칙"
            ElseIf docm_type = LawType.ETC Then
                retval = "법"
            Else
                retval = "법규"
            End If
        ElseIf docm_grp = LawTopType.ETC And etc_name.Length > 0 Then
            retval = etc_name
        Else
            retval = "규칙"
        End If
        Return retval

    End Function
    Public Shared Function parseLawTypeDesc(ByVal typeDesc As String, ByRef topType As LawTopType, ByRef subType As LawType, Optional ByRef deptName As String = "") As String

        ' Blank input returns at once and leaves the ByRef topType, subType and deptName as they
        ' were. parseRevDocTitle relies on this when a title has no type text.
        If typeDesc Is Nothing OrElse typeDesc.Trim.Length = 0 Then
            Return ""
        End If

        typeDesc = typeDesc.Trim()
        ' The subtype is resolved first, and deptName is filled as a side effect. The top type is
        ' then derived from the subtype, so the two always agree with getLawTopType.
        subType = ConvertStrToLawType(typeDesc, deptName)
        topType = getLawTopType(subType)

    End Function

    Public Shared Function getLawTypeAbbrDesc(ByVal lawTopType As LawTopType, ByVal lawDetType As LawType, ByVal etcDesc As String) As String
        ' "영" is the default for any combination that no branch below handles.
        Dim vsLawType As String = "영"

        Select Case lawTopType
            Case LawTopType.Law
                Select Case lawDetType
                    ' The constitution shares the short form "법" with acts. OPM, OM and CIR all
                    ' share "규칙".
                    Case LawType.ACT, LawType.CSD
                        vsLawType = "법"
                    Case LawType.PD
                        vsLawType = "영"
                    Case LawType.OPM, LawType.OM, LawType.CIR
                        vsLawType = "규칙"
                    Case LawType.ETC
                        ' Each ETC branch reads etcDesc.Length without a Nothing check, so callers
                        ' must pass at least "" for etcDesc.
                        If etcDesc.Length > 0 Then
                            vsLawType = etcDesc
                        End If
                    Case Else


                End Select
            Case LawTopType.AL
                Select Case lawDetType
                    Case lawDetType = LawType.DT, lawDetType = LawType.PDDT, lawDetType = LawType.PMDDT
                        vsLawType = "영"
                    Case LawType.RL
                        vsLawType = "예규"
                    Case LawType.AM
                        vsLawType = "고시"
                    Case LawType.NC
                        vsLawType = "공고"
                    Case LawType.ETC
                        If etcDesc.Length > 0 Then
                            vsLawType = etcDesc
                        End If

                End Select
            Case LawTopType.ADR
                Select Case lawDetType
                    Case LawType.MO
                        vsLawType = "조례"
                    Case LawType.MR
                        vsLawType = "규칙"
                    Case LawType.ETC
                        If etcDesc.Length > 0 Then
                            vsLawType = etcDesc
                        End If
                End Select

            Case LawTopType.ETC
                If etcDesc.Length > 0 Then
                    vsLawType = etcDesc
                End If
        End Select

        Return vsLawType
    End Function


    Public Shared Function getLawRevTypeCode(ByVal rev_type As LawRevType) As String
        ' Kinds with no Case, such as REVISION, get the same default code as PARTREVISION.
        ' getLawRevType therefore reads them back as PARTREVISION.
        Dim retVal As String = "AA0202"
        Select Case rev_type
            Case LawRevType.ENACTMENT
                retVal = "AA0201"
            Case LawRevType.PARTREVISION
                retVal = "AA0202"
            Case LawRevType.ALLREVISION
                retVal = "AA0203"
            Case LawRevType.REPEALED
                retVal = "AA0204"
            Case LawRevType.BATCHREVISION
                retVal = "AA0205"
            Case LawRevType.BATCHREPEALED
                retVal = "AA0206"
            Case LawRevType.PARTREPEALEENACTMENT
                retVal = "AA0207"
        End Select

        Return retVal
    End Function

    Public Shared Function getLawRevType(ByVal typeDesc As String) As LawRevType
        ' Each kind accepts three spellings: its code from getLawRevTypeCode, a six-digit 110xxx
        ' code, and the Korean name from getRevTypeStr. Unmatched text, including "개정", gives
        ' PARTREVISION.
        Dim retVal As LawRevType = LawRevType.PARTREVISION
        If typeDesc = "AA0201" Or typeDesc = "110401" Or typeDesc = "제정" Then
            retVal = LawRevType.ENACTMENT
        ElseIf typeDesc = "AA0202" Or typeDesc = "110402" Or typeDesc = "일부개정" Then
            retVal = LawRevType.PARTREVISION
        ElseIf typeDesc = "AA0203" Or typeDesc = "110403" Or typeDesc = "전부개정" Then
            retVal = LawRevType.ALLREVISION
        ElseIf typeDesc = "AA0204" Or typeDesc = "110404" Or typeDesc = "폐지" Then
            retVal = LawRevType.REPEALED
        ElseIf typeDesc = "AA0205" Or typeDesc = "110406" Or typeDesc = "일괄개정" Or typeDesc = "제정(일괄)" Then
            retVal = LawRevType.BATCHREVISION
        ElseIf typeDesc = "AA0206" Or typeDesc = "110407" Or typeDesc = "일괄폐지" Then
            retVal = LawRevType.BATCHREPEALED
        ElseIf typeDesc = "AA0207" Or typeDesc = "110405" Or typeDesc = "(폐지)제정" Then
            retVal = LawRevType.PARTREPEALEENACTMENT
        End If

        Return retVal
    End Function

    Public Shared Function getLawTypeCode(ByVal LawType As LawType) As String
        ' The default equals the CSD code, so any type with no value assigned below returns
        ' "GB0101".
        Dim retVal As String = "GB0101"
        Select Case LawType
            Case LawType.CSD
                retVal = "GB0101"
            Case LawType.ACT
                retVal = "AA0101"
            Case LawType.PD
                retVal = "AA0102"
            Case LawType.OPM
                retVal = "AA0103"
            Case LawType.OM
                retVal = "AA0104"
            Case LawType.CIR
            Case LawType.ADR
                retVal = "BA0101"
            Case LawType.DT
                retVal = "BA0101"
            Case LawType.RL
                retVal = "BA0102"
            Case LawType.AM
                retVal = "BA0103"
            Case LawType.NC
                retVal = "BA0104"
            Case LawType.GL
                retVal = "BA0105"
            Case LawType.AL
                retVal = "RA0901"
            Case LawType.MO
                retVal = "RA0901"
            Case LawType.MR
                retVal = "RA0902"
            Case LawType.ETC
                retVal = "BA0106"
            Case LawType.PDDT
                retVal = "AA0105"
            Case LawType.PMDDT
                retVal = "AA0106"
        End Select

        Return retVal
    End Function

    Public Shared Function getLawType(ByVal typeDesc As String) As LawType
        Dim retVal As LawType = LawType.ACT
        ' Branches are tested in order and the first match wins. A code that getLawTypeCode gives
        ' two types (BA0101, RA0901) reads back as the specific type, DT or MO.
        If typeDesc = "GB0101" Then
            retVal = LawType.CSD
        ElseIf typeDesc = "PA1201" Or typeDesc = "AA0101" Then
            retVal = LawType.ACT
        ElseIf typeDesc = "PA1202" Or typeDesc = "AA0102" Then
            retVal = LawType.PD
        ElseIf typeDesc = "PA1203" Or typeDesc = "AA0103" Then
            retVal = LawType.OPM
        ElseIf typeDesc = "PA1204" Or typeDesc = "AA0104" Then
            retVal = LawType.OM
        ElseIf typeDesc = "BA0101" Then
            retVal = LawType.DT
        ElseIf typeDesc = "PA1207" Or typeDesc = "BA0101" Then
            retVal = LawType.DT
        ElseIf typeDesc = "PA1208" Or typeDesc = "BA0102" Then
            retVal = LawType.RL
        ElseIf typeDesc = "PA1209" Or typeDesc = "BA0103" Then
            retVal = LawType.AM
        ElseIf typeDesc = "PA1210" Or typeDesc = "BA0104" Then
            retVal = LawType.NC
        ElseIf typeDesc = "RA0901" Then
            retVal = LawType.MO
        ElseIf typeDesc = "RA0901" Then
            retVal = LawType.MO
        ElseIf typeDesc = "RA0902" Then
            retVal = LawType.MR
        ElseIf typeDesc = "PA1212" Or typeDesc = "BA0106" Then
            retVal = LawType.ETC
        ElseIf typeDesc = "AA0105" Or typeDesc = "PA0105" Then
            retVal = LawType.PDDT
        ElseIf typeDesc = "AA0106" Or typeDesc = "PA0106" Then
            retVal = LawType.PMDDT
        ElseIf typeDesc = "PA1211" Or typeDesc = "BA0105" Then
            retVal = LawType.GL
        Else
            ' Text that is not one of the known codes is parsed as a type name, so names such as
            ' "법률" or "국방부령" are accepted too. Unknown text ends up as ETC.
            Return ConvertStrToLawType(typeDesc)
        End If

        Return retVal
    End Function

    Public Shared Function getLawTypeAbbrDesc_2(ByVal lawTopType As LawTopType, ByVal lawDetType As LawType, ByVal etcDesc As String) As String
        ' This variant defaults to "법령" and, unlike getLawTypeAbbrDesc, checks etcDesc for Nothing
        ' in the AL, ADR and ETC branches.
        Dim vsLawType As String = "법령"

        If lawTopType = LawTopType.Law Then
            ' OPM and OM keep "법령". Of the other Law subtypes, only CIR changes the value, to
            ' "규칙".
            If lawDetType = LawType.OPM Or lawDetType = LawType.OM Then

            Else
                If lawDetType = LawType.CIR Then
                    vsLawType = "규칙"
                ElseIf lawDetType = LawType.OM AndAlso etcDesc.Length > 0 Then
                    vsLawType = etcDesc
                End If
            End If


        ElseIf lawTopType = LawTopType.AL Then
            '행정규칙
            vsLawType = "규칙"
            ' Within AL, any subtype not matched here keeps the group default "규칙".
            If lawDetType = LawType.DT Or lawDetType = LawType.PDDT Or lawDetType = LawType.PMDDT Then
                vsLawType = "훈령"
            ElseIf lawDetType = LawType.RL Then
                vsLawType = "예규"
            ElseIf lawDetType = LawType.NC Then
                vsLawType = "공고"
            ElseIf lawDetType = LawType.AM Then
                vsLawType = "고시"
            ElseIf lawDetType = LawType.ETC AndAlso etcDesc IsNot Nothing AndAlso etcDesc.Length > 0 Then
                vsLawType = etcDesc
            End If


        ElseIf lawTopType = LawTopType.ADR Then
            '자치법규
            vsLawType = "법규"
            ' Within ADR, any subtype not matched here keeps the group default "법규".
            If lawDetType = LawType.MO Then
                vsLawType = "조례"
            ElseIf lawDetType = LawType.MR Then
                vsLawType = "규칙"
            ElseIf lawDetType = LawType.ETC AndAlso etcDesc IsNot Nothing AndAlso etcDesc.Length > 0 Then
                vsLawType = etcDesc
            End If

        ElseIf lawTopType = LawTopType.ETC AndAlso etcDesc IsNot Nothing AndAlso etcDesc.Length > 0 Then
            vsLawType = etcDesc

        End If

        Return vsLawType
    End Function

    Public Shared Function getRevisionTypeDesc(ByVal rev_type As LawRevPartType) As String
        Dim retVal As String = ""
        ' Each part-revision kind maps to its preserved text constant in RevisionCompareDefine.
        ' Kinds with no Case return "".
        Select Case rev_type
            Case LawRevPartType.MOVE_REVT
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Movement
            Case LawRevPartType.FULL_REVT
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AllRev
            Case LawRevPartType.DEL_REVT
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Deletion
            Case LawRevPartType.NEW_REVT
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Creation
        End Select
        Return retVal
    End Function

    Public Shared Function getRevisionAreaDesc(ByVal rev_area As LawRevPartArea, Optional ByVal partTypeDesc As String = "") As String
        Dim retVal As String = ""

        ' Only the two list areas (SUBL_ELSE and SUB_LIST) use partTypeDesc, which is substituted
        ' into their templates through UtilString.replaceTo. All other areas return a fixed text,
        ' and unlisted areas return "".
        Select Case rev_area
            Case LawRevPartArea.SUBL_ELSE
                retVal = UtilString.replaceTo(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc, partTypeDesc)
            Case LawRevPartArea.SUB_LIST
                retVal = UtilString.replaceTo(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndex, partTypeDesc)
            Case LawRevPartArea.PART_MAIN
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain
            Case LawRevPartArea.PART_FRNT
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre
            Case LawRevPartArea.PART_COND
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub
            Case LawRevPartArea.PART_REAR
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost
            Case LawRevPartArea.MAIN_REAR
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost
            Case LawRevPartArea.COND_REAR
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost
            Case LawRevPartArea.NAME
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.TitleTail
            Case LawRevPartArea.TBL_CELL
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartCell
            Case LawRevPartArea.TBL_ROW
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartRow
            Case LawRevPartArea.TBL_FULL
                retVal = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTable
        End Select
        Return retVal
    End Function

    Public Shared Function getRevTypeStr(ByVal revType As LawRevType) As String
        Dim retVal As String = ""
        ' Each name here is one that getLawRevType accepts as input. "개정" is the exception:
        ' getLawRevType reads it back as PARTREVISION.
        Select Case revType
            Case LawRevType.ALLREVISION
                retVal = "전부개정"
            Case LawRevType.BATCHREPEALED
                retVal = "일괄폐지"
            Case LawRevType.BATCHREVISION
                retVal = "일괄개정"
            Case LawRevType.ENACTMENT
                retVal = "제정"
            Case LawRevType.PARTREPEALEENACTMENT
                retVal = "(폐지)제정"
            Case LawRevType.PARTREVISION
                retVal = "일부개정"
            Case LawRevType.REPEALED
                retVal = "폐지"
            Case LawRevType.REVISION
                retVal = "개정"

        End Select
        Return retVal
    End Function


    Public Shared Function XmlToString(ByVal FinalFileDownLoadPath As String) As String
        Dim loadContents As String = ""
        Dim loadXMlDoc As New Xml.XmlDocument
        ' loadXml logs and swallows its own exceptions, so most load failures show up at the
        ' DocumentElement check below rather than in this Catch. Both paths raise the same
        ' ExceptionLaw message.
        Try
            UtilContents.loadXml(loadXMlDoc, FinalFileDownLoadPath)
        Catch ex As Xml.XmlException
            Throw New ExceptionLaw("본문이 존재 하지 않습니다.")
        End Try
        ' An empty document, an unreadable file or bad markup all leave DocumentElement as
        ' Nothing.
        If loadXMlDoc.DocumentElement Is Nothing Then
            Throw New ExceptionLaw("본문이 존재 하지 않습니다.")
        End If
        ' The string is the document re-serialized from the loaded tree, not the original file
        ' text.
        loadContents = loadXMlDoc.OuterXml
        Return loadContents
    End Function


    Public Shared Sub loadXml(ByVal xmlDoc As Xml.XmlDocument, ByVal file_path As String)
        Try
            ' With no resolver, the XmlDocument does not fetch external DTDs or entities during
            ' LoadXml or Load.
            xmlDoc.XmlResolver = Nothing
            Dim xmlStr As String = ""
            ' The argument is treated as literal XML if, after trimming, it starts with "<" or
            ' ends with ">". Otherwise it is treated as a file path and read only if the file
            ' exists.
            If file_path.Trim.StartsWith("<") Or file_path.Trim.EndsWith(">") Then
                '실제 contents인 경우 그대로 사용
                xmlStr = file_path
            ElseIf IO.File.Exists(file_path) Then
                Dim xmlbyte As Byte() = Nothing
                ' The file bytes are decoded as UTF-8. If ReadFile returns False, xmlStr stays
                ' empty and the Load fallback below is used.
                If UtilFile.ReadFile(file_path, xmlbyte) Then
                    xmlStr = System.Text.Encoding.UTF8.GetString(xmlbyte)
                End If
            End If

            If xmlStr.Trim.Length > 0 Then
                Dim tmpStr As String = xmlStr
                xmlStr = tmpStr
                ' Only a byte-order mark followed by this exact declaration, with standalone="no",
                ' is rewritten to a plain declaration. Any other declaration is left unchanged.
                xmlStr = xmlStr.Replace(ChrW(&HFEFF) & "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no"" ?>", "<?xml version=""1.0"" encoding=""UTF-8""?>")
                ' The text goes through UtilString.correctXMLContents before parsing, so the
                ' parsed markup can differ from the file's raw bytes.
                xmlStr = UtilString.correctXMLContents(xmlStr)
                xmlDoc.LoadXml(xmlStr)
            Else
                ' This fallback passes file_path to XmlDocument.Load when no text was found. For a
                ' path that does not exist, Load throws, and the Catch below logs the error.
                xmlDoc.Load(file_path)
            End If
        Catch ex As Exception
            ' Every exception is logged through UtilLog.DateLog and not rethrown. Callers must
            ' check the document's contents, as XmlToString does, to detect a failed load.
            UtilLog.DateLog(ex)
        End Try


    End Sub

End Class
