''' <summary>
''' Declares the operations a law view performs on the shared list of law entries. These are: adding
''' an entry and getting its new key, inserting an entry given an existing key, removing one or all
''' entries, moving between two keys, and reading one entry, all entries or a table. The default
''' revision-part kind depends on the operation: NON_REVT for adding, NEW_REVT for inserting,
''' DEL_REVT for removing and PART_REVT for moving. A caller that omits that argument therefore gets
''' the kind that matches the call.
''' </summary>
Public Interface LawViewDataUtil

    Function LawDataAdd(ByVal LawTitle As String, _
                        ByVal LawItemName As String, _
                        Optional ByVal HwpView As Boolean = True, _
                        Optional ByVal HwpData As String = "", _
                        Optional ByVal HwpDataWebUrlOrg As String = "", _
                        Optional ByVal HwpDataWebUrlMod As String = "", _
                        Optional ByVal LawViewDataFileStateType As LawEditor.FrameWork.Com.LawViewDataFileStateType = LawEditor.FrameWork.Com.LawViewDataFileStateType.Base, _
                        Optional ByVal File_Type As LawEditor.FrameWork.Com.LawViewDataFileType = LawEditor.FrameWork.Com.LawViewDataFileType.Hwp, _
                        Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT, Optional ByVal EFDate As String = "") As String

    Sub LawDataInsert(ByVal LawKey As String, _
                        ByVal LawTitle As String, _
                        ByVal LawItemName As String, _
                        ByVal HwpView As Boolean, _
                        ByVal HwpData As String, _
                        ByVal HwpDataWebUrlOrg As String, _
                        ByVal HwpDataWebUrlMod As String, _
                        ByVal LawViewDataFileStateType As LawEditor.FrameWork.Com.LawViewDataFileStateType, _
                        ByVal LawViewDataFileType As LawEditor.FrameWork.Com.LawViewDataFileType, _
                        Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NEW_REVT, Optional ByVal EFDate As String = "")

    Sub LawDataRemove(ByVal LawKey As String, Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT)

    Sub LawDataRemoveALL()

    Sub LawDataMove(ByVal LawKey1 As String, ByVal LawKey2 As String, Optional LawRevPartType As LawEditor.FrameWork.Com.LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.PART_REVT)


    ''' <summary>
    ''' LawKey may be omitted; the BODY implementation ignores it, and the FM one matches it against
    ''' either an entry key or an item name.
    ''' </summary>
    Function GetLawData(Optional LawKey As String = "") As LawViewMainLawDataSub
    Function GetLawDataTable() As System.Data.DataTable
    Function GetLawDataList() As List(Of LawViewMainLawDataSub)

End Interface
