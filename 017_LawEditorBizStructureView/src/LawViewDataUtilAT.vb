' Provides the AT view, which is limited to entries whose EFDate matches the view's date. When the
' raw date finds nothing, it normalizes a dotted date to yyyyMMdd and searches again. New entries
' go to the owner's list with all five file slots. GetLawData looks an entry up by key or item
' name and refreshes three of its slots from the BODY entry of the same date. Because _EFDate may
' be rewritten while the working list is built, later date matches in GetLawData and the base
' LawDataRemoveALL use the rewritten value.
Imports LawEditor.FrameWork.Com

Public Class LawViewDataUtilAT
    Inherits LawViewDataBase

    Sub New(ByVal LawViewMainLawData As LawViewMainLawData, ByVal EFDate As String)
        MyBase.New(LawViewMainLawData, LawViewType.AT, EFDate)
    End Sub

    Public Overrides Sub SetLawViewWorkData()
        ' First try an exact match on the date as given.
        Me._LawViewLawData = Me._LawViewMainLawData._LawViewLawData.FindAll(Function(x As LawViewMainLawDataSub) x.LawViewType = Me._LawViewType And x.EFDate = Me._EFDate)

        ' The date is normalized only when nothing matched. Three dots use the pattern yyyy.M.d.
        ' with a trailing dot, and two dots use yyyy.M.d, each after UtilString.removeBlank; the
        ' result is eight digits, yyyyMMdd. Other dot counts leave _EFDate unchanged. Text that
        ' does not fit the pattern makes ParseExact throw FormatException.
        If Me._LawViewLawData.Count = 0 Then
            If Not Me._EFDate Is Nothing Then
                If LawEditor.FrameWork.Com.UtilString.containCount(Me._EFDate, ".") = 3 Then
                    Me._EFDate = Date.ParseExact(UtilString.removeBlank(Me._EFDate), "yyyy.M.d.", Globalization.DateTimeFormatInfo.InvariantInfo).ToString("yyyyMMdd")
                ElseIf LawEditor.FrameWork.Com.UtilString.containCount(Me._EFDate, ".") = 2 Then
                    Me._EFDate = Date.ParseExact(UtilString.removeBlank(Me._EFDate), "yyyy.M.d", Globalization.DateTimeFormatInfo.InvariantInfo).ToString("yyyyMMdd")
                End If
            End If

            ' The rewritten _EFDate is kept even if this second search also finds nothing.
            Me._LawViewLawData = Me._LawViewMainLawData._LawViewLawData.FindAll(Function(x As LawViewMainLawDataSub) x.LawViewType = Me._LawViewType And x.EFDate = Me._EFDate)
        End If

    End Sub

