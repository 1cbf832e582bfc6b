' Wraps the HWP editing control AxHwpCtrl1 to find equation controls, insert equations, remove
' hyperlink controls, run find-and-replace and change or read character formatting. The equation
' lookups and the link removal walk the document's control chain from HeadCtrl through Next,
' matching on ctrlid and reading each match's properties and anchor position (List, Para, Pos).
' Most formatting setters share one pattern: choose a target, create a CharShape action, fill its
' set with GetDefault, override a few items and Execute. The target is the whole document when
' scope is "ALL", the current paragraph when that flag is set, the first downward match of scope
' otherwise, or the existing selection when scope is empty. After an "ALL" run the selection is
' cancelled and the caret returns to the document start.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports AxHWPCONTROLLib
Imports HWPCONTROLLib
Imports System.Xml.XPath

Partial Public NotInheritable Class UtilHwpCtrl
#Region "수식코드설정"
    '''<summary>수식 컨트롤 얻기</summary>
    Public Function getEqedCtrlPos(ByRef pListList As List(Of Integer), ByRef pParaList As List(Of Integer), ByRef pPosList As List(Of Integer), ByRef sEqedTxt As List(Of String)) As Integer
        ' Walks every control and appends each equation's text and anchor List, Para and Pos to
        ' four parallel lists, so index k in every list describes the same equation. Lists are
        ' appended to, not cleared, and the return value counts the equations found on this call.
        Dim ctrl As DHwpCtrlCode
        Dim i As Integer = 0
        ctrl = AxHwpCtrl1.HeadCtrl
        Dim count As Integer = 0
        ' Guard against an endless chain: count is tested before it is incremented, so at most
        ' 10002 controls are visited before the loop exits.
        Dim limit As Integer = 10000
        While Not ctrl Is Nothing
            If ctrl.ctrlid = "eqed" Then
                Dim d As DHwpParameterSet = ctrl.Properties
                ' The "String" property holds the equation script, the same item setEqedCtrl
                ' writes.
                sEqedTxt.Add(d.Item("String"))
                ' GetAnchorPos(0) returns a parameter set whose List, Para and Pos items locate
                ' the equation in the document.
                Dim pos As DHwpParameterSet = ctrl.GetAnchorPos(0)
                pListList.Add(pos.Item("List"))
                pParaList.Add(pos.Item("Para"))
                pPosList.Add(pos.Item("Pos"))
                i += 1
            End If
            ctrl = ctrl.Next
            If limit < count Then Exit While
            count += 1
        End While
        getEqedCtrlPos = i
    End Function
    ''' <summary>
    ''' Groups equation paragraph indices by list index instead of keeping parallel lists; text is
    ''' still appended to sEqedTxt in document order.
    ''' </summary>
    Public Function getEqedCtrlPos(ByRef map As Dictionary(Of Integer, List(Of Integer)), ByRef sEqedTxt As List(Of String)) As Integer
        Dim ctrl As DHwpCtrlCode
        Dim i As Integer = 0
        ctrl = AxHwpCtrl1.HeadCtrl
        Dim count As Integer = 0
        Dim limit As Integer = 10000
        While Not ctrl Is Nothing
            If ctrl.ctrlid = "eqed" Then
                Dim d As DHwpParameterSet = ctrl.Properties
                sEqedTxt.Add(d.Item("String"))
                Dim pos As DHwpParameterSet = ctrl.GetAnchorPos(0)
                Dim lIdx As Integer = CInt(pos.Item("List"))
                Dim pIdx As Integer = CInt(pos.Item("Para"))
                Dim cIdx As Integer = CInt(pos.Item("Pos"))
                ' Example: equations anchored at (List 0, Para 3), (0, 5) and (2, 1) give map {0:
                ' [3, 5], 2: [1]}; two equations in one paragraph add that Para twice.
                If map.ContainsKey(lIdx) Then
                    Dim pList As List(Of Integer) = map.Item(lIdx)
                    pList.Add(pIdx)
                Else
                    Dim pList As New List(Of Integer)
                    pList.Add(pIdx)
                    map.Add(lIdx, pList)
                End If
                i += 1
                ' Here the counter only advances when an equation is found, so the limit caps
                ' equations processed rather than controls visited.
                If limit < count Then Exit While
                count += 1
            End If
            ctrl = ctrl.Next
        End While
        getEqedCtrlPos = i
    End Function
    ''' <summary>
    ''' Same grouping as the overload above, but sEqedTxt is a single string overwritten on each
    ''' match, so it ends holding the last equation's text and is left unchanged when there is none.
    ''' </summary>
    Public Function getEqedCtrlPos(ByRef map As Dictionary(Of Integer, List(Of Integer)), ByRef sEqedTxt As String) As Integer
        Dim ctrl As DHwpCtrlCode
        Dim i As Integer = 0
        ctrl = AxHwpCtrl1.HeadCtrl
        Dim count As Integer = 0
        Dim limit As Integer = 10000
        While Not ctrl Is Nothing
            If ctrl.ctrlid = "eqed" Then
                Dim d As DHwpParameterSet = ctrl.Properties
                sEqedTxt = d.Item("String")
                Dim pos As DHwpParameterSet = ctrl.GetAnchorPos(0)
                Dim lIdx As Integer = CInt(pos.Item("List"))
                Dim pIdx As Integer = CInt(pos.Item("Para"))
                Dim cIdx As Integer = CInt(pos.Item("Pos"))
                If map.ContainsKey(lIdx) Then
                    Dim pList As List(Of Integer) = map.Item(lIdx)
                    pList.Add(pIdx)
                Else
                    Dim pList As New List(Of Integer)
                    pList.Add(pIdx)
                    map.Add(lIdx, pList)
                End If
                i += 1

            End If
            ctrl = ctrl.Next
            If limit < count Then Exit While
            count += 1
        End While
        getEqedCtrlPos = i
    End Function

    ''' <summary>
    ''' Collects equation positions as HwpCtrlPos records; with isTopLavel True (the default) only
    ''' equations whose anchor List is 0 are recorded and counted.
    ''' </summary>
    Public Function getEqedCtrlPos(ByRef map As List(Of HwpCtrlPos), ByRef sEqedTxt As List(Of String), Optional ByVal isTopLavel As Boolean = True) As Integer
        Dim ctrl As DHwpCtrlCode
        Dim i As Integer = 0
        ctrl = AxHwpCtrl1.HeadCtrl
        Dim count As Integer = 0
        Dim limit As Integer = 10000
        While Not ctrl Is Nothing
            If ctrl.ctrlid = "eqed" Then
                Dim d As DHwpParameterSet = ctrl.Properties
                ' Text is added before the level filter, so sEqedTxt receives every equation while
                ' map and the return value include only the kept ones.
                sEqedTxt.Add(d.Item("String"))
                Dim pos As DHwpParameterSet = ctrl.GetAnchorPos(0)
                Dim lIdx As Integer = CInt(pos.Item("List"))
                Dim pIdx As Integer = CInt(pos.Item("Para"))
                Dim cIdx As Integer = CInt(pos.Item("Pos"))
                If isTopLavel = True Then
                    If lIdx = 0 Then
                        map.Add(New HwpCtrlPos With {
                                .List = lIdx,
                                .Para = pIdx,
                                .Pos = cIdx})
                        i += 1
                    End If
                Else
                    map.Add(New HwpCtrlPos With {
                                .List = lIdx,
                                .Para = pIdx,
                                .Pos = cIdx})
                    i += 1
                End If
            End If
            ctrl = ctrl.Next
            If limit < count Then Exit While
            count += 1
        End While
        getEqedCtrlPos = i
    End Function

    ''' <summary>
    ''' 수식문자설정
    ''' </summary>
    ''' <param name="sEqedTxt"></param>
    ''' <remarks></remarks>
    Public Sub setEqedCtrl(ByVal sEqedTxt As String)
        ' Builds an EqEdit set with the script and TreatAsChar set to 1, then inserts a new
        ' equation control at the current caret position.
        Dim EQEdit As DHwpParameterSet
        Dim Eq As DHwpParameterSet
        EQEdit = AxHwpCtrl1.CreateSet("EqEdit")
        EQEdit.SetItem("String", sEqedTxt)
        EQEdit.SetItem("TreatAsChar", 1)
        AxHwpCtrl1.InsertCtrl("eqed", EQEdit)
    End Sub
