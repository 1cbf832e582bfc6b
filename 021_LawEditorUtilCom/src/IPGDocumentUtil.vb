' Declares what a document utility offers: law metadata that is read and written through
' properties, and an exposed LEHwpEdit control. Metadata can be supplied either as a RevCoreData
' or as separate strings. The interface itself sets no order of calls.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Interface IPGDocumentUtil

    Sub InitContents(Optional revCoreData As RevCoreData = Nothing)
    Sub ParsePlanDoc()
    ''' <summary>
    ''' Both flags are optional; the first defaults to True and the second to False.
    ''' </summary>
    Sub UpdateField(Optional ByVal DevideDocPlan As Boolean = True, Optional ByVal isFW As Boolean = False)
    Sub SetMetaData(ByVal GZT_SEQ As String, ByVal LS_NM As String, ByVal REV_TYPE As String, ByVal LS_CLS_NM As String, ByVal ANC_NO As String, ByVal ANC_YD As String, ByVal CPT_OFI_ORG_NM As String)
    ''' <summary>
    ''' Overload that takes a RevCoreData instead of seven strings; the save path and date default
    ''' to empty strings.
    ''' </summary>
    Sub SetMetaData(revCoreData As RevCoreData, Optional ByVal strSavePath As String = "", Optional ByVal dtANC As String = "")
    Sub SetRevTitleName()
    Sub SetRevDeptName()
    Function GetPgDocPath() As String
    Sub UpdateMinisterDeptInfo(pg_HwpEdit As LEHwpEdit, in_ministerDeptDesc As String, in_ministerRepName As String)
    Sub SetPGLawTitleInfo()
    Sub SetFWLawTitleInfo()
    Property LawTitle As String
    Property LawTypeTop As LawTopType
    Property LawTypeSub As LawType
    Property MinisterDeptDesc As String
    Property RevisionType As LawRevType
    Property RevTitleDesc As String
    Property DeptDesc As String
    Property DeptDescList As String
    Property HwpLawPlanType As LawContentPlanType
    ''' <summary>
    ''' Indexed by an optional integer DateType, which is -1 when the caller omits it.
    ''' </summary>
    Property LawAncSchDate(Optional ByVal DateType As Integer = -1) As String
    ReadOnly Property AncInfo As String
    ReadOnly Property PgHwpCtrl As LEHwpEdit
    Property RevCoreData As RevCoreData

End Interface
