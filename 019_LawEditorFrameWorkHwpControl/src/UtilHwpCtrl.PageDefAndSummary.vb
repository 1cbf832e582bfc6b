' Wraps the Hwp editor control AxHwpCtrl1 for several jobs: page setup, caret placement near the
' document end, layout of tables, equations and drawn shapes, entity-text restoration, and
' document summary info. The page and summary methods share one pattern: create a named action and
' a parameter set, call GetDefault to fill the set, then either read its items or overwrite them
' and call Execute. The object methods walk the control chain from HeadCtrl through Next and use
' each control's anchor (List, Para, Pos) to match or move the caret. Several methods move the
' caret and none restores it, so callers should save the position with GetPos first if they need
' it.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports AxHWPCONTROLLib
Imports HWPCONTROLLib

Partial Public NotInheritable Class UtilHwpCtrl

#Region "MEMBER VARIABLE"

#End Region

#Region "UTIL FUNCTION"

#Region "PAGE INTERFACE"
    'DefaultValue 용지 설정

    Public Function getPageDefInfo(Optional isTempletDocument As Boolean = False) As psPageDef
        ' Reads the PageSetup defaults and returns them as a psPageDef. When isTempletDocument is
        ' True, it also stores the result in _DefaultTempletPageDef.
        Dim mtmpSecAction As HwpAction
        Dim mSecDefaultValue As psPageDef
        Dim mtmpPageDef As HwpParameterSet


        mSecDefaultValue = New psPageDef
        Try
            mtmpSecAction = AxHwpCtrl1.CreateAction("PageSetup")
            Dim mtmpOpSec As HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
            ' The PageDef subset is created before GetDefault so the SecDef set has a slot to
            ' fill. It is fetched again from the set afterwards so the values are read from the
            ' filled set.
            mtmpPageDef = mtmpOpSec.CreateItemSet("PageDef", "PageDef")
            mtmpSecAction.GetDefault(mtmpOpSec)

            mtmpPageDef = mtmpOpSec.Item("PageDef")
            ' Lengths are divided by MMTOHWPUNIT, and SetPageDef multiplies by the same factor. A
            ' width w therefore goes to the control as w*MMTOHWPUNIT and comes back as w, apart
            ' from rounding.
            mSecDefaultValue.PaperWidth = mtmpPageDef.Item("PaperWidth") / MMTOHWPUNIT
            mSecDefaultValue.PaperHeight = mtmpPageDef.Item("PaperHeight") / MMTOHWPUNIT
            mSecDefaultValue.Landscape = mtmpPageDef.Item("Landscape")
            mSecDefaultValue.LeftMargin = mtmpPageDef.Item("LeftMargin") / MMTOHWPUNIT
            mSecDefaultValue.RightMargin = mtmpPageDef.Item("RightMargin") / MMTOHWPUNIT
            mSecDefaultValue.TopMargin = mtmpPageDef.Item("TopMargin") / MMTOHWPUNIT
            mSecDefaultValue.BottomMargin = mtmpPageDef.Item("BottomMargin") / MMTOHWPUNIT
            mSecDefaultValue.HeaderLen = mtmpPageDef.Item("HeaderLen") / MMTOHWPUNIT
            mSecDefaultValue.FooterLen = mtmpPageDef.Item("FooterLen") / MMTOHWPUNIT
            mSecDefaultValue.GutterLen = mtmpPageDef.Item("GutterLen") / MMTOHWPUNIT
            ' GutterType, ApplyTo, ApplyClass and Landscape are copied as raw values with no unit
            ' conversion.
            mSecDefaultValue.GutterType = mtmpPageDef.Item("GutterType")
            mSecDefaultValue.ApplyTo = mtmpPageDef.Item("ApplyTo")
            mSecDefaultValue.ApplyClass = mtmpPageDef.Item("ApplyClass")

            ' The cache is only updated if every item read succeeded. Any exception goes to the
            ' caller before this point, leaving _DefaultTempletPageDef unchanged.
            If isTempletDocument = True Then
                _DefaultTempletPageDef = Nothing
                _DefaultTempletPageDef = mSecDefaultValue
            End If

        Catch ex As System.Exception
            ' The exception is rethrown, so the caller never receives a partly filled psPageDef.
            Throw ex
        End Try
        Return mSecDefaultValue
    End Function


    ''' <summary>
    ''' 문서 다면성 설정해주기
    ''' </summary>
    ''' <returns>문서다면성 설정</returns>
    Public Function GetPageDef() As psPageDef
        ' Performs the same reads as getPageDefInfo but has no Try block and never touches
        ' _DefaultTempletPageDef, so errors from the control propagate directly.
        Dim mtmpSecAction As HwpAction
        Dim mSecDefaultValue As psPageDef
        Dim mtmpPageDef As HwpParameterSet
        mSecDefaultValue = New psPageDef

        mtmpSecAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim mtmpOpSec As HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        mtmpPageDef = mtmpOpSec.CreateItemSet("PageDef", "PageDef")
        mtmpSecAction.GetDefault(mtmpOpSec)

        mtmpPageDef = mtmpOpSec.Item("PageDef")
        mSecDefaultValue.PaperWidth = mtmpPageDef.Item("PaperWidth") / MMTOHWPUNIT
        mSecDefaultValue.PaperHeight = mtmpPageDef.Item("PaperHeight") / MMTOHWPUNIT
        mSecDefaultValue.Landscape = mtmpPageDef.Item("Landscape")
        mSecDefaultValue.LeftMargin = mtmpPageDef.Item("LeftMargin") / MMTOHWPUNIT
        mSecDefaultValue.RightMargin = mtmpPageDef.Item("RightMargin") / MMTOHWPUNIT
        mSecDefaultValue.TopMargin = mtmpPageDef.Item("TopMargin") / MMTOHWPUNIT
        mSecDefaultValue.BottomMargin = mtmpPageDef.Item("BottomMargin") / MMTOHWPUNIT
        mSecDefaultValue.HeaderLen = mtmpPageDef.Item("HeaderLen") / MMTOHWPUNIT
        mSecDefaultValue.FooterLen = mtmpPageDef.Item("FooterLen") / MMTOHWPUNIT
        mSecDefaultValue.GutterLen = mtmpPageDef.Item("GutterLen") / MMTOHWPUNIT
        mSecDefaultValue.GutterType = mtmpPageDef.Item("GutterType")
        mSecDefaultValue.ApplyTo = mtmpPageDef.Item("ApplyTo")
        mSecDefaultValue.ApplyClass = mtmpPageDef.Item("ApplyClass")


        Return mSecDefaultValue
    End Function

    ''' <summary>
    ''' 문서 다면성 설정해주기
    ''' </summary>
    Public Sub SetPageDef(ByVal PageDef As psPageDef)

        ' Applies a psPageDef through the PageSetup action. It is the inverse of GetPageDef:
        ' lengths are multiplied back by MMTOHWPUNIT.
        Dim mTmpSecAction As HwpAction
        Dim mtmpPageDef As HwpParameterSet


        mTmpSecAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim mtmpOpSec As HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        ' GetDefault runs first so every SecDef item this method does not set keeps the value the
        ' action supplies.
        mTmpSecAction.GetDefault(mtmpOpSec)

        ' ApplyTo is written on the outer SecDef set. Every other field goes into the PageDef
        ' subset created on the next line.
        mtmpOpSec.SetItem("ApplyTo", PageDef.ApplyTo)
        mtmpPageDef = mtmpOpSec.CreateItemSet("PageDef", "PageDef")
        mtmpPageDef.SetItem("PaperWidth", MMTOHWPUNIT * PageDef.PaperWidth)
        mtmpPageDef.SetItem("PaperHeight", MMTOHWPUNIT * PageDef.PaperHeight)
        mtmpPageDef.SetItem("Landscape", PageDef.Landscape)
        mtmpPageDef.SetItem("LeftMargin", MMTOHWPUNIT * PageDef.LeftMargin)
        mtmpPageDef.SetItem("RightMargin", MMTOHWPUNIT * PageDef.RightMargin)
        mtmpPageDef.SetItem("TopMargin", MMTOHWPUNIT * PageDef.TopMargin)
        mtmpPageDef.SetItem("BottomMargin", MMTOHWPUNIT * PageDef.BottomMargin)
        mtmpPageDef.SetItem("HeaderLen", MMTOHWPUNIT * PageDef.HeaderLen)
        mtmpPageDef.SetItem("FooterLen", MMTOHWPUNIT * PageDef.FooterLen)
        mtmpPageDef.SetItem("GutterLen", MMTOHWPUNIT * PageDef.GutterLen)
        mtmpPageDef.SetItem("GutterType", PageDef.GutterType)
        mtmpPageDef.SetItem("ApplyClass", PageDef.ApplyClass)
        ' Nothing is applied to the document until Execute runs with the completed set.
        mTmpSecAction.Execute(mtmpOpSec)


    End Sub

#End Region

#Region "POSITION CONTROL"
    ''' <summary>
    ''' Returns the start of the second-to-last paragraph if that paragraph is blank. Otherwise it
    ''' returns the document end. It never inserts text.
    ''' </summary>
    Public Sub GetEndFirstEmptyPos(ByRef nList As Long, ByRef nPara As Long, ByRef nPos As Long)
        Dim mTmpPara As String = ""
        MoveToEnd()
        MovePrevPara()
        MoveParaBegin()
        GetTextPara(mTmpPara)
        ' Trim means a paragraph of spaces only counts as blank. In that case the caret stays at
        ' that paragraph's start.
        If Not mTmpPara.Trim.Equals("") Then
            MoveToEnd()
        End If
        GetPos(nList, nPara, nPos)
    End Sub
    '문서의 끝에서 문단이 빈문자열이 아니면, 문서의 끝으로 커서 위치후(다음줄 이동 및 마지막 범위선택) '현재 위치 반환
    Public Sub GetPosSetEndEmpty(ByRef nList As Long, ByRef nPara As Long, ByRef nPos As Long)
        ' Unlike GetEndFirstEmptyPos, this checks the last paragraph itself.
        Dim mTmpPara As String = ""
        MoveToEnd()
        MoveParaBegin()
        GetTextPara(mTmpPara)


        ' If the last paragraph holds text, a newline is appended so the returned position lies in
        ' a new empty paragraph. A second call then finds that paragraph blank and adds nothing
        ' more.
        If Not mTmpPara.Trim.Equals("") Then
            MoveParaEnd()
            InsertText(vbNewLine)
            MoveToEnd()
        End If
        GetPos(nList, nPara, nPos)
    End Sub

    ''' <summary>
    ''' Moves the caret to the start of the current paragraph as a side effect. It returns True for
    ''' an empty or whitespace-only paragraph.
    ''' </summary>
    Public Function EmptyLineYN() As Boolean
        Dim rtn As Boolean = False
        Dim mPara As String = ""
        MoveParaBegin()
        GetTextPara(mPara)
        If mPara.Trim.Equals("") Then rtn = True
        Return rtn
    End Function

    ''' <summary>
    ''' Steps backward from the document end over blank paragraphs and stops at the first paragraph
    ''' that contains text.
    ''' </summary>
    Public Sub MoveLastInputTextPara()
        MoveToEnd()
        Dim nList, nPara, nPos As Long
        Dim nPrevList, nPrevPara, nPrevPos As Long
        While EmptyLineYN() = True
            GetPos(nPrevList, nPrevPara, nPrevPos)
            MovePrevPara()
            MoveParaBegin()
            GetPos(nList, nPara, nPos)
            ' If MovePrevPara did not change the position, the caret is already at the first
            ' paragraph. The loop ends there so an all-blank document cannot loop forever.
            If nList = nPrevList And nPara = nPrevPara And nPos = nPrevPos Then
                Exit While
            End If
        End While

    End Sub

#End Region

#Region "BASIC INFO CONTROL"
    Public Sub SetSummaryInfo(ByVal summaryInfo As psSummaryInfo)
        Dim soAction As HwpAction
        ' Follows the same GetDefault, SetItem, Execute pattern as SetPageDef. Summary fields not
        ' set here keep their default values.
        soAction = AxHwpCtrl1.CreateAction("DocSummaryInfo")

        Dim soSet As HwpParameterSet
        soSet = AxHwpCtrl1.CreateSet("SummaryInfo")

        soAction.GetDefault(soSet)
        soSet.SetItem("Title", summaryInfo.title)
        soSet.SetItem("Subject", summaryInfo.Subject)
        soSet.SetItem("Author", summaryInfo.Author)
        soSet.SetItem("Date", summaryInfo.mDate)
        soSet.SetItem("Comments", summaryInfo.Comments)
        soSet.SetItem("KeyWords", summaryInfo.KeyWords)
        soAction.Execute(soSet)

    End Sub


    ''' <summary>
    ''' AnchorPos 입력된 객체 전부다 글자처럼 취급 및 여백 설정
    ''' </summary>
    ''' <param name="TreatAsChar">글자처럼 취급</param>
    Public Sub SetCtrlObjectTreatAsCharAll(Optional ByVal TreatAsChar As Boolean = True, Optional ByVal setAlignCenter As Boolean = False, Optional ByVal setTextWrap As Boolean = False)
        ' The ctrlid filter means only tables ("tbl"), equations ("eqed") and drawn shapes ("gso")
        ' are changed. All other controls in the chain are skipped.
        Dim headCtrl As DHwpCtrlCode
        headCtrl = AxHwpCtrl1.HeadCtrl

        Dim set_object As DHwpParameterSet

        While Not (headCtrl Is Nothing)

            Select Case headCtrl.ctrlid
                Case "tbl", "eqed", "gso"
                    set_object = headCtrl.GetAnchorPos(0)

                    Dim nList As Integer = set_object.Item("List")
                    Dim nPara As Integer = set_object.Item("Para")
                    Dim nPos As Integer = set_object.Item("Pos")

                    ' A negative List is treated as having no usable anchor, and such a control is
                    ' skipped entirely.
                    If nList >= 0 Then

                        ' The caret is moved to the anchor before the optional SetAlignType call.
                        ' After the loop, the caret is left at the last processed control.
                        AxHwpCtrl1.SetPos(nList, nPara, nPos)

                        If setAlignCenter = True Then
                            SetAlignType(AlignType.Center, "")

                        End If

                        ' A new ShapeObject set is built for each control, so it carries only the
                        ' items set below.
                        Dim hwpSet As HwpParameterSet = AxHwpCtrl1.CreateSet("ShapeObject")


                        hwpSet.SetItem("TreatAsChar", TreatAsChar) '"1"-글자 취급 사용,"1" 글자처럼 취급
                        If setTextWrap = True Then
                            hwpSet.SetItem("TextWrap", 1)
                        End If


                        ' PageBreak 2 is only set when objects are not treated as characters.
                        ' Treat-as-char objects get only TreatAsChar, plus TextWrap if requested.
                        If TreatAsChar = False Then
                            hwpSet.SetItem("PageBreak", 2) '"1"-단에서 가장 넓은 부분 "2"- 양쪽 다 "3" -큰 쪽만

                        End If

                        headCtrl.Properties = hwpSet

                    End If
            End Select

            headCtrl = headCtrl.Next
        End While
    End Sub
    ''' <summary>
    ''' Object 의 글자취급 획인 및 설정
    ''' </summary>
    ''' <param name="TreatAsChar">TreatAsChar 설정</param>
    Public Sub SetTreatAsChar(ByVal TreatAsChar As Boolean)
        ' Changes every table, equation or shape anchored in the caret's paragraph. Pos is not
        ' compared, so two tables in the same paragraph are both changed.
        Dim headCtrl As DHwpCtrlCode
        headCtrl = AxHwpCtrl1.HeadCtrl

        Dim nList, nPara, nPos As Integer
        GetPos(nList, nPara, nPos)


        Dim set_object As DHwpParameterSet

        While Not (headCtrl Is Nothing)

            Select Case headCtrl.ctrlid
                Case "tbl", "eqed", "gso"
                    set_object = headCtrl.GetAnchorPos(0)

                    If nList = set_object.Item("List") And nPara = set_object.Item("Para") Then
                        Dim hwpSet As HwpParameterSet = AxHwpCtrl1.CreateSet("ShapeObject")
                        hwpSet.SetItem("TreatAsChar", TreatAsChar) '"1"-글자 취급 사용,"1" 글자처럼 취급
                        headCtrl.Properties = hwpSet
                    End If
            End Select

            headCtrl = headCtrl.Next
        End While
    End Sub

    ''' <summary>
    ''' Object 글자취급 확인
    ''' </summary>
    ''' <returns>TreatAsChar 설정 값</returns>
    Public Function hasTreatAsChar() As Integer
        ' Returns the TreatAsChar property of the first control, in chain order, anchored in the
        ' caret's list and paragraph.
        Dim headCtrl As DHwpCtrlCode
        headCtrl = AxHwpCtrl1.HeadCtrl

        Dim nList, nPara, nPos As Integer
        GetPos(nList, nPara, nPos)


        Dim set_object As DHwpParameterSet

        While Not (headCtrl Is Nothing)
            ' This loop has no ctrlid filter, so any control type in that paragraph can supply the
            ' answer.
            set_object = headCtrl.GetAnchorPos(0)

            If nList = set_object.Item("List") And nPara = set_object.Item("Para") Then
                Dim hwpSet As DHwpParameterSet = headCtrl.Properties
                Return hwpSet.Item("TreatAsChar")
            End If

            ' If no control matches, the loop ends without a Return, and VB gives the Integer
            ' default, 0.
            headCtrl = headCtrl.Next
        End While
    End Function


    ''' <summary>
    ''' AnchorPos 입력된 객체 전부다 넓이 용지에 맞게 조정
    ''' </summary>
    ''' <param name="ObjNmae">객체 타입</param>
    Public Sub SetCtrlObjectAlignALL(ByVal ObjNmae As String, ByVal alignType As AlignType, Optional ByVal bListZero As Boolean = False)
        ' Aligns every control whose ctrlid equals ObjNmae by placing the caret at its anchor and
        ' calling SetAlignType. When bListZero is True, only controls with List 0 are aligned.
        Dim headCtrl As DHwpCtrlCode
        headCtrl = AxHwpCtrl1.HeadCtrl

        Dim nBeforeList As Integer = -1
        Dim nBeforePara As Integer = -1
        While Not (headCtrl Is Nothing)

            If headCtrl.ctrlid = ObjNmae Then

                Dim set_object As DHwpParameterSet
                set_object = headCtrl.GetAnchorPos(0)

                Dim nList As Integer = set_object.Item("List")
                Dim nPara As Integer = set_object.Item("Para")
                Dim nPos As Integer = set_object.Item("Pos")

                ' The whole Sub returns, not just the loop, when a matching control has the same
                ' List and Para as the previous matching one. For example, with two consecutive
                ' tables in one paragraph, processing stops at the second, and later tables are
                ' not aligned.
                If nBeforeList = nList And nBeforePara = nPara Then
                    Exit Sub
                End If
                ' The previous anchor is recorded before the bListZero skip, so skipped controls
                ' still count for the same-paragraph check.
                nBeforeList = nList
                nBeforePara = nPara
                If bListZero = True And Not nList = 0 Then
                    headCtrl = headCtrl.Next
                    Continue While
                End If
                AxHwpCtrl1.SetPos(nList, nPara, nPos)
                SetAlignType(alignType, "")

            End If

            headCtrl = headCtrl.Next
        End While
    End Sub
#End Region

    ''' <summary>
    '''  l 넣어준 리턴해준다.
    ''' </summary>
    ''' <param name="innn_text"> 비교할 Text</param>
    ''' <returns>변환로직</returns>
    Public Function GigoRestore(ByVal innn_text As String) As String
        ' Nothing and empty strings are returned unchanged.
        If String.IsNullOrEmpty(innn_text) = True Then
            Return innn_text

        End If
        ' Holds 50 numeric character references. Each index i is paired with
        ' PatternDefined.INDEX_GIHO_LIST_HANG(i), so the two arrays must stay in the same order.
        Dim mTmpGigoChr() As String = New String(49) {"&#9312;", "&#9313;", "&#9314;", "&#9315;", "&#9316;",
                                                                                       "&#9317;", "&#9318;", "&#9319;", "&#9320;", "&#9321;",
                                                                                       "&#9322;", "&#9323;", "&#9324;", "&#9325;", "&#9326;",
                                                                                       "&#9327;", "&#9328;", "&#9329;", "&#9330;", "&#9331;",
                                                                                        "&#12881;", "&#12882;", "&#12883;", "&#12884;", "&#12885;",
                                                                                       "&#12886;", "&#12887;", "&#12888;", "&#12889;", "&#12890;",
                                                                                       "&#12891;", "&#12892;", "&#12893;", "&#12894;", "&#12895;",
                                                                                       "&#12977;", "&#12978;", "&#12979;", "&#12980;", "&#12981;",
                                                                                       "&#12982;", "&#12983;", "&#12984;", "&#12985;", "&#12986;",
                                                                                       "&#12987;", "&#12988;", "&#12989;", "&#12990;", "&#12991;"}


        Dim mPatternComma As String = ""

        For i As Integer = 0 To mTmpGigoChr.Length - 1
            mPatternComma = ""
            mPatternComma = mTmpGigoChr(i)

            ' Replace swaps every occurrence of reference i for INDEX_GIHO_LIST_HANG(i). For
            ' example, text containing mTmpGigoChr(20) gets INDEX_GIHO_LIST_HANG(20). That array
            ' is only read at an index whose reference actually occurs.
            If innn_text.IndexOf(mPatternComma) >= 0 Then
                innn_text = innn_text.Replace(mPatternComma, PatternDefined.INDEX_GIHO_LIST_HANG(i))
            End If
        Next

        Return innn_text
    End Function


    ''' <summary>
    ''' Builds a psSummaryInfo from the title, subject and user data, then applies it through the
    ''' other SetSummaryInfo overload. The document text is also scanned for one keyword line.
    ''' </summary>
    Public Sub SetSummaryInfo(ByVal innn_title As String, ByVal innn_lawn As String, ByVal innn_user As LawUserInfoData)

        Dim mTmpDay As String
        Dim mTmpHour As String
        Dim mTmpMonth As String
        Dim mTmpMinute As String
        Dim m_summaryInfo As psSummaryInfo
        Dim mTmpYear As String
        Dim m_curTime As String

        Dim mTmpUserName As String = ""
        Dim mTmpDutyName As String = ""
        Dim mTmpAuthor As String = ""
        Dim mTmpOrg1 As String = ""
        Dim mTmpOrg2 As String = ""
        Dim mTmpOrgRank As String = ""
        Dim mTmpEmail As String = ""
        Dim mTmpKeyword As String = ""

        ' A missing user is replaced by a new LawUserInfoData. Each field is trimmed before the
        ' emptiness check, so every field read below must be non-Nothing.
        If innn_user Is Nothing Then
            innn_user = New LawUserInfoData
        End If


        mTmpUserName = IIf(String.IsNullOrEmpty(innn_user.UserName.Trim), "", innn_user.UserName.Trim)
        mTmpDutyName = IIf(String.IsNullOrEmpty(innn_user.DutyName.Trim), "", innn_user.DutyName.Trim)
        ' A space is added only when both parts are non-empty. Name "A" with duty "" gives "A";
        ' name "A" with duty "B" gives "A B".
        mTmpAuthor = mTmpUserName & IIf(mTmpUserName.Length > 0 And mTmpDutyName.Length > 0, " ", "") & mTmpDutyName

        mTmpOrg1 = IIf(String.IsNullOrEmpty(innn_user.SelfOrgName.Trim), "", innn_user.SelfOrgName.Trim)
        mTmpOrg2 = IIf(String.IsNullOrEmpty(innn_user.SelfOrgName_Detail.Trim), "", innn_user.SelfOrgName_Detail.Trim)
        mTmpOrgRank = IIf(String.IsNullOrEmpty(innn_user.DeptName.Trim), "", innn_user.DeptName.Trim)

        mTmpEmail = IIf(String.IsNullOrEmpty(innn_user.Email.Trim), "", innn_user.Email.Trim)

        ' Joins organisation, detail, department and e-mail with single spaces, skipping empty
        ' parts. For example, Org1 "A", Org2 "", rank "B" and no e-mail give "A B".
        mTmpKeyword = mTmpOrg1 & IIf(mTmpOrg1.Length > 0 And mTmpOrg2.Length > 0, " ", "") & mTmpOrg2
        mTmpKeyword = mTmpKeyword & IIf(mTmpKeyword.Length > 0 And mTmpOrgRank.Length > 0, " ", "") & mTmpOrgRank
        mTmpKeyword = mTmpKeyword & IIf(mTmpKeyword.Length > 0 And mTmpEmail.Length > 0, " ", "") & mTmpEmail

        ' The body scan runs only for this exact title value.
        If innn_title = "법령안" Then
            Dim mTmpParaList() As String = Nothing
            Dim isMarColleNewLow As Boolean = False
            Dim mTmpPara As String = ""
            ' Splitting with RemoveEmptyEntries drops empty pieces. Pieces that are blank only
            ' after Trim are filtered by the Length check below.
            mTmpParaList = Me.GetText(False).Split(LawEditor.FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)


            For i As Integer = 0 To mTmpParaList.Length - 1
                mTmpPara = ""
                mTmpPara = mTmpParaList(i).Trim

                If UtilString.hasMatches(mTmpPara, LawEditor.FrameWork.Com.PatternDefined.AD_TITLE_NEW_APPENDIX) = True Then
                    ' Once a paragraph matches AD_TITLE_NEW_APPENDIX, the next non-blank paragraph
                    ' is the one inspected.
                    isMarColleNewLow = True
                Else
                    If isMarColleNewLow = True Then
                        If mTmpPara.Length > 0 Then
                            ' The branches are tried in order. "제1조(시행일) X" contains "(시행일)", so
                            ' it takes the second branch and yields "X", the text after the first
                            ' ")".
                            If mTmpPara.Contains(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) = True Then
                                mTmpKeyword = mTmpKeyword & vbNewLine & mTmpPara.Substring(mTmpPara.IndexOf(LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1).Trim

                            ElseIf mTmpPara.Contains("(시행일)") = True Then
                                mTmpKeyword = mTmpKeyword & vbNewLine & mTmpPara.Substring(mTmpPara.IndexOf(")") + 1).Trim

                            ElseIf mTmpPara.Contains("제1조") = True Then
                                mTmpKeyword = mTmpKeyword & vbNewLine & mTmpPara.Substring(mTmpPara.IndexOf("조") + 1).Trim

                            End If

                            ' The loop exits after the first non-blank paragraph following the
                            ' match, even if no branch added anything.
                            Exit For

                        End If
                    End If
                End If

            Next
        End If


        ' Each part is converted to a string without padding. Time 9:05 becomes "9:5" in
        ' m_curTime.
        mTmpYear = System.DateTime.Now.Year
        mTmpMonth = System.DateTime.Now.Month
        mTmpDay = System.DateTime.Now.Day
        mTmpHour = System.DateTime.Now.Hour
        mTmpMinute = System.DateTime.Now.Minute
        m_summaryInfo = New psSummaryInfo
        m_curTime = ""
        m_summaryInfo = New psSummaryInfo
        m_summaryInfo.title = innn_title
        m_summaryInfo.Subject = innn_lawn
        m_summaryInfo.Author = mTmpAuthor
        m_summaryInfo.KeyWords = mTmpKeyword
        m_summaryInfo.mDate = mTmpYear & "년 " & mTmpMonth & "월 " & mTmpDay & "일 " & mTmpHour & "시 " & mTmpMinute & "분"
        m_curTime = "(" & mTmpYear & "년 " & mTmpMonth & "월 " & mTmpDay & "일 " & mTmpHour & ":" & mTmpMinute & ")"
        ' The comment text ends with the bracketed creation time built on the line above.
        m_summaryInfo.Comments = "가상기관 문서센터 법령안편집기에서 작성된 문서입니다. " & m_curTime
        SetSummaryInfo(m_summaryInfo)
    End Sub

#End Region

End Class
