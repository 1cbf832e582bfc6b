''' <summary>
''' 本文選択時に使用するクラス
''' </summary>
''' <remarks></remarks>
Public Class LawViewDataUtilBODY
    Inherits LawViewDataBase

    ''' <summary>
    ''' Passes BODY as the view type to the base constructor; the methods below tag and filter
    ''' entries by _LawViewType.
    ''' </summary>
    Sub New(ByVal LawViewMainLawData As LawViewMainLawData, EFDate As String)
        MyBase.New(LawViewMainLawData, LawEditor.FrameWork.Com.LawViewType.BODY, EFDate)
    End Sub

    ''' <summary>
    ''' Rebuilds the working list _LawViewLawData from the shared list, keeping body entries whose
    ''' EFDate equals _EFDate. FindAll returns a new list, so entries added to the shared list later
    ''' appear here only after this runs again.
    ''' </summary>
    Overrides Sub SetLawViewWorkData()
        '本文選択時は、見出しの全ての法令を対象とする。
        _LawViewLawData = _LawViewMainLawData._LawViewLawData.FindAll(Function(x) x.LawViewType = _LawViewType And x.EFDate = _EFDate)

        ' When no entry matches, the date is tried again in yyyyMMdd form for entries stored that
        ' way. _EFDate keeps the converted value afterwards, so later lookups use it too.
        If _LawViewLawData.Count = 0 Then
            If _EFDate IsNot Nothing Then _EFDate = LawEditor.FrameWork.Com.UtilString.toDateFormat(_EFDate).ToString("yyyyMMdd")
            _LawViewLawData = _LawViewMainLawData._LawViewLawData.FindAll(Function(x) x.LawViewType = _LawViewType And x.EFDate = _EFDate)
        End If
    End Sub

    Overrides Function LawDataAdd(ByVal LawTitle As String, _
                                  ByVal LawItemName As String, _
                                  Optional ByVal HwpView As Boolean = True, _
                                  Optional ByVal HwpData As String = "", _
                                  Optional ByVal HwpDataWebUrlOrg As String = "", _
                                  Optional ByVal HwpDataWebUrlMod As String = "", _
                                  Optional ByVal LawViewDataFileStateType As LawEditor.FrameWork.Com.LawViewDataFileStateType = LawEditor.FrameWork.Com.LawViewDataFileStateType.Base, _
                                  Optional ByVal File_Type As LawEditor.FrameWork.Com.LawViewDataFileType = LawEditor.FrameWork.Com.LawViewDataFileType.Hwp, _
                                  Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String

        ' The new entry's key comes from the shared key generator and is returned to the caller;
        ' the second constructor argument comes from the same generator called with this view
        ' type.
        Dim LawKey As String = _LawViewMainLawData.LawViewDataKeyCreate.GetKey

        Dim addData As New LawViewMainLawDataSub(LawKey, _LawViewMainLawData.LawViewDataKeyCreate(_LawViewType))
        addData.LawTitle = LawTitle
        addData.LawItemName = LawItemName
        addData.HwpView = HwpView
        ' Each entry gets all five detail slots. Here only ModifiedJoMun holds the given data and
        ' file type, OriginalJoMun carries just the original URL, and the other three are empty
        ' and marked NoExist.
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, File_Type, HwpDataWebUrlMod))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewDataFileStateType = LawViewDataFileStateType
        addData.LawRevPartType = LawRevPartType
        addData.LawViewType = _LawViewType
        ' The entry stores the EFDate argument, not _EFDate. SetLawViewWorkData matches on that
        ' exact string, so an entry given another form of the date does not show in this view.
        addData.EFDate = EFDate

        _LawViewMainLawData._LawViewLawData.Add(addData)

        ' Flags the shared data as changed, which LawViewMainList.LawFileModify then reports.
        _LawViewMainLawData.LawFileModify = True

        Return LawKey
    End Function

    ''' <summary>
    ''' Ignores LawKey and returns the first body entry of the working list, or Nothing when
    ''' SetLawViewWorkData found none.
    ''' </summary>
    Overrides Function GetLawData(Optional LawKey As String = "") As LawViewMainLawDataSub

        Dim lawData As LawViewMainLawDataSub = _LawViewLawData.Find(Function(x) x.LawViewType = LawEditor.FrameWork.Com.LawViewType.BODY)

        Return lawData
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


        ' The integer InsertDataOrderMove returns for the given key becomes the new entry's second
        ' constructor argument, in place of the value LawDataAdd takes from the key generator.
        Dim order As Integer = InsertDataOrderMove(LawKey)

        ' The inserted entry always gets a fresh key; LawKey only feeds InsertDataOrderMove, and
        ' nothing is returned, so the caller cannot learn the new key from this call.
        Dim addData As New LawViewMainLawDataSub(_LawViewMainLawData.LawViewDataKeyCreate.GetKey, order)
        addData.LawTitle = LawTitle
        addData.LawItemName = LawItemName
        addData.HwpView = HwpView
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.CompareTable, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, ""))
        addData.LawViewHwpData.Add(LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawEditor.FrameWork.Com.LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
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
