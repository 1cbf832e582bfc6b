' Wraps the HWP ActiveX control (AxHwpCtrl1) with helpers for named fields, paragraph and
' character shape, search-and-replace, and hyperlink and control removal. Field writers first
' select a field by name through MoveToFieldSelect and then write into that selection with
' InsertText or InsertData, while readers and renamers pass the name straight to the control's
' field calls. The replace helpers pick between a manual find-and-insert loop (replaceText10) and
' the control's AllReplace action, based on LawEditorProgramInfo.hwpProgramVersion_major. Many
' routines move the caret as a side effect, and that caret position is the state they share. The
' hyperlink and control routines walk the control chain from HeadCtrl or LastCtrl.
Imports LawEditor.FrameWork.Com
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public NotInheritable Class UtilHwpCtrl


#Region "멤버변수"
#End Region

#Region "상수 정의"
    ''' <summary>
    ''' 포인트<->한글단위로 변환하는 상수
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PTTOHWPUNIT As Double = 100
#End Region

#Region "필드관련"
    ''' <summary>
    ''' 지정된 필드값을 입력한다.(문자열)
    ''' </summary>
    ''' <param name="sFieldName"></param>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FieldInsertText(ByVal sFieldName As String, ByVal sValue As String) As Boolean

        ''같은이름을 가진 필드는 0번부터 시작한다.
        Dim bReturn As Boolean = False
        ' Instance index appended as "{{n}}" when the caller passes a bare name, so same-named
        ' fields are addressed as name{{0}}, name{{1}} and so on.
        Dim nCnt As Integer = 0

        ' A name that already contains "{{" is treated as one specific instance and is written at
        ' most once.
        If sFieldName.IndexOf("{{") > -1 Then

            If Me.MoveToFieldSelect(sFieldName) Then
                ''문자열을 치환.
                Me.InsertText(sValue)
                bReturn = True
            End If

        Else

            ' For a bare name, instances are filled in order from {{0}} until MoveToFieldSelect
            ' fails, so the first missing index ends the loop; with fields x{{0}} and x{{2}}, only
            ' x{{0}} is written.
            Do Until Me.MoveToFieldSelect(sFieldName & "{{" & nCnt.ToString & "}}") = False
                ''문자열을 치환.
                Me.InsertText(sValue)
                bReturn = True
                nCnt = nCnt + 1
            Loop
        End If

        ' True when at least one instance was selected and written, False when nothing matched.
        Return bReturn

    End Function

    ''' <summary>
    ''' Selects the field named exactly sFieldName and replaces the selection through InsertData;
    ''' unlike FieldInsertText there is no {{n}} expansion, so only the instance MoveToFieldSelect
    ''' lands on is written.
    ''' </summary>
    Public Function FieldInsertData(ByVal sFieldName As String, ByVal sValue As String) As Boolean
        ''같은이름을 가진 필드는 0번부터 시작한다.
        Dim bReturn As Boolean = False

        If Me.MoveToFieldSelect(sFieldName) Then

            ''문자열을 치환.
            Me.InsertData(sValue)
            bReturn = True

        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' 데이타 필드를 설정한다. 기존에 클릭필드가 사용중이었다면, 데이터필드로 변환. 데이터필드가 없으면 새로 생성. 단 새로운 필드는 클릭필드로 덮어쓴다.
    ''' </summary>
    ''' <param name="new_name"></param>
    ''' <remarks></remarks>
    Public Sub SetDataField(ByVal new_name As String)
        ''커서가 위치해 있는 필드가 클릭필드이면 데이타필드로 바꾸고, 데이타필드의 경우에는 이름을 바꾼다.
        Dim fieldname As String = Me.GetCurFieldName(1)
        ' GetCurFieldName(1) asks for the data field at the caret; a non-empty name means the
        ' caret is inside one, so that field is renamed rather than a new one being named.
        If fieldname.Length > 0 Then
            RenameField(fieldname, new_name)
        Else
            ' No data field at the caret, so the control's SetCurFieldName assigns new_name at the
            ' caret position.
            AxHwpCtrl1.SetCurFieldName(new_name)
        End If

    End Sub

    ''' <summary>
    ''' 클릭필드를 설정한다. 기존에 데이타필드가 사용중이었다면 클릭필드로 변환
    ''' </summary>
    ''' <param name="sFieldName">클릭필드명</param>
    ''' <param name="sDirection">클릭후 커서방향(L:left, R:right)</param>
    Public Sub SetClickField(ByVal sFieldName As String, ByVal sDirection As String)
        ' Option 2 asks for the click field at the caret; if there is one, it is removed before
        ' the new click field is created with the given direction.
        Dim fieldname As String = GetCurFieldName(2)
        If fieldname.Length > 0 Then
            DeleteClickField(fieldname)
        End If
        CreateClickField(sFieldName, sDirection)
    End Sub

    Public Sub DeleteClickField(ByVal sFieldName As String)
        ' Returns quietly when the control reports no such field, so callers may pass names that
        ' no longer exist.
        If Not IsExistField(sFieldName) Then
            Exit Sub
        End If
        ' Selecting the field puts it under the selection that the first DeleteBack below acts on.
        Me.MoveToFieldSelect(sFieldName)

        '클릭 필드의 경우  행정코드 정보를 가지고 있다.. 필드하고 코드를 지워준다.
        Me.HwpRun("DeleteBack")  ''삭제.선택되어 있는것 지우고
        Me.HwpRun("DeleteBack")  ''다시 삭제  - 이거 수정하지 말것.
        ''이거 한번 지우면 프로그램이 제대로 잘 작동 안함.
    End Sub

    ''' <summary>
    ''' Removal relies on RenameField with an empty new name; no existence check is made first.
    ''' </summary>
    Public Sub DeleteDataField(ByVal fieldname As String)
        '빈문자열로 바꿈으로써 삭제를 한다. 
        RenameField(fieldname, "")
    End Sub

    ''' <summary>
    ''' Click field 생성
    ''' </summary>
    ''' <param name="sFieldName">Click field 명</param>
    ''' <param name="sDirection">Click field 클릭 후 이동 방향(field_end, field_begin, field_both)</param>
    ''' <remarks></remarks>
    Private Sub CreateClickField(ByVal sFieldName As String, ByVal sDirection As String)
        ' The direction string goes first, an empty string second and the name last, in the order
        ' the control's CreateField takes them.
        AxHwpCtrl1.CreateField(sDirection, "", sFieldName)
    End Sub

    Public Function GetDataFieldArray() As String()
        Dim fields As String
        ' GetFieldList returns one backslash-separated string, and Split turns it into an array
        ' that holds a single empty element when the list is empty. Entries from the first
        ' argument 1 are expected to carry the "{...}" suffix that ModifyFieldID strips.
        fields = AxHwpCtrl1.GetFieldList(1, 1)
        Return fields.Split("\"c)
    End Function

    ''' <summary>
    ''' Same call as GetDataFieldArray, with 2 as the second argument to select click fields,
    ''' matching the 1/2 codes used by GetCurFieldName.
    ''' </summary>
    Public Function GetClickFieldArray() As String()
        Dim fields As String
        fields = AxHwpCtrl1.GetFieldList(1, 2)
        Return fields.Split("\"c)
    End Function

    ''' <summary>
    ''' First argument 0 instead of 1; the result is split on backslash in the same way.
    ''' </summary>
    Public Function GetDataFieldNameArray() As String()
        Dim fields As String
        fields = AxHwpCtrl1.GetFieldList(0, 1)
        Return fields.Split("\"c)
    End Function

    Public Function GetClickFieldNameArray() As String()
        Dim fields As String
        fields = AxHwpCtrl1.GetFieldList(0, 2)
        Return fields.Split("\"c)
    End Function

    ''' <summary>
    ''' 존재하는 필드명인지
    ''' </summary>
    ''' <param name="sFieldName"></param>
    ''' <returns></returns>
    Public Function IsExistField(ByVal sFieldName As String) As Boolean
        Dim b As Boolean = AxHwpCtrl1.FieldExist(sFieldName)
        Return b
    End Function

    ''' <summary>
    ''' 지정된 필드명과 같은 이름을 가진 데이터를 문서의 처음 부터 찾아서 값을 리턴한다.
    ''' </summary>
    ''' <param name="fieldname">찾고자 하는 필드명</param>
    ''' <returns></returns>
    ''' <remarks>Com.Talnelia.law.MailLawContent.GetMailConfg()에서 사용중이므로 수정시 주의요함</remarks>
    Public Function GetFieldData(ByVal fieldname As String) As String
        ' Moves to the document start first so that MoveToFieldSelect finds the first instance
        ' from the top; the caret stays on the field afterwards.
        Try
            ''문서의 시작으로 이동
            MoveToBegin()

            ''필드명 존재유무 체크
            If IsExistField(fieldname) = False Then
                ' Thrown here and then wrapped by the general catch below, so callers receive the
                ' outer error with this one as InnerException.
                Throw New Exception(String.Format("지정된 필드가 존재하지 않습니다. {0}", fieldname))
            End If

            If MoveToFieldSelect(fieldname) = False Then
                ' The field exists but could not be selected, so an empty string is returned
                ' instead of an exception.
                Return String.Empty
            End If

            ' GetSelectedData reads the selection that MoveToFieldSelect just made.
            Return GetSelectedData()

        Catch ex0 As ThreadInterruptedException
        Catch ex1 As ThreadAbortException
        Catch ex2 As Exception
            ' ThreadInterruptedException is swallowed and the function then returns Nothing;
            ' ThreadAbortException is raised again by the runtime at the end of its catch block;
            ' any other failure is wrapped with the field name.
            Throw New Exception(String.Format("필드데이터 구하기 에러. {0}", fieldname), ex2)
        End Try
    End Function

    ''' <summary>
    ''' 필드에 입력된 텍스트를 읽어온다.
    ''' </summary>
    ''' <param name="fieldname">찾고자 하는 필드명</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFieldText(ByVal fieldname As String) As String
        Try
            ' Reads through the control by field name, with no MoveToBegin or selection step as in
            ' GetFieldData.
            Dim sFieldData As String = AxHwpCtrl1.GetFieldText(fieldname)
            '앞쪽 특수기호를 제거. \\를 찾아서 제거할 경우 중간에 \\가 있으면 중간것부터 문자가 짤리게 된다.
            If (String.IsNullOrEmpty(sFieldData) = False) Then
                ' Only leading backslashes and spaces are trimmed, so "\\ abc" becomes "abc" while
                ' "a\b" is left as is.
                Dim TrimChars() As Char = {"\"c, "\"c, " "c}
                sFieldData = sFieldData.TrimStart(TrimChars)
            End If
            Return sFieldData
        Catch ex0 As ThreadInterruptedException
        Catch ex1 As ThreadAbortException
        Catch ex2 As Exception
            Throw New Exception(String.Format("필드데이터(텍스트) 구하기 에러. {0}", fieldname), ex2)
        End Try
    End Function

    ''' <summary>
    ''' (필드, 클릭필드)의 id를 수정한다.
    ''' </summary>
    ''' <param name="oldfieldname">수정대상 필드ID</param>
    ''' <param name="newfieldname">수정후 필드ID</param>
    ''' <param name="direction">클릭필드의 경우 수정대상 필드ID에 해당하는 하이퍼링크의 방향(뒤, 앞, 양방향)(두문자L,R,B)</param>
    ''' <remarks></remarks>
    Public Sub ModifyFieldID(ByVal oldfieldname As String, ByVal newfieldname As String, ByVal direction As String)

        ' The loop runs at most once because of the Exit While at its end, so it acts as an If on
        ' the old name existing.
        While IsExistField(oldfieldname)

            If (IsExistField(newfieldname)) Then
                ' Refuses to rename onto a name that is already in use, before anything is
                ' changed.
                Throw New Exception(String.Format("이미 존재하는 필드입니다. {0}", newfieldname))
            End If

            Dim astrFields As String() = GetClickFieldArray()
            For Each fname As String In astrFields
                ' Entries without "{" are skipped; for the rest, the part before the first "{" is
                ' compared without case, so "Art{{0}}" and "art{{1}}" both match oldfieldname
                ' "ART".
                If fname.IndexOf("{") < 0 Then Continue For
                If 0 = String.Compare(oldfieldname, fname.Substring(0, fname.IndexOf("{")), True) Then
                    ' An empty direction renames each matching instance as a plain field;
                    ' otherwise each instance is deleted and a click field is created at the
                    ' caret, which DeleteClickField leaves at the old field's spot.
                    If String.IsNullOrEmpty(direction) Then
                        Dim fdata As String = GetFieldData(fname)
                        '단순 필드 rename 작업.. 기존작업과 동일
                        RenameField(fname, newfieldname)
                    Else
                        '클릭필드 처리...
                        DeleteClickField(fname)
                        ' SetClickField checks again for a click field under the caret before it
                        ' creates one, so one new field is created for each matched instance.
                        SetClickField(newfieldname, direction)
                    End If
                End If
            Next
            Exit While
        End While

    End Sub

    ''' <summary>
    ''' 현재 커서가 위치한 필드명
    ''' </summary>
    ''' <param name="opt">1:데이터필드 2:클릭필드</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurFieldName(ByVal opt) As String
        ' opt uses the codes 1 for a data field and 2 for a click field; it is declared without a
        ' type, so it is an Object passed to the control as it is.
        Return AxHwpCtrl1.GetCurFieldName(opt)
    End Function

    Private Sub RenameField(ByVal oldname As String, ByVal newname As String)
        ' All renaming here goes through this method; an empty newname is how DeleteDataField
        ' removes a field.
        AxHwpCtrl1.RenameField(oldname, newname)
    End Sub

    ''' <summary>
    ''' Overload that forwards option, direction and memo unchanged and returns the control's
    ''' success flag.
    ''' </summary>
    Private Function SetCurFieldName(ByVal fieldname As String, ByVal opt As Object, ByVal direction As Object, ByVal memo As Object) As Boolean
        Dim b As Boolean = False
        b = AxHwpCtrl1.SetCurFieldName(fieldname, opt, direction, memo)
        Return b
    End Function

    Private Function SetCurFieldName(ByVal fieldname As String) As Boolean
        Return AxHwpCtrl1.SetCurFieldName(fieldname)
    End Function

    ''' <summary>
    ''' Public form of GetCurFieldName that maps FieldType to the control's 1/2 codes; any other
    ''' value returns an empty string without calling the control.
    ''' </summary>
    Public Function GetCurrentFieldName(type As FieldType) As String
        Select Case type
            Case FieldType.dataField : Return Me.AxHwpCtrl1.GetCurFieldName(1)
            Case FieldType.clickField : Return Me.AxHwpCtrl1.GetCurFieldName(2)
            Case Else : Return ""
        End Select
    End Function

    Public Sub ModifyFieldData(ByVal sFieldName As String, ByVal sFieldData As String, ByVal bRawData As Boolean)
        ' Plain text is written by name through PutFieldText, without selecting. Raw data needs
        ' the field selected so InsertData can write into it, and nothing happens when selection
        ' fails.
        If Not bRawData Then
            AxHwpCtrl1.PutFieldText(sFieldName, sFieldData)
        Else
            If Me.MoveToFieldSelect(sFieldName) Then
                Me.InsertData(sFieldData)
            End If
        End If
    End Sub
#End Region

#Region "문단 및 구역 나누기"

    ''' <summary>
    ''' 문단나누기
    ''' </summary>
    Public Sub BreakParagraph()
        Me.HwpRun("BreakPara")
    End Sub
    ''' <summary>
    ''' 구역나누기
    ''' </summary>
    Public Sub BreakSection()
        Me.HwpRun("BreakSection")
    End Sub


    ''' <summary>
    ''' 문단모양 - 한글이기 때문에 단어 단위의 줄 나눔 기능을 끈다.  true: 단어유지 끔, false:단어유지 켬
    ''' </summary>
    ''' <param name="setToWord">true:단어 단위로 나눔, false:글자단위로 나눔</param>
    Public Sub ParaShape_BreakNonLatinWord(ByVal setToWord As Boolean)

        ' ParaShape returns the shape set of the paragraph at the caret; the changed set is
        ' written back through the same property so that it takes effect.
        Dim hps As HWPCONTROLLib.HwpParameterSet = CType(Me.AxHwpCtrl1.ParaShape, HWPCONTROLLib.HwpParameterSet)

        hps.SetItem("BreakNonLatinWord", setToWord)

        Me.AxHwpCtrl1.ParaShape = hps
    End Sub

    ''' <summary>
    ''' 들여쓰기
    ''' </summary>
    ''' <param name="Indentation"></param>
    ''' <remarks></remarks>
    Public Sub ParaShape_Indentation(ByVal Indentation As Integer)
        Dim hps As HWPCONTROLLib.HwpParameterSet = CType(Me.AxHwpCtrl1.ParaShape, HWPCONTROLLib.HwpParameterSet)
        ' Indentation is given in points and multiplied by 100, so 5 becomes 500 and -3 becomes
        ' -300 in control units.
        hps.SetItem("Indentation", Com.UtilString.toInt(PTTOHWPUNIT) * Indentation)
        Me.AxHwpCtrl1.ParaShape = hps
    End Sub

    ''' <summary>
    ''' 문단의 들여쓰기 양을 증가시킴
    ''' </summary>
    Public Sub IndentPositive()
        Me.AxHwpCtrl1.Run("ParagraphShapeIndentPositive")
    End Sub

    ''' <summary>
    ''' 문단의 들여쓰기 양을 감소시킴
    ''' </summary>
    Sub IndentNegative()
        ' Declared without an access modifier, which makes it Public like its neighbours.
        Me.AxHwpCtrl1.Run("ParagraphShapeIndentNegative")
    End Sub

    ''' <summary>
    ''' 현재커서가 위치한 문단의 들여쓰기 정도를 리턴한다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getParaIndentation() As Integer
        ' The raw Indentation item is in hundredths of a point.
        Dim hps As HWPCONTROLLib.HwpParameterSet = CType(Me.AxHwpCtrl1.ParaShape, HWPCONTROLLib.HwpParameterSet)
        Dim oValue As Object = hps.Item("Indentation")

        '리턴값 : 정수(포인트 * 100)
        Dim po As Integer = Com.UtilString.toInt(oValue)

        ' Only values below -100 are divided back to points: -500 becomes -5, and -550 becomes -6
        ' because assigning -5.5 to an Integer rounds to even. -50 and positive values such as 500
        ' are returned unconverted.
        If (po < 0) And ((po * -1) > PTTOHWPUNIT) Then
            '내어쓰기일 경우 포인트로 반환한다.
            po = po / PTTOHWPUNIT
        End If

        Return po
    End Function

    ''' <summary>
    ''' 커서가 위치한 문단의 정렬을 변경한다.
    ''' </summary>
    ''' <param name="alignType">정렬종류</param>
    ''' <remarks></remarks>
    Public Sub SetAlignType(ByVal alignType As AlignType, Optional ByVal sText As String = "")
        ' The ParagraphShape action and its parameter set are created before the optional search.
        Dim hw_Paraact As HWPCONTROLLib.HwpAction = Nothing
        Dim hw_Paraset As HWPCONTROLLib.HwpParameterSet = Nothing
        '0 : 양쪽 정렬
        '1 : 왼정렬
        '2 : 오른쪽 정렬
        '3 : 가운데 정렬
        hw_Paraact = Me.AxHwpCtrl1.CreateAction("ParagraphShape")
        hw_Paraset = hw_Paraact.CreateSet()
        If sText <> "" Then
            ' With sText given, the caret moves to its next match and the alignment applies there;
            ' the result of findText is not checked, so without a match the current paragraph is
            ' used.
            findText(sText)
        End If
        ' GetDefault runs after the search, so the default values are taken where findText left
        ' the caret; only AlignType is then overridden.
        hw_Paraact.GetDefault(hw_Paraset)
        hw_Paraset.SetItem("AlignType", alignType)
        hw_Paraact.Execute(hw_Paraset)

    End Sub

    ''' <summary>
    ''' 커서가 위치한 문단에 정렬값을 리턴한다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAlignType() As Integer
        Dim hps As HWPCONTROLLib.HwpParameterSet = CType(Me.AxHwpCtrl1.ParaShape, HWPCONTROLLib.HwpParameterSet)
        ' Returns the raw AlignType code of the caret's paragraph, numbered as in SetAlignType's
        ' comments.
        Dim alignType As Integer = Com.UtilString.toInt(hps.Item("AlignType"))
        Return alignType
    End Function

    Public Sub replaceAllText(ByVal findStr As String, ByVal repStr As String, Optional ByVal replaceAll As Boolean = True)
        ' Nothing, empty and whitespace-only search strings are ignored.
        If findStr Is Nothing Then Return
        If findStr.Trim.Length = 0 Then Return

        ' A first findText acts as a gate, and nothing runs if there is no match; it also moves
        ' the caret to that match.
        If Me.findText(findStr) = False Then Return

        ' A major version above 90 uses the manual loop in replaceText10; lower versions use the
        ' AllReplace action with a FindReplace set.
        If (LawEditorProgramInfo.hwpProgramVersion_major > 90) Then
            Me.replaceText10(findStr, repStr, replaceAll)
        Else
            Dim hw_execAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceSet As HWPCONTROLLib.HwpParameterSet

            hw_execAct = Me.AxHwpCtrl1.CreateAction("ExecReplace")
            hw_replaceAct = Me.AxHwpCtrl1.CreateAction("AllReplace")

            hw_replaceSet = Me.AxHwpCtrl1.CreateSet("FindReplace")

            hw_replaceSet.SetItem("FindString", findStr)
            hw_replaceSet.SetItem("ReplaceString", repStr)
            ' IgnoreMessage is set so that the action runs without user messages.
            hw_replaceSet.SetItem("IgnoreMessage", True)

            If replaceAll = False Then
                ' SeveralWords is written only when replaceAll is False; otherwise the set keeps
                ' its own value.
                hw_replaceSet.SetItem("SeveralWords", False)
            End If

            hw_replaceAct.Execute(hw_replaceSet)
        End If
    End Sub

    Public Sub setCharShapeSpacing(ByVal spacing As Integer)
        ' CharShape action filled by GetDefault, so only SpacingHangul is overridden before
        ' Execute applies it at the caret or selection.
        Dim hp_CharAct As HWPCONTROLLib.HwpAction = Me.AxHwpCtrl1.CreateAction("CharShape")

        Dim hp_CharSet As HWPCONTROLLib.HwpParameterSet = hp_CharAct.CreateSet()
        hp_CharAct.GetDefault(hp_CharSet)

        hp_CharSet.SetItem("SpacingHangul", spacing)

        hp_CharAct.Execute(hp_CharSet)
    End Sub


    ''' <summary>
    ''' specific text are replaced into another text (possibly NULL string) 
    ''' </summary>
    ''' <param name="FindString">찾을 문자열</param>
    ''' <param name="ReplaceString">바꿀 문자열</param>
    ''' <remarks></remarks>
    Public Sub replaceAllLoop(ByVal FindString As String, ByVal ReplaceString As String)

        ' The first match is replaced before the loop so that its position can seed pndx, plen and
        ' ppos.
        If (Me.findText(FindString) = True) Then
            If (ReplaceString = "") Then
                Me.Delete()
            Else
                Me.InsertText(ReplaceString)
            End If

            ' When the replacement holds the search text, a match at or before the last replacement
            ' means the search has come round to text already replaced.
            Dim bHolds As Boolean = Not String.IsNullOrEmpty(ReplaceString) AndAlso Not String.IsNullOrEmpty(FindString) AndAlso ReplaceString.IndexOf(FindString, StringComparison.OrdinalIgnoreCase) > -1
            Dim pndx As Integer
            Dim plen As Integer
            Dim ppos As Integer
            ' Position after the first replacement, used as the reference for the wrap test below.
            Me.GetPos(pndx, plen, ppos)

            ' When the replacement does not contain the search text, the loop ends only when
            ' findText fails.
            While (Me.findText(FindString) = True)
                If bHolds Then
                    Dim cndx As Integer
                    Dim clen As Integer
                    Dim cpos As Integer
                    Me.GetPos(cndx, clen, cpos)
                    ' Positions are compared in the order list, second value, pos: a reference of
                    ' (0,3,10) and a new match at (0,3,8) or (0,2,x) stops the loop. A list value
                    ' of 0 never counts as earlier by itself.
                    If (cndx > 0 And cndx < pndx) Or (cndx = pndx And clen < plen) Or (cndx = pndx And clen = plen And cpos <= ppos) Then
                        Exit While
                    End If
                End If

                If (ReplaceString = "") Then
                    Me.Delete()
                Else
                    Me.InsertText(ReplaceString)
                End If
                ' The position after the latest replacement becomes the new reference.
                Me.GetPos(pndx, plen, ppos)
            End While
        End If
    End Sub

    ''' <summary>
    ''' 입력문자열을 찾아서 전부바꾼다.
    ''' </summary>
    ''' <param name="findStr">찾을 문자열</param>
    ''' <param name="repStr">바꿀 문자열</param>
    ''' <param name="replaceAll">전부바꿀지 여부</param>
    ''' <remarks></remarks>
    Public Sub replaceText10(ByVal findStr As String, ByVal repStr As String,
        Optional ByVal replaceAll As Boolean = True,
        Optional ByVal bold As Boolean = False,
        Optional ByVal underLine As Boolean = False,
        Optional ByVal Color As Long = -1)

        ' Nothing or empty findStr does nothing.
        If findStr Is Nothing Then Return
        If findStr.Length = 0 Then Return
        '찾을문자와 바꿀문자가 같으면 이후에 선처리에서 밑줄등의 작업이 있어야 함...
        If findStr.Equals(repStr) Then
            '별도의 처이가 필요없을 경우 종료..
            If underLine Then
                ' When findStr equals repStr, the method goes on only if underLine is set and
                ' Color is below 0; with a colour, with bold alone or with no formatting, it
                ' returns at once.
                If Color >= 0 Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Dim eledx As Integer
        Dim elelen As Integer
        Dim elepos As Integer

        ' Caret position saved here and restored at the end, so the method leaves the caret where
        ' it found it.
        Me.GetPos(eledx, elelen, elepos)

        ' The search always starts at the top of the file, whatever the caret position was.
        Me.MoveFileTop()

        Dim cndx As Integer
        Dim clen As Integer
        Dim cpos As Integer
        Me.GetPos(cndx, clen, cpos)

        ' Seeds of -1 mean there is no previous replacement, so the first match can never look
        ' like a wrap.
        Dim scndx As Integer = -1
        Dim sclen As Integer = -1
        Dim scpos As Integer = -1

        Dim repCnt As Integer = 0
        Do While Me.findText(findStr)


            GetPos(cndx, clen, cpos)

            ' Same wrap test as replaceAllLoop, applied on every pass: a match not after the
            ' previous replacement means the search has come round, so the loop stops.
            If (cndx > 0 And cndx < scndx) Or (cndx = scndx And clen < sclen) Or (cndx = scndx And clen = sclen And cpos <= scpos) Then
                Exit Do
            End If

            ' An empty repStr deletes the found selection instead of inserting.
            If repStr.Length > 0 Then
                Me.InsertText(repStr)
            Else
                Me.Delete()
            End If

            If underLine Or Color >= 0 Then
                ' The caret is moved back findStr.Length + 1 from the recorded pos, so 20 with a
                ' five-character findStr gives 14; repStr is then searched from there to select
                ' the inserted text.
                Me.SetPos(cndx, clen, cpos - findStr.Length - 1)
                If (Me.findText(repStr) = True) Then

                    Dim ndx As Integer
                    Dim len As Integer
                    Dim pos As Integer
                    Me.GetPos(ndx, len, pos)

                    ' If that search landed in a different list or second position value, the
                    ' caret goes back to the recorded position, then to the paragraph start, and
                    ' searches again.
                    If (ndx = cndx) = False Or (clen = len) = False Then '한번 더 체크...
                        Me.SetPos(cndx, clen, cpos)
                        Me.MoveParaBegin()
                        Me.findText(repStr)
                    End If

                    If (underLine = True) Then
                        setUnderLine(True)
                    End If

                    If (bold = True) Then
                        setFontBold(True)
                    End If

                    If Color >= 0 Then
                        setFontColor(Color)
                    End If

                    ' Moving right and then left drops the selection before the next findText.
                    Me.MoveRight()
                    Me.MoveLeft()
                End If
            End If

            ' The position after this replacement becomes the reference for the next wrap test.
            GetPos(scndx, sclen, scpos)

            If Not replaceAll Then Exit Do

            '무한루프 방지
            If repCnt > 1000 Then Exit Do
            ' The check above runs before this increment, so up to 1002 matches are replaced
            ' before the loop gives up.
            repCnt += 1
        Loop

        ' Restores the caret saved at entry.
        Me.SetPos(eledx, elelen, elepos)
    End Sub

    ''' <summary>
    ''' 입력문자열을 찾아서 전부 바끼고 밑줄을 친다.
    ''' </summary>
    ''' <param name="findStr">찾을 문자열</param>
    ''' <param name="repStr">찾을 문자열</param>
    ''' <remarks></remarks>
    Public Sub replaceAllUnderLine(ByVal findStr As String, ByVal repStr As String)
        ' Newer versions call replaceText10 with underline only; older ones use AllReplace with a
        ' nested character-shape set.
        If (LawEditorProgramInfo.hwpProgramVersion_major > 90) Then
            Me.replaceText10(findStr, repStr, True, False, True)
        Else
            ' http://www.hancomwiki.com/index.php?title=실행계열&oldid=166#ExecReplace.2FAllReplace
            Dim hw_execAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceSet As HWPCONTROLLib.HwpParameterSet
            Dim hw_replaceTCSet As HWPCONTROLLib.HwpParameterSet

            hw_execAct = Me.AxHwpCtrl1.CreateAction("ExecReplace")
            hw_replaceAct = Me.AxHwpCtrl1.CreateAction("AllReplace")


            hw_replaceSet = Me.AxHwpCtrl1.CreateSet("FindReplace")

            hw_replaceSet.SetItem("FindString", findStr)
            hw_replaceSet.SetItem("ReplaceString", repStr)
            hw_replaceSet.SetItem("IgnoreMessage", True)
            hw_replaceSet.SetItem("AutoSpell", False)

            ' CreateItemSet attaches a CharShape subset under ReplaceCharShape, and its items
            ' format the replaced text.
            hw_replaceTCSet = hw_replaceSet.CreateItemSet("ReplaceCharShape", "CharShape")

            ''밑줄 설정 : 0-필요없음 1-단일선 2-굵은선 3-이중선
            hw_replaceTCSet.SetItem("UnderlineType", CByte("1"))

            hw_replaceAct.Execute(hw_replaceSet)
        End If
    End Sub

    ''' <summary>
    ''' Reads the UI status of the "QuickCorrect Run" command and returns its enabled flag; when the
    ''' status call returns False, the end of the function is reached and the default False is
    ''' returned.
    ''' </summary>
    Public Function QuickCorrectState() As Boolean
        Try
            Dim nCurrentstate As Integer = -1
            Dim nCheckstate As Integer = -1
            Dim nenables As Integer = -1
            Dim nVisible As Integer = -1
            Dim strText As String = ""
            Dim mytext As AxHWPCONTROLLib.AxHwpCtrl
            mytext = Me.AxHwpCtrl1
            If mytext.GetActionCmdUIStatus("QuickCorrect Run", nCurrentstate, nCheckstate, nenables, nVisible, strText) Then
                Return nenables <> 0
            End If
            mytext = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 자동고침 사용 여부를 설정한다.
    ''' </summary>
    ''' <param name="blnRun">true==>자동고침 실행중지</param>
    Public Sub QuickCorrect(ByVal blnRun As Boolean)
        Try
            Dim hw_Para As HWPCONTROLLib.HwpAction
            Dim hw_ParaSet As HWPCONTROLLib.HwpParameterSet

            ' Same pattern as QuickCorrectRun but on the "QuickCorrect" action; True writes Enable
            ' 1 and False writes 0.
            hw_Para = Me.AxHwpCtrl1.CreateAction("QuickCorrect")
            hw_ParaSet = hw_Para.CreateSet()
            hw_Para.GetDefault(hw_ParaSet)

            If blnRun Then
                hw_ParaSet.SetItem("Enable", 1)
            Else
                hw_ParaSet.SetItem("Enable", 0)
            End If

            hw_Para.Execute(hw_ParaSet)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 자동고침 실행 여부를 설정한다.
    ''' </summary>
    ''' <param name="blnRun">true==>자동고침 실행중지</param>
    Public Sub QuickCorrectRun(ByVal blnRun As Boolean)
        Try
            Dim hw_Para As HWPCONTROLLib.HwpAction
            Dim hw_ParaSet As HWPCONTROLLib.HwpParameterSet

            hw_Para = Me.AxHwpCtrl1.CreateAction("QuickCorrect Run")
            hw_ParaSet = hw_Para.CreateSet()
            hw_Para.GetDefault(hw_ParaSet)

            If blnRun Then
                hw_ParaSet.SetItem("Enable", 1)
            Else
                hw_ParaSet.SetItem("Enable", 0)
            End If

            hw_Para.Execute(hw_ParaSet)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Nothing is replaced here: findText selects the next match under the given direction, scope
    ''' and mode, and setUnderLine formats the selection.
    ''' </summary>
    Public Sub replaceUnderLine(ByVal findStr As String, Optional ByRef searchDirection As SEARCH_DIRECTION = SEARCH_DIRECTION.down, Optional ByRef searchscope As SEARCH_SCOPE = SEARCH_SCOPE.Top, Optional ByRef searchMode As String = "")
        Me.findText(findStr, searchDirection, searchscope, searchMode)
        Me.setUnderLine(True)
    End Sub


    ''' <summary>
    ''' Newer versions pass Color to replaceText10, which applies it through setFontColor when it is
    ''' at least 0; older ones set it as TextColor in the replace character shape.
    ''' </summary>
    Public Sub replaceAllColor(ByVal findStr As String, ByVal repStr As String, ByVal Color As Long)
        If (LawEditorProgramInfo.hwpProgramVersion_major > 90) Then
            Me.replaceText10(findStr, repStr, True, False, False, Color)
        Else
            Dim hw_execAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceAct As HWPCONTROLLib.HwpAction
            Dim hw_replaceSet As HWPCONTROLLib.HwpParameterSet
            Dim hw_replaceTCSet As HWPCONTROLLib.HwpParameterSet

            hw_execAct = Me.AxHwpCtrl1.CreateAction("ExecReplace")
            hw_replaceAct = Me.AxHwpCtrl1.CreateAction("AllReplace")

            hw_replaceSet = Me.AxHwpCtrl1.CreateSet("FindReplace")

            hw_replaceSet.SetItem("FindString", findStr)
            hw_replaceSet.SetItem("ReplaceString", repStr)
            hw_replaceSet.SetItem("IgnoreMessage", True)

            hw_replaceTCSet = hw_replaceSet.CreateItemSet("ReplaceCharShape", "CharShape")

            '' 글자색
            hw_replaceTCSet.SetItem("TextColor", Color)
            hw_replaceAct.Execute(hw_replaceSet)
        End If
    End Sub

    ''' <summary>
    ''' 커서의 위치부터 하이퍼링크를 삭제한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removeHyperlink(ByVal strTarget As String, Optional ByVal currentParaYn As Boolean = True)
        Dim ndx As Integer
        Dim para As Integer
        Dim pos As Integer
        Dim map As New List(Of HwpCtrlPos)()

        ' para holds the second GetPos value at entry and is compared with the value after the
        ' optional search.
        Me.GetPos(ndx, para, pos)
        ' All hyperlink anchors are collected before the caret moves.
        Me.getHyperlinkPos(map)

        Dim fnd As New HyperlinkFind()

        ' A blank strTarget skips the search, and the caret position is used as it is.
        If (strTarget.Trim.Length > 0) Then
            Me.findText(strTarget)
        End If

        Me.GetPos(fnd.inlist, fnd.inpara, fnd.inpos)

        ' With currentParaYn set, nothing is removed when the search moved the caret to a
        ' different second position value.
        If currentParaYn And para <> fnd.inpara Then
            Return
        End If

        '링크 첫번째 문자를 찾으려면 이동
        Me.MoveLeft()

        '이동후 재계산
        Me.GetPos(fnd.inlist, fnd.inpara, fnd.inpos)

        ' List.Find returns the first entry that the predicate fnd.paraYN accepts, or Nothing, so
        ' at most one hyperlink is deleted per call.
        Dim wkobj As HwpCtrlPos = map.Find(AddressOf fnd.paraYN)

        If Not wkobj Is Nothing Then
            Me.AxHwpCtrl1.DeleteCtrl(wkobj.ctrlCode)
        End If
    End Sub


    ''' <summary>
    ''' 문서의 모든 하이퍼 링크를 제거한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removeAllHyperlink()
        ' Anchors are gathered first and deleted afterwards, so deleting does not run during the
        ' walk over Next links.
        Dim map As New List(Of HwpCtrlPos)()
        '목록 
        getHyperlinkPos(map)
        '목록으로 삭제
        For Each wobj As HwpCtrlPos In map
            Me.AxHwpCtrl1.DeleteCtrl(wobj.ctrlCode)
        Next
    End Sub

    Public Sub removePgHd()
        Dim ctrlCode As HWPCONTROLLib.DHwpCtrlCode
        Dim lstart As Integer = -1
        ' Walks backward from LastCtrl and reads Prev before any delete, so removing the current
        ' control does not break the walk; only controls with ctrlid "pghd" are deleted.
        ctrlCode = Me.AxHwpCtrl1.LastCtrl
        While (Not ctrlCode Is Nothing)
            Dim prevCtrl As HWPCONTROLLib.DHwpCtrlCode = ctrlCode.Prev
            If ctrlCode.ctrlid = "pghd" Then
                Me.AxHwpCtrl1.DeleteCtrl(ctrlCode)
            End If
            ctrlCode = prevCtrl
        End While
    End Sub

    ''' <summary>
    ''' Walks forward from HeadCtrl and appends each "%hlk" control with its anchor List, Para and
    ''' Pos. It returns the count minus one, so 3 hyperlinks give 2 and none gives -1.
    ''' </summary>
    Public Function getHyperlinkPos(ByRef map As List(Of HwpCtrlPos)) As Integer
        Dim ctrlCode As HWPCONTROLLib.DHwpCtrlCode
        Dim lstart As Integer = -1
        ctrlCode = Me.AxHwpCtrl1.HeadCtrl
        While (Not ctrlCode Is Nothing)
            If ctrlCode.ctrlid = "%hlk" Then
                Dim hps As HWPCONTROLLib.DHwpParameterSet = CType(ctrlCode.Properties, HWPCONTROLLib.DHwpParameterSet)
                Dim hp As HWPCONTROLLib.DHwpParameterSet
                ' GetAnchorPos(0) yields a set whose List, Para and Pos items give the control's
                ' anchor.
                hp = ctrlCode.GetAnchorPos(0)

                Dim list As Integer = CInt(hp.Item("List"))
                Dim pára As Integer = CInt(hp.Item("Para"))
                Dim pos As Integer = CInt(hp.Item("Pos"))

                map.Add(New HwpCtrlPos With {.List = list, .Para = pára, .Pos = pos, .ctrlCode = ctrlCode})
                lstart += 1
            End If
            ctrlCode = ctrlCode.Next
        End While

        Return lstart
    End Function

    ''' <summary>
    ''' 혹시 wrap 타입 설정 요소가 존재하는지 ..
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hasTextWrapType(Optional wrapType As Integer = 0) As Boolean
        ' Only tbl, eqed and gso controls are checked; the first whose TextWrap equals wrapType
        ' returns True, and wrapType is 0 by default.
        Dim ctrlCode As HWPCONTROLLib.DHwpCtrlCode
        ctrlCode = Me.AxHwpCtrl1.HeadCtrl
        While (Not ctrlCode Is Nothing)
            Select Case ctrlCode.ctrlid
                Case "tbl", "eqed", "gso"
                    Dim hps As HWPCONTROLLib.DHwpParameterSet = CType(ctrlCode.Properties, HWPCONTROLLib.DHwpParameterSet)
                    Dim oTxtWrap As Object = hps.Item("TextWrap")
                    If oTxtWrap = wrapType Then Return True
            End Select
            ctrlCode = ctrlCode.Next
        End While
        Return False
    End Function

    ''' <summary>
    ''' Collects hyperlinks anchored in list nlist and paragraph nPara at or before npos, or at any
    ''' position when npos is -1.
    ''' </summary>
    Public Function getHyperlinkPos(ByVal nlist As Integer, ByVal nPara As Integer, ByVal npos As Integer) As List(Of HwpCtrlPos)
        Dim map As New List(Of HwpCtrlPos)()

        Dim ctrlCode As HWPCONTROLLib.DHwpCtrlCode
        ctrlCode = Me.AxHwpCtrl1.HeadCtrl
        While (Not ctrlCode Is Nothing)
            If ctrlCode.ctrlid = "%hlk" Then
                Dim hp As HWPCONTROLLib.DHwpParameterSet
                hp = ctrlCode.GetAnchorPos(0)

                Dim list As Integer = CInt(hp.Item("List"))
                Dim pára As Integer = CInt(hp.Item("Para"))
                Dim pos As Integer = CInt(hp.Item("Pos"))

                ' Returns what has been gathered at the first hyperlink in the same list with a
                ' later paragraph; hyperlinks in other lists never stop the walk. With nPara 4 and
                ' npos 10, anchors at (4,3) and (4,10) are kept, (4,12) is skipped and (5,0) ends
                ' the walk.
                If nlist = list And nPara < pára Then
                    Return map
                End If

                If nlist = list And nPara = pára And (npos = -1 Or npos >= pos) Then
                    Dim findObj As Boolean = True
                    map.Add(New HwpCtrlPos With {.List = list, .Para = pára, .Pos = pos, .ctrlCode = ctrlCode})
                End If
            End If
            ctrlCode = ctrlCode.Next
        End While

        Return map
    End Function

#End Region

End Class