#Region "Table"

    Public Overrides Function LawDataAdd(ByVal LawTitle As String, ByVal LawItemName As String, Optional ByVal HwpView As Boolean = True, Optional ByVal HwpData As String = "", Optional ByVal HwpDataWebUrlOrg As String = "", Optional ByVal HwpDataWebUrlMod As String = "", Optional ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType = FrameWork.Com.LawViewDataFileStateType.Base, Optional ByVal File_Type As FrameWork.Com.LawViewDataFileType = FrameWork.Com.LawViewDataFileType.Hwp, Optional LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String

        ' Key and order are created as in the AD view. Current starts as the item name, and
        ' SortColumn comes from UtilString.getIndexColumnSortValue.
        Dim lawKey As String = Me._LawViewMainLawData.LawViewDataKeyCreate.GetKey

        Dim lawData As New LawViewMainLawDataSub(lawKey, Me._LawViewMainLawData.LawViewDataKeyCreate(_LawViewType))
        lawData.LawTitle = LawTitle
        lawData.LawItemName = LawItemName
        lawData.Current = LawItemName
        lawData.HwpView = HwpView

        lawData.SortColumn = LawEditor.FrameWork.Com.UtilString.getIndexColumnSortValue(LawItemName)

        lawData.LawViewHwpData.Add(LawWorkDetType.CompareTable, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        ' New (NEW_REVT) entries keep OriginalJoMun without HwpData. Other kinds store HwpData there as
        ' the original text too.
        If LawRevPartType = LawRevPartType.NEW_REVT Then
            lawData.LawViewHwpData.Add(LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        Else
            lawData.LawViewHwpData.Add(LawWorkDetType.OriginalJoMun, New LawViewHwpData(HwpData, LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        End If

        lawData.LawViewHwpData.Add(LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, File_Type, HwpDataWebUrlMod))
        lawData.LawViewHwpData.Add(LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        lawData.LawViewHwpData.Add(LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))

        lawData.LawViewDataFileStateType = LawViewDataFileStateType
        lawData.LawRevPartType = LawRevPartType
        lawData.LawViewType = _LawViewType

        If LawRevPartType <> LawRevPartType.NEW_REVT Then '-- 밑줄부착 일 경우 원문 기록하지 않음
            lawData.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpDataORG = HwpData
        End If

        ' EFDate comes from the parameter, not from _EFDate. The entry therefore joins this view's
        ' working list on a rebuild only if the caller passes the matching date, in its normalized
        ' form.
        lawData.EFDate = EFDate

        ' Only the owner's list grows here; the working list is not refreshed.
        Me._LawViewMainLawData._LawViewLawData.Add(lawData)
        Me._LawViewMainLawData.LawFileModify = True

        Return lawKey
    End Function

    Public Overrides Function GetLawData(Optional ByVal LawKey As String = "") As LawViewMainLawDataSub
        ' The BODY entry must share this view's _EFDate, otherwise Nothing is returned.
        Dim lawData1 As LawViewMainLawDataSub = Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) x.LawViewType = LawViewType.BODY And x.EFDate = Me._EFDate)
        If lawData1 Is Nothing Then Return Nothing
        ' The key is tried first, then LawKey is matched against LawItemName, so an item name such
        ' as "제3조" also works. With the default empty LawKey, the first entry with an empty key,
        ' or failing that an empty item name, is found.
        Dim lawData2 As LawViewMainLawDataSub = Me._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) x.m_law_key = LawKey)
        If lawData2 Is Nothing Then lawData2 = Me._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) x.LawItemName = LawKey)
        If lawData2 Is Nothing Then Return Nothing
        ' The returned entry's RevisionCommand, LawContentPlan and CompareTable slots are overwritten on every call.
        lawData2.LawViewHwpData(LawWorkDetType.RevisionCommand) = lawData1.LawViewHwpDataRevisionCommand
        lawData2.LawViewHwpData(LawWorkDetType.LawContentPlan) = lawData1.LawViewHwpData(LawWorkDetType.LawContentPlan)
        lawData2.LawViewHwpData(LawWorkDetType.CompareTable) = lawData1.LawViewHwpData(LawWorkDetType.CompareTable)

        Return lawData2
    End Function

    Public Overrides Sub LawDataInsert(ByVal LawKey As String, ByVal LawTitle As String, ByVal LawItemName As String, ByVal HwpView As Boolean, ByVal HwpData As String, ByVal HwpDataWebUrlOrg As String, ByVal HwpDataWebUrlMod As String, ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType, ByVal LawViewDataFileType As FrameWork.Com.LawViewDataFileType, Optional LawRevPartType As LawRevPartType = LawRevPartType.NEW_REVT, Optional ByVal EFDate As String = "")

        ' The anchor must be in the date-filtered working list, and the new entry takes the order
        ' right after it.
        Dim insertOrderMove As Integer = InsertDataOrderMove(LawKey)

        Dim lawData As New LawViewMainLawDataSub(Me._LawViewMainLawData.LawViewDataKeyCreate.GetKey, insertOrderMove)
        lawData.LawTitle = LawTitle
        lawData.LawItemName = LawItemName
        lawData.HwpView = HwpView

        lawData.LawViewHwpData.Add(LawWorkDetType.CompareTable, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        ' Unlike LawDataAdd, OriginalJoMun never receives HwpData here, whatever the revision kind,
        ' and Current and SortColumn stay unset.
        lawData.LawViewHwpData.Add(LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        lawData.LawViewHwpData.Add(LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, LawViewDataFileType, HwpDataWebUrlMod))
        lawData.LawViewHwpData.Add(LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        lawData.LawViewHwpData.Add(LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))

        lawData.LawViewDataFileStateType = LawViewDataFileStateType
        lawData.LawRevPartType = LawRevPartType
        lawData.LawViewType = _LawViewType
        ' EFDate is taken from the parameter here too, not from _EFDate.
        lawData.EFDate = EFDate

        ' Added to the owner's list only; the working list does not show it until it is rebuilt.
        Me._LawViewMainLawData._LawViewLawData.Add(lawData)
        Me._LawViewMainLawData.LawFileModify = True

    End Sub

#End Region

End Class
