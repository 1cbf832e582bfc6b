' Matches free-form index text against the shared unformal index list in
' LawCommonShared.LawUnFormalIndexList, and reports the matched sub-item, its root group, or
' whether either one matches an expected name. Each of the four shared functions first normalizes
' the text in the same way. It cuts a trailing parenthesized part, cuts at a colon (all but
' hasUnformalIndexSubType), and removes spaces when UtilString.hasOnlySingleChars allows it. Each
' then runs the same List.Find over the root groups. The first three functions need the list
' loaded beforehand, while hasUnformalIndexType loads it itself through
' LawUtil.GetUnFormalIndexList.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.[Structure].View
Public Class UnformalIndexParser
    ''' <summary>
    ''' 비정형화 색인 문자열에 대응되는 서브타입 색인이 있는지를 판단한다.
    ''' </summary>
    ''' <param name="inputStr"></param>
    ''' <param name="indexDisplayName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hasUnformalIndexSubType(ByVal inputStr As String, ByVal indexDisplayName As String) As Boolean
        ' Set from inside the Find lambda below, because Find itself returns only the root group
        ' and this variable carries the matched sub-item out of the search.
        Dim result As SubIndexType = Nothing
        Dim indexStr As String = inputStr

        '예) (단서) -> 단서,  단서)  -> 단서) , "특정어절" 등
        If indexStr.Trim.EndsWith(")") AndAlso (indexStr.Contains("(") AndAlso Not indexStr.StartsWith("(")) Then
            ' Cuts at the first "(" when the trimmed text ends with ")" and does not begin with
            ' "(". For example, "단서(가)" gives IndexOf 2 and leaves "단서", while text that starts
            ' with "(" is kept whole.
            indexStr = indexStr.Substring(0, indexStr.IndexOf("("))
        End If
        ' Spaces are removed only when UtilString.hasOnlySingleChars returns True; otherwise inner
        ' spaces stay and must match the item name exactly as written.
        If UtilString.hasOnlySingleChars(indexStr) Then
            indexStr = indexStr.Replace(" ", "")
        End If

        ' Returns False when no list is loaded; unlike hasUnformalIndexType, this function does
        ' not load one.
        If LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then
            Return False
        End If
        ' Root groups are tried in list order, and within each group an exact name match is tried
        ' before a prefix match, so a prefix hit in an earlier group wins over an exact hit in a
        ' later group.
        Dim parseResult = LawCommonShared.LawUnFormalIndexList.IndexList.Find(
                    Function(symbolItem As RootIndexType)
                        If symbolItem.Items.Exists(Function(index) indexStr.Trim.Equals(index.Name)) Then
                            result = symbolItem.Items.Find(Function(index) indexStr.Trim.Equals(index.Name))
                            ' For the 특정어절 group the whole input becomes the display name. An
                            ' input longer than 15 characters, counted before trimming, makes this
                            ' group fail, and the search moves on to the next group.
                            If symbolItem.ID = "특정어절" Then
                                If indexStr.Length > 15 Then
                                    '특정어절 텍스트의 경우 전체 문자열을 DisplayName으로 사용하기에
                                    '15글자 이상은 제외한다.
                                    Return False
                                Else
                                    ' Writes into the item held by the shared list, so the
                                    ' DisplayName that later callers see is the last text matched
                                    ' here.
                                    result.DisplayName = indexStr
                                End If
                            End If
                            Return True
                        Else
                            ' Prefix matching is skipped for 특정어절, whose items must match exactly.
                            ' In other groups, text such as "단서조항" matches an item named "단서", and
                            ' the first item whose name is a prefix is taken.
                            If symbolItem.ID <> "특정어절" AndAlso symbolItem.Items.Exists(Function(index) indexStr.Trim.StartsWith(index.Name)) Then
                                result = symbolItem.Items.Find(Function(index) indexStr.Trim.StartsWith(index.Name))
                                Return True
                            End If
                        End If
                        Return False
                    End Function)
        ' Compares the matched item's DisplayName, not its Name, with the expected name; when
        ' nothing matched, the result is False.
        If result IsNot Nothing AndAlso result.DisplayName.Equals(indexDisplayName) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' 비정형화 색인의 실제 하위 타입을 리턴한다.
    ''' </summary>
    ''' <param name="inputStr"></param>
    ''' <param name="originalName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getUnformalIndexInfo(ByVal inputStr As String, Optional ByRef originalName As String = "") As SubIndexType
        Dim result As SubIndexType = Nothing
        Dim indexStr As String = inputStr

        '예) (단서) -> 단서,  단서)  -> 단서) , "특정어절" 등
        If indexStr.Trim.EndsWith(")") AndAlso (indexStr.Contains("(") AndAlso Not indexStr.StartsWith("(")) Then
            indexStr = indexStr.Substring(0, indexStr.IndexOf("("))
        End If
        '콜론(:)이 포함된 문자열을  경우 콜론(:) 이전 문자열만 추출한다. ( "대통령령을:비정형화명칭" -> 대통령령을)
        If indexStr.IndexOf(":") > 0 Then
            ' The test is IndexOf > 0, so a colon at position 0 is not cut; "가:나" gives IndexOf 1
            ' and leaves "가".
            indexStr = indexStr.Substring(0, indexStr.IndexOf(":")).Trim()
        End If

        ' Receives the text after the parenthesis and colon cuts but before any space removal, so
        ' the caller gets the wording that was actually looked up.
        originalName = indexStr
        If UtilString.hasOnlySingleChars(indexStr) Then
            indexStr = indexStr.Replace(" ", "")
        End If

        ' Returns Nothing instead of loading the list when it is missing.
        If LawCommonShared.LawUnFormalIndexList Is Nothing OrElse _
            LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then
            Return Nothing
        End If
        ' Same search as in hasUnformalIndexSubType; the root group found here is ignored, and
        ' only the sub-item captured in result is returned.
        Dim parseResult = LawCommonShared.LawUnFormalIndexList.IndexList.Find(
                    Function(symbolItem As RootIndexType)
                        If symbolItem.Items.Exists(Function(index) indexStr.Trim.Equals(index.Name)) Then
                            result = symbolItem.Items.Find(Function(index) indexStr.Trim.Equals(index.Name))
                            If symbolItem.ID = "특정어절" Then
                                If indexStr.Length > 15 Then
                                    '특정어절 텍스트의 경우 전체 문자열을 DisplayName으로 사용하기에
                                    '15글자 이상은 제외한다.
                                    Return False
                                Else
                                    result.DisplayName = indexStr
                                End If
                            End If
                            Return True
                        Else
                            If symbolItem.ID <> "특정어절" AndAlso symbolItem.Items.Exists(Function(index) indexStr.Trim.StartsWith(index.Name)) Then
                                result = symbolItem.Items.Find(Function(index) indexStr.Trim.StartsWith(index.Name))
                                Return True
                            End If
                        End If
                        Return False
                    End Function)
        ' Nothing when no group matched.
        Return result
    End Function
    ''' <summary>
    ''' 문자열에서 비정형화색인의 색인종류를 리턴한다.
    ''' </summary>
    ''' <param name="inputStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getUnformalIndexType(ByVal inputStr As String) As RootIndexType
        Dim result As SubIndexType = Nothing
        Dim indexStr As String = inputStr

        '예) (단서) -> 단서,  단서)  -> 단서) , "특정어절" 등
        If indexStr.Trim.EndsWith(")") AndAlso (indexStr.Contains("(") AndAlso Not indexStr.StartsWith("(")) Then
            indexStr = indexStr.Substring(0, indexStr.IndexOf("("))
        End If
        '콜론(:)이 포함된 문자열을  경우 콜론(:) 이전 문자열만 추출한다. ( "대통령령을:비정형화명칭" -> 대통령령을)
        If indexStr.IndexOf(":") > 0 Then
            indexStr = indexStr.Substring(0, indexStr.IndexOf(":")).Trim()
        End If
        If UtilString.hasOnlySingleChars(indexStr) Then
            indexStr = indexStr.Replace(" ", "")
        End If
        ' Declared but never assigned; the function returns parseResult instead.
        Dim resultRootType As RootIndexType = Nothing

        If LawCommonShared.LawUnFormalIndexList Is Nothing OrElse _
            LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then
            Return Nothing
        End If
        ' Here the root group returned by Find is the result. The captured sub-item goes unused,
        ' but a 특정어절 match still overwrites the shared DisplayName.
        Dim parseResult = LawCommonShared.LawUnFormalIndexList.IndexList.Find(
                    Function(symbolItem As RootIndexType)
                        If symbolItem.Items.Exists(Function(index) indexStr.Trim.Equals(index.Name)) Then
                            result = symbolItem.Items.Find(Function(index) indexStr.Trim.Equals(index.Name))
                            If symbolItem.ID = "특정어절" Then
                                If indexStr.Length > 15 Then
                                    '특정어절 텍스트의 경우 전체 문자열을 DisplayName으로 사용하기에
                                    '15글자 이상은 제외한다.
                                    Return False
                                Else
                                    result.DisplayName = indexStr
                                End If
                            End If
                            Return True
                        Else
                            If symbolItem.ID <> "특정어절" AndAlso symbolItem.Items.Exists(Function(index) indexStr.Trim.StartsWith(index.Name)) Then
                                result = symbolItem.Items.Find(Function(index) indexStr.Trim.StartsWith(index.Name))
                                Return True
                            End If
                        End If
                        Return False
                    End Function)
        ' Nothing when no group matched, or when the list is present but empty.
        Return parseResult
    End Function
    ''' <summary>
    ''' Reports whether the normalized text matches an unformal index whose root group ID equals
    ''' indexDisplayName; despite the parameter name, the value is compared with the group ID, not a
    ''' display name.
    ''' </summary>
    Public Shared Function hasUnformalIndexType(ByVal inputStr As String, ByVal indexDisplayName As String) As Boolean
        Dim result As SubIndexType = Nothing
        Dim indexStr As String = inputStr

        '예) (단서) -> 단서,  단서)  -> 단서) , "특정어절" 등
        If indexStr.Trim.EndsWith(")") AndAlso (indexStr.Contains("(") AndAlso Not indexStr.StartsWith("(")) Then
            indexStr = indexStr.Substring(0, indexStr.IndexOf("("))
        End If
        '콜론(:)이 포함된 문자열을  경우 콜론(:) 이전 문자열만 추출한다. ( "대통령령을:비정형화명칭" -> 대통령령을)
        If indexStr.IndexOf(":") > 0 Then
            indexStr = indexStr.Substring(0, indexStr.IndexOf(":")).Trim()
        End If
        If UtilString.hasOnlySingleChars(indexStr) Then
            indexStr = indexStr.Replace(" ", "")
        End If
        '비정형화색인은 15글자를 넘지못한다.
        If indexStr.Length > 15 Then
            ' Because of this early return, the 15-character test inside the search below never
            ' rejects anything in this function.
            Return False
        End If
        '비정형화 색인목록이 설정되어있지 않으면 Default목록 설정
        If LawCommonShared.LawUnFormalIndexList Is Nothing OrElse _
            LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then
            ' Loads the list on demand; the search that follows then reads
            ' LawUnFormalIndexList.IndexList directly, with no second check.
            LawUtil.GetUnFormalIndexList()
        End If
        Dim parseResult = LawCommonShared.LawUnFormalIndexList.IndexList.Find(
                    Function(symbolItem As RootIndexType)
                        If symbolItem.Items.Exists(Function(index) indexStr.Trim.Equals(index.Name)) Then
                            result = symbolItem.Items.Find(Function(index) indexStr.Trim.Equals(index.Name))
                            If symbolItem.ID = "특정어절" Then
                                If indexStr.Length > 15 Then
                                    '특정어절 텍스트의 경우 전체 문자열을 DisplayName으로 사용하기에
                                    '15글자 이상은 제외한다.
                                    Return False
                                Else
                                    result.DisplayName = indexStr
                                End If
                            End If
                            Return True
                        Else
                            If symbolItem.ID <> "특정어절" AndAlso symbolItem.Items.Exists(Function(index) indexStr.Trim.StartsWith(index.Name)) Then
                                result = symbolItem.Items.Find(Function(index) indexStr.Trim.StartsWith(index.Name))
                                Return True
                            End If
                        End If
                        Return False
                    End Function)
        ' Nothing from Find means no group matched, which gives False; otherwise only the group ID
        ' decides the result.
        If parseResult IsNot Nothing AndAlso parseResult.ID.Equals(indexDisplayName) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
