' Provides the AD view, whose working list holds every AD entry regardless of date. New entries
' are appended to the owner's list with all five file slots, and GetLawData returns the first AD
' entry joined with file slots taken from a BODY entry. Inserts reuse the base InsertDataOrderMove
' to open an order position after an anchor entry.
Imports LawEditor.FrameWork.Com

''' <summary>
''' View over the AD entries. Unlike the AT view, it does not filter by effective date.
''' </summary>
Public Class LawViewDataUtilAD '<<부칙>>데이타 설정 클래스
    Inherits LawViewDataBase

    ''' <summary>
    ''' Passes LawViewType.AD, so the base constructor builds the working list for that type.
    ''' </summary>
    Sub New(ByVal LawViewMainLawData As LawViewMainLawData, ByVal EFDate As String)
        MyBase.New(LawViewMainLawData, LawViewType.AD, EFDate)
    End Sub

    Public Overrides Sub SetLawViewWorkData()
        ' Any EFDate qualifies here, yet the base LawDataRemoveALL still removes only the entries
        ' whose date equals _EFDate.
        Me._LawViewLawData = Me._LawViewMainLawData._LawViewLawData.FindAll(Function(x As LawViewMainLawDataSub) x.LawViewType = Me._LawViewType)
    End Sub

#Region "Table"
    Public Overrides Function LawDataAdd(ByVal LawTitle As String, ByVal LawItemName As String, Optional ByVal HwpView As Boolean = True, Optional ByVal HwpData As String = "", Optional ByVal HwpDataWebUrlOrg As String = "", Optional ByVal HwpDataWebUrlMod As String = "", Optional ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType = FrameWork.Com.LawViewDataFileStateType.Base, Optional ByVal File_Type As FrameWork.Com.LawViewDataFileType = FrameWork.Com.LawViewDataFileType.Hwp, Optional LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String

        ' The key comes from GetKey, and the order comes from the owner's key creator called with
        ' the view type.
        Dim lawKey As String = Me._LawViewMainLawData.LawViewDataKeyCreate.GetKey

        Dim lawData As New LawViewMainLawDataSub(lawKey, Me._LawViewMainLawData.LawViewDataKeyCreate(_LawViewType))
        lawData.LawTitle = LawTitle
        lawData.LawItemName = LawItemName
        lawData.HwpView = HwpView

        ' All five slots are created so later lookups by slot always find an entry. Only ModifiedJoMun
        ' carries the given HwpData and file type; the rest are NoExist.
        lawData.LawViewHwpData.Add(LawWorkDetType.CompareTable, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        lawData.LawViewHwpData.Add(LawWorkDetType.OriginalJoMun, New LawViewHwpData("", LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        lawData.LawViewHwpData.Add(LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, File_Type, HwpDataWebUrlMod))
        lawData.LawViewHwpData.Add(LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        lawData.LawViewHwpData.Add(LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))

        ' Current and SortColumn are left unset here, unlike the AT add.
        lawData.LawViewDataFileStateType = LawViewDataFileStateType
        lawData.LawRevPartType = LawRevPartType
        lawData.LawViewType = _LawViewType
        ' EFDate comes from the parameter, which defaults to empty, and not from the view's
        ' _EFDate.
        lawData.EFDate = EFDate

        ' The entry goes to the owner's list only, so the working list lacks it until
        ' SetLawViewWorkData runs again.
        Me._LawViewMainLawData._LawViewLawData.Add(lawData)
        Me._LawViewMainLawData.LawFileModify = True

        ' LawDataMove and LawDataRemove look entries up by this returned key.
        Return lawKey
    End Function

    Public Overrides Function GetLawData(Optional ByVal LawKey As String = "") As LawViewMainLawDataSub
        ' LawKey is ignored. The result is the first AD entry in the working list, with its
        ' LawContentPlan and CompareTable slots overwritten by those of the first BODY entry of any date.
        ' Returns Nothing if either entry is missing.
        Dim lawData1 As LawViewMainLawDataSub = Me._LawViewMainLawData._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) x.LawViewType = LawViewType.BODY)
        If lawData1 Is Nothing Then Return Nothing
        ' The AD entry comes from the working list and the BODY entry from the owner's list. The
        ' slots are assigned on the stored AD entry, so they stay changed after the call.
        Dim lawData2 As LawViewMainLawDataSub = Me._LawViewLawData.Find(Function(x As LawViewMainLawDataSub) x.LawViewType = LawViewType.AD)
        If lawData2 Is Nothing Then Return Nothing
        lawData2.LawViewHwpData(LawWorkDetType.LawContentPlan) = lawData1.LawViewHwpData(LawWorkDetType.LawContentPlan)
        lawData2.LawViewHwpData(LawWorkDetType.CompareTable) = lawData1.LawViewHwpData(LawWorkDetType.CompareTable)
        Return lawData2
    End Function

    Public Overrides Sub LawDataInsert(ByVal LawKey As String, ByVal LawTitle As String, ByVal LawItemName As String, ByVal HwpView As Boolean, ByVal HwpData As String, ByVal HwpDataWebUrlOrg As String, ByVal HwpDataWebUrlMod As String, ByVal LawViewDataFileStateType As FrameWork.Com.LawViewDataFileStateType, ByVal LawViewDataFileType As FrameWork.Com.LawViewDataFileType, Optional LawRevPartType As LawRevPartType = LawRevPartType.NEW_REVT, Optional ByVal EFDate As String = "")
        ' The anchor is looked up in the working list, which here spans all dates.
        Dim insertOrderMove As Integer = InsertDataOrderMove(LawKey)

        ' The new key is not returned, so the caller cannot learn it from this call.
        Dim lawData As New LawViewMainLawDataSub(Me._LawViewMainLawData.LawViewDataKeyCreate.GetKey, insertOrderMove)
        lawData.LawTitle = LawTitle
        lawData.LawItemName = LawItemName
        lawData.HwpView = HwpView

        lawData.LawViewHwpData.Add(LawWorkDetType.CompareTable, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        ' Unlike LawDataAdd, OriginalJoMun here also receives HwpData.
        lawData.LawViewHwpData.Add(LawWorkDetType.OriginalJoMun, New LawViewHwpData(HwpData, LawViewDataFileType.NoExist, HwpDataWebUrlOrg))
        lawData.LawViewHwpData.Add(LawWorkDetType.ModifiedJoMun, New LawViewHwpData(HwpData, LawViewDataFileType, HwpDataWebUrlMod))
        lawData.LawViewHwpData.Add(LawWorkDetType.RevisionCommand, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))
        lawData.LawViewHwpData.Add(LawWorkDetType.LawContentPlan, New LawViewHwpData("", LawViewDataFileType.NoExist, ""))

        lawData.LawViewDataFileStateType = LawViewDataFileStateType
        lawData.LawRevPartType = LawRevPartType
        lawData.LawViewType = _LawViewType
        ' EFDate comes from the parameter, not from _EFDate.
        lawData.EFDate = EFDate

        ' Added to the owner's list only; the working list does not contain it until it is
        ' rebuilt.
        Me._LawViewMainLawData._LawViewLawData.Add(lawData)
        Me._LawViewMainLawData.LawFileModify = True

    End Sub

#End Region

End Class
