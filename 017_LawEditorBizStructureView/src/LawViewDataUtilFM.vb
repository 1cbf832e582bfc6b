' Manages entries of view type FM in the shared law entry list, for the effective date given at
' construction. SetLawViewWorkData builds the working list of matching entries and must run before
' GetLawData, which searches that list. LawDataAdd and LawDataInsert append to the shared list and
' mark it changed without touching the working list. GetLawData pairs the found entry with the
' body entry of the same date and takes the revision command, content plan and comparison table
' slots from that body entry.
Imports LawEditor.FrameWork
Imports System.Globalization

''' <summary>
''' 附則参照用
''' </summary>
''' <remarks></remarks>
Public Class LawViewDataUtilFM
    Inherits LawViewDataBase

    Sub New(ByVal LawViewMainLawData As LawViewMainLawData, EFDate As String)
        MyBase.New(LawViewMainLawData, LawEditor.FrameWork.Com.LawViewType.FM, EFDate)
    End Sub

    ''' <summary>
    ''' Keeps FM entries whose EFDate equals _EFDate. When none match, dotted dates are converted to
    ''' yyyyMMdd and the search is repeated, and _EFDate keeps the converted value.
    ''' </summary>
    Public Overrides Sub SetLawViewWorkData()
        '附則、参照の場合は、見出し選択後に指定された法令のみが対象となる
        _LawViewLawData = _LawViewMainLawData._LawViewLawData.FindAll(Function(x) x.LawViewType = _LawViewType And x.EFDate = _EFDate)

        If _LawViewLawData.Count = 0 Then
            If _EFDate IsNot Nothing Then
                ' The dot count picks the pattern: "2020.3.1." has three dots and parses with
                ' "yyyy.M.d.", while "2020.3.1" has two and parses with "yyyy.M.d"; both give
                ' "20200301". Any other count leaves _EFDate unchanged, so the second search
                ' returns the same empty result. A string with the right dot count that does not
                ' fit its pattern makes ParseExact throw FormatException.
                If (LawEditor.FrameWork.Com.UtilString.containCount(_EFDate, ".") = 3) Then
                    _EFDate = Date.ParseExact(LawEditor.FrameWork.Com.UtilString.removeBlank(_EFDate), "yyyy.M.d.", DateTimeFormatInfo.InvariantInfo).ToString("yyyyMMdd")
                ElseIf (LawEditor.FrameWork.Com.UtilString.containCount(_EFDate, ".") = 2) Then
                    _EFDate = Date.ParseExact(LawEditor.FrameWork.Com.UtilString.removeBlank(_EFDate), "yyyy.M.d", DateTimeFormatInfo.InvariantInfo).ToString("yyyyMMdd")
                End If

            End If
            _LawViewLawData = _LawViewMainLawData._LawViewLawData.FindAll(Function(x) x.LawViewType = _LawViewType And x.EFDate = _EFDate)
        End If

    End Sub

    Public Overrides Function LawDataAdd(ByVal LawTitle As String, _
                                         ByVal LawItemName As String, _
                                         Optional ByVal HwpView As Boolean = True, _
                                         Optional ByVal HwpData As String = "", _
                                         Optional ByVal HwpDataWebUrlOrg As String = "", _
                                         Optional ByVal HwpDataWebUrlMod As String = "", _
                                         Optional ByVal LawViewDataFileStateType As LawEditor.FrameWork.Com.LawViewDataFileStateType = LawEditor.FrameWork.Com.LawViewDataFileStateType.Base, _
                                         Optional ByVal File_Type As LawEditor.FrameWork.Com.LawViewDataFileType = LawEditor.FrameWork.Com.LawViewDataFileType.Hwp, _
                                         Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String

        Dim LawKey As String = _LawViewMainLawData.LawViewDataKeyCreate.GetKey

        Dim addData As New LawViewMainLawDataSub(LawKey, _LawViewMainLawData.LawViewDataKeyCreate(_LawViewType))
        addData.LawTitle = LawTitle
        addData.LawItemName = LawItemName
        ' Unlike the body view, an FM entry also records its item name as Current and a sort value
        ' derived from the name by getIndexColumnSortValue.
        addData.Current = LawItemName
        addData.HwpView = HwpView
        addData.SortColumn = LawEditor.FrameWork.Com.UtilString.getIndexColumnSortValue(LawItemName)

        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        ' A NEW_REVT entry gets no original text, only the original URL. For every other revision
        ' kind, including the default NON_REVT, the given data is stored as the original text as
        ' well as the modified text.
        If LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Then
            addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        Else
            addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun, New LawViewHwpData(HwpData, LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        End If

        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, File_Type, HwpDataWebUrlMod))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewDataFileStateType = LawViewDataFileStateType
        addData.LawRevPartType = LawRevPartType
        addData.LawViewType = _LawViewType
        addData.EFDate = EFDate

        ' Same split again: entries that are not NEW_REVT also get HwpDataORG on the original slot
        ' set to the given data.
        If LawRevPartType <> LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT Then
            addData.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun).HwpDataORG = HwpData
        End If

        _LawViewMainLawData._LawViewLawData.Add(addData)

        _LawViewMainLawData.LawFileModify = True

        Return LawKey
    End Function

    ''' <summary>
    ''' LawKey may be an entry key or an item name, and the key is tried first. Nothing is returned
    ''' when no body entry in the shared list shares _EFDate, or when neither lookup finds an FM
    ''' entry in the working list.
    ''' </summary>
    Overrides Function GetLawData(Optional LawKey As String = "") As LawViewMainLawDataSub

        '本則情報を取得
        Dim LawDataFromBODY As LawViewMainLawDataSub = _LawViewMainLawData._LawViewLawData.Find(Function(x) x.LawViewType = LawEditor.FrameWork.Com.LawViewType.BODY And x.EFDate = _EFDate)
        If LawDataFromBODY Is Nothing Then
            Return Nothing
        End If

        Dim LawViewMainLawDataSub As LawViewMainLawDataSub = Nothing
        LawViewMainLawDataSub = _LawViewLawData.Find(Function(x) x.m_law_key = LawKey)
        If LawViewMainLawDataSub Is Nothing Then
            LawViewMainLawDataSub = _LawViewLawData.Find(Function(x) x.LawItemName = LawKey)
            If LawViewMainLawDataSub Is Nothing Then
                Return Nothing
            End If
        End If


        ' The found entry's revision command, content plan and comparison table slots are replaced
        ' with the body entry's, so these are read from the body rather than from the FM entry.
        ' The change is written into the stored entry and stays after the call.
        LawViewMainLawDataSub.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand) = LawDataFromBODY.LawViewHwpDataRevisionCommand
        LawViewMainLawDataSub.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.LawContentPlan) = LawDataFromBODY.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.LawContentPlan)
        LawViewMainLawDataSub.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable) = LawDataFromBODY.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable)

        Return LawViewMainLawDataSub
    End Function


    Overrides Sub LawDataInsert(ByVal LawKey As String, _
                            ByVal LawTitle As String, _
                            ByVal LawItemName As String, _
                            ByVal HwpView As Boolean, _
                            ByVal HwpData As String, _
                            ByVal HwpDataWebUrlOrg As String, _
                            ByVal HwpDataWebUrlMod As String, _
                            ByVal LawViewDataFileStateType As LawEditor.FrameWork.Com.LawViewDataFileStateType, _
                            ByVal LawViewDataFileType As LawEditor.FrameWork.Com.LawViewDataFileType, _
                            Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT, Optional ByVal EFDate As String = "")


        ' Unlike LawDataAdd, insertion always puts the given data into the original slot
        ' regardless of revision kind, and sets neither Current, SortColumn nor HwpDataORG. The
        ' new entry gets a fresh key and its position value from InsertDataOrderMove.
        Dim order As Integer = InsertDataOrderMove(LawKey)

        Dim addData As New LawViewMainLawDataSub(_LawViewMainLawData.LawViewDataKeyCreate.GetKey, order)
        addData.LawTitle = LawTitle
        addData.LawItemName = LawItemName
        addData.HwpView = HwpView
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun, New LawViewHwpData(HwpData, LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, LawViewDataFileType, HwpDataWebUrlMod))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewDataFileStateType = LawViewDataFileStateType
        addData.LawRevPartType = LawRevPartType
        addData.LawViewType = _LawViewType
        addData.EFDate = EFDate

        _LawViewMainLawData._LawViewLawData.Add(addData)

        _LawViewMainLawData.LawFileModify = True

    End Sub

End Class