#End Region

    Public Function getParent()
        Dim ctrl As DHwpCtrlCode
        ' Returns the ctrlid of ParentCtrl, the control that currently holds the caret.
        ctrl = AxHwpCtrl1.ParentCtrl
        getParent = ctrl.ctrlid
    End Function


    ''' <summary>
    ''' %hlk 삭제
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub deleteLinkCtrl()
        ' Removes every hyperlink control ("%hlk") in the document, under the same 10002-visit
        ' guard as the equation walks.
        Dim ctrl, nextCtrl As HwpCtrlCode
        Dim count As Integer = 0
        ctrl = AxHwpCtrl1.HeadCtrl
        Dim limit As Integer = 10000
        While Not ctrl Is Nothing
            ' Next is read before DeleteCtrl so the walk can continue from the following control
            ' once the current one is gone.
            nextCtrl = ctrl.Next
            If ctrl.ctrlid = "%hlk" Then
                AxHwpCtrl1.DeleteCtrl(ctrl)
            End If
            ctrl = nextCtrl
            If limit < count Then Exit While
            count += 1
        End While
    End Sub
    ''' <summary>
    ''' 문자열 찾아서 바꾸기
    ''' </summary>
    ''' <param name="findStr"></param>
    ''' <param name="repStr"></param>
    ''' <remarks></remarks>
    Public Sub hwpctrlFindReplace(ByVal findStr As String, ByVal repStr As String)

        ' For major versions above 90 the work goes to replaceText10; otherwise the AllReplace
        ' action replaces every match of findStr in the document.
        If LawEditorProgramInfo.hwpProgramVersion_major > 90 Then
            Me.replaceText10(findStr, repStr, True, False, False, -1L)
        Else
            Dim act, act2 As DHwpAction
            Dim pset As DHwpParameterSet
            act = AxHwpCtrl1.CreateAction("ExecReplace")
            act2 = AxHwpCtrl1.CreateAction("AllReplace")
            pset = AxHwpCtrl1.CreateSet("FindReplace")

            pset.SetItem("FindString", findStr)
            pset.SetItem("ReplaceString", repStr)
            ' IgnoreMessage suppresses the control's message prompts so the replace runs without
            ' user interaction.
            pset.SetItem("IgnoreMessage", True)
            act2.Execute(pset)
        End If

    End Sub
    ''' <summary>
    ''' 한글파일에서 GetStyleFromHwpFile 구하기
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetStyleFromHwpFile()
        ' Runs the StyleTemplate action with its default parameters; On Error Resume Next means
        ' any failure here is silently skipped and nothing is returned.
        On Error Resume Next
        Dim Set__1 = AxHwpCtrl1.CreateAction("StyleTemplate")
        Dim pSet__2 = Set__1.CreateSet()
        Set__1.GetDefault(pSet__2)
        Dim RetVal = Set__1.Execute(pSet__2)
    End Sub
    ''' <summary>
    ''' 한글파일에서 GetStyleHwpCtrl 구하기
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetStyleHwpCtrl() As String
        ' Reads the "Apply" item from the Style action's default set and returns it as a string.
        Dim Set__1 = AxHwpCtrl1.CreateAction("Style")
        Dim pSet__2 = Set__1.CreateSet()
        Set__1.GetDefault(pSet__2)
        Dim p As String = pSet__2.Item("Apply")
        Return p
    End Function
    ''' <summary>
    ''' 글자 설정
    ''' </summary>
    ''' <param name="fSize"></param>
    ''' <remarks></remarks>
    Public Sub hwpCtrlSetFont(ByVal fSize As Long, Optional ByVal fontFace As String = "바탕", Optional ByVal fontFaceType As Integer = 1, Optional ByVal LatinYN As Boolean = True, Optional ByVal bold As Boolean = False, Optional ByVal underline As Boolean = False, Optional ByVal scope As String = "")
        ' Sets size, face, face type, bold and underline in one CharShape action on the target
        ' chosen by scope.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        ' "ALL" selects the whole document by moving to its start, starting a selection and
        ' extending it to the end; an empty scope keeps whatever is already selected; any other
        ' text is searched downward from the top and the match becomes the target.
        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        ElseIf scope = "" Then

        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If


        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        ' Height is given in hundredths of a point, so fSize 10 becomes 1000.
        Set_1.SetItem("Height", fSize * 100)
        Set_1.SetItem("FaceNameHangul", fontFace)
        ' With LatinYN False only the Hangul face changes; True applies the same face to all seven
        ' script groups.
        If LatinYN = True Then
            Set_1.SetItem("FaceNameLatin", fontFace)
            Set_1.SetItem("FaceNameHanja", fontFace)
            Set_1.SetItem("FaceNameJapanese", fontFace)
            Set_1.SetItem("FaceNameOther", fontFace)
            Set_1.SetItem("FaceNameSymbol", fontFace)
            Set_1.SetItem("FaceNameUser", fontFace)
        End If
        Set_1.SetItem("FontTypeHangul", CByte(fontFaceType))
        If LatinYN = True Then
            Set_1.SetItem("FontTypeLatin", CByte(fontFaceType))
            Set_1.SetItem("FontTypeHanja", CByte(fontFaceType))
            Set_1.SetItem("FontTypeJapanese", CByte(fontFaceType))
            Set_1.SetItem("FontTypeOther", CByte(fontFaceType))
            Set_1.SetItem("FontTypeSymbol", CByte(fontFaceType))
            Set_1.SetItem("FontTypeUser", CByte(fontFaceType))
        End If

        ' Bold and underline are always written, so calling with the defaults clears any existing
        ' bold or underline on the target.
        If bold = True Then
            Set_1.SetItem("Bold", CByte("1"))
        Else
            Set_1.SetItem("Bold", CByte("0"))
        End If

        If underline = True Then
            Set_1.SetItem("UnderlineType", CByte("1"))
        Else
            Set_1.SetItem("UnderlineType", CByte("0"))
        End If
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        ' Only the "ALL" case created a selection here, so only it is cancelled before the caret
        ' returns to the document start.
        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub
    '/////////////////////////////////////////////////////////////
    'Function - SetFontbyTable
    'RangeType - by table
    'result - true, false
    '/////////////////////////////////////////////////////////////
    Public Function SetFontbyTable(Optional PosInfo As HwpCtrlPos = Nothing, Optional intFontSize As Integer = 11) As Boolean

        ' Two modes. Without PosInfo, every table is selected in turn and given the new size. With
        ' PosInfo, the control at that position is selected and resized.
        Dim ctrl As DHwpCtrlCode
        ' An exception leaves the Try before any Return runs, so the function then ends with its
        ' default value False.
        Try
            ctrl = AxHwpCtrl1.HeadCtrl

            If PosInfo Is Nothing Then
                ctrl = AxHwpCtrl1.HeadCtrl
                While Not ctrl Is Nothing
                    If ctrl.ctrlid.Equals("tbl") Then
                        Dim pos As DHwpParameterSet = ctrl.GetAnchorPos(0)
                        Dim lIdx As Integer = CInt(pos.Item("List"))
                        Dim pIdx As Integer = CInt(pos.Item("Para"))
                        Dim cIdx As Integer = CInt(pos.Item("Pos"))
                        ' Moves the caret to the table's anchor; tables whose anchor SetPos
                        ' rejects are skipped.
                        If AxHwpCtrl1.SetPos(lIdx, pIdx, cIdx) = True Then
                            AxHwpCtrl1.Run("SelectTable")
                            Dim pAction As DHwpAction = AxHwpCtrl1.CreateAction("CharShape")
                            Dim pSet As DHwpParameterSet = pAction.CreateSet
                            pAction.GetDefault(pSet)

                            ' intFontSize 11 (the default) becomes a Height of 1100.
                            pSet.SetItem("Height", intFontSize * 100)

                            pSet.SetItem("ApplyTo", 2)
                            pAction.Execute(pSet)
                        End If

                    End If
                    ctrl = ctrl.Next

                End While
                ' The PosInfo branch below is never reached when PosInfo is Nothing.
                Return True
            End If

            ' The SetPos result is not checked in this mode, so a bad position still runs the
            ' selection and the action.
            AxHwpCtrl1.SetPos(PosInfo.List, PosInfo.Para, PosInfo.Pos)

            AxHwpCtrl1.Run("SelectCtrlReverse")
            Dim pAction2 As DHwpAction = AxHwpCtrl1.CreateAction("CharShape")
            ' Uses the control's current CharShape set instead of a fresh one, then refills it
            ' through GetDefault.
            Dim pSet2 As DHwpParameterSet = AxHwpCtrl1.CharShape

            pAction2.GetDefault(pSet2)

            pSet2.SetItem("Height", intFontSize * 100)
            pSet2.SetItem("Mask", "&H00000040")

            pSet2.SetItem("ApplyTo", 4)
            pAction2.Execute(pSet2)

            Return True

        Catch ex As Exception

        Finally
            ctrl = Nothing
        End Try

    End Function
    ''' <summary>
    ''' 글자 설정
    ''' </summary>
    ''' <param name="fontFace"></param>
    ''' <remarks></remarks>
    Public Sub hwpCtrlSetFontFace(Optional ByVal fontFace As String = "바탕", Optional ByVal fontFaceType As Integer = 0, Optional ByVal LatinYN As Boolean = True, Optional ByVal scope As String = "")
        ' Changes only face names and face types; size, bold and underline are left as they are.
        ' The default fontFaceType here is 0, while hwpCtrlSetFont defaults to 1.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        ElseIf scope = "" Then

        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If


        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        Set_1.SetItem("FaceNameHangul", fontFace)
        If LatinYN = True Then
            Set_1.SetItem("FaceNameLatin", fontFace)
            Set_1.SetItem("FaceNameHanja", fontFace)
            Set_1.SetItem("FaceNameJapanese", fontFace)
            Set_1.SetItem("FaceNameOther", fontFace)
            Set_1.SetItem("FaceNameSymbol", fontFace)
            Set_1.SetItem("FaceNameUser", fontFace)
        End If
        Set_1.SetItem("FontTypeHangul", CByte(fontFaceType))
        If LatinYN = True Then
            Set_1.SetItem("FontTypeLatin", CByte(fontFaceType))
            Set_1.SetItem("FontTypeHanja", CByte(fontFaceType))
            Set_1.SetItem("FontTypeJapanese", CByte(fontFaceType))
            Set_1.SetItem("FontTypeOther", CByte(fontFaceType))
            Set_1.SetItem("FontTypeSymbol", CByte(fontFaceType))
            Set_1.SetItem("FontTypeUser", CByte(fontFaceType))
        End If
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub
    ''' <summary>
    ''' 밑줄 유무 확인
    ''' </summary>
    ''' <param name="innn_beg_para"></param>
    ''' <param name="innn_beg_posi"></param>
    ''' <param name="innn_end_para"></param>
    ''' <param name="innn_end_posi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hasUnderlineYN(Optional ByVal innn_beg_para As Integer = -1, Optional ByVal innn_beg_posi As Integer = -1, Optional ByVal innn_end_para As Integer = -1, Optional ByVal innn_end_posi As Integer = -1) As Boolean
        ' Missing bounds default to the current paragraph, start position 0, end paragraph equal
        ' to the start paragraph, and the end of that paragraph. Example: with no arguments on
        ' paragraph 4 it selects (4, 0) to the end of paragraph 4.
        If innn_beg_para < 0 Then innn_beg_para = GetPara()
        If innn_beg_posi < 0 Then innn_beg_posi = 0
        If innn_end_para < 0 Then innn_end_para = innn_beg_para
        Dim list, para, pos As Integer
        ' The end position is measured by moving the caret to the start of the end paragraph in
        ' the current list, reading getEndPos and then restoring the saved caret.
        If innn_end_posi < 0 Then
            GetPos(list, para, pos)
            SetPos(list, innn_end_para, 0)
            innn_end_posi = getEndPos()
            SetPos(list, para, pos)
        End If
        ' The selection stays in place after the call. The UnderlineType string from
        ' getFontUnderline is converted to Boolean, so "0" gives False and any other numeric type
        ' gives True.
        SelectText(innn_beg_para, innn_beg_posi, innn_end_para, innn_end_posi)
        Return getFontUnderline()
    End Function
    ''' <summary>
    ''' 밑줄
    ''' </summary>
    ''' <param name="underline"></param>
    ''' <param name="scope"></param>
    ''' <param name="currentParaYn"></param>
    ''' <remarks></remarks>
    Public Sub setUnderLine(ByVal underline As Boolean, Optional ByVal scope As String = "", Optional ByVal currentParaYn As Boolean = False)
        ' Applies or clears underline on the target; "ALL" is checked first, so currentParaYn is
        ' ignored when scope is "ALL".
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")

        ElseIf currentParaYn Then
            Call SelectPara()
        ElseIf scope = "" Then


        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        If underline = True Then
            ' UnderlineType 1 turns the underline on and 0 turns it off, the same pair used by
            ' every underline setter here.
            Set_1.SetItem("UnderlineType", CByte("1"))
        Else
            Set_1.SetItem("UnderlineType", CByte("0"))
        End If
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub
    ''' <summary>
    ''' 밑줄 컬러
    ''' </summary>
    ''' <param name="underline"></param>
    ''' <remarks></remarks>
    Public Sub setUnderLineWithColor(ByVal underline As Boolean, Optional ByVal strColor As ConsoleColor = ConsoleColor.Black)
        ' Works only on the current selection or caret. The ConsoleColor value is passed directly
        ' as UnderlineColor and is written only when underlining is turned on.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        If underline = True Then
            Set_1.SetItem("UnderlineType", CByte("1"))
            Set_1.SetItem("UnderlineColor", strColor)
        Else
            Set_1.SetItem("UnderlineType", CByte("0"))
        End If
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

    End Sub
    ''' <summary>
    ''' 굵게
    ''' </summary>
    ''' <param name="bold"></param>
    ''' <param name="scope"></param>
    ''' <remarks></remarks>
    Public Sub setFontBold(ByVal bold As Boolean, Optional ByVal scope As String = "")
        ' Sets or clears bold on the target chosen by scope, using the same selection and cleanup
        ' steps as setFontSize.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        ElseIf scope = "" Then

        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        If bold = True Then
            Set_1.SetItem("Bold", CByte("1"))
        Else
            Set_1.SetItem("Bold", CByte("0"))
        End If
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If


    End Sub
    ''' <summary>
    ''' 글자색 설정
    ''' </summary>
    ''' <param name="textColor"></param>
    ''' <remarks></remarks>
    Public Sub setFontColor(ByVal textColor As ConsoleColor, Optional ByVal scope As String = "", Optional ByVal currentParaYN As Boolean = False)

        ' Sets the text color on the target. The "ALL" selection uses the MoveToBegin and
        ' MoveToEnd helpers, and a currentParaYN request is honoured only when scope is not "ALL".
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet
        Dim result As Integer

        If scope = "ALL" Then
            Call MoveToBegin()
            AxHwpCtrl1.Run("Select")
            Call MoveToEnd()
        ElseIf currentParaYN Then
            Call SelectPara()
        ElseIf scope = "" Then


        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If


        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        ' The ConsoleColor value is handed to TextColor unchanged.
        Set_1.SetItem("TextColor", textColor)

        result = Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub
    ''' <summary>
    ''' 음영 색 설정
    ''' </summary>
    ''' <param name="textColor"></param>
    ''' <param name="scope"></param>
    ''' <remarks></remarks>
    Public Sub setShadeColor(ByVal textColor As ConsoleColor, Optional ByVal scope As String = "")
        ' Sets the character shade color on the target chosen by scope; the ConsoleColor value is
        ' passed unchanged as ShadeColor.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        ElseIf scope = "" Then

        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If


        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        Set_1.SetItem("ShadeColor", textColor)
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub


    ''' <summary>
    ''' 글자 설정
    ''' </summary>
    ''' <param name="fSize"></param>
    ''' <remarks></remarks>
    Public Sub setFontSize(ByVal fSize As Long, Optional ByVal scope As String = "")
        ' Changes only the character height; fSize 12 becomes 1200 hundredths of a point.
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        ElseIf scope = "" Then

        Else
            Call findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
        End If


        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)

        Set_1.SetItem("Height", fSize * 100)
        Act.Execute(Set_1)

        Set_1 = Nothing
        Act = Nothing

        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If
    End Sub
    ''' <summary>
    ''' 글꼴종류 반환
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getFont()
        ' GetDefault fills the set with the character shape at the current caret or selection, so
        ' this returns the Hangul face name in use there.
        Dim strFont As String = ""
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        strFont = Set_1.Item("FaceNameHangul")

        getFont = strFont
    End Function
    ''' <summary>
    ''' Returns the Hangul font type item from the current character shape.
    ''' </summary>
    Public Function getFontType()
        Dim strFont As String = ""
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        strFont = Set_1.Item("FontTypeHangul")

        getFontType = strFont
    End Function
    ''' <summary>
    ''' 밑줄 유무
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getFontUnderline()
        ' Returns the current UnderlineType as a string; the setters in this file write 0 for no
        ' underline, and hasUnderlineYN relies on that value.
        Dim strFont As String = ""
        Dim Act As DHwpAction
        Dim Set_1 As DHwpParameterSet

        Act = AxHwpCtrl1.CreateAction("CharShape")
        Set_1 = Act.CreateSet()
        Act.GetDefault(Set_1)
        strFont = Set_1.Item("UnderlineType")

        getFontUnderline = strFont
    End Function


End Class
