' Plain data holder whose auto-implemented, publicly settable properties carry no validation or
' logic, so string fields stay Nothing until a caller assigns them.
Imports LawEditor.FrameWork.Com

Public Class PGDocumentLawInfo
    Public Property LSI_SEQ As String
    Public Property LS_ID As String
    Public Property ANC_YD As String
    Public Property ANC_NO As String
    Public Property EF_YD As String
    Public Property LS_KND_CD As String
    ''' <summary>
    ''' These two properties are the only ones not typed as String; their types come from the
    ''' imported LawEditor.FrameWork.Com namespace.
    ''' </summary>
    Public Property LAW_TYPE_TOP As LawTopType
    Public Property LAW_TYPE_SUB As LawType
    Public Property LS_CLS_NM As String
    Public Property LS_CLS_NM_FULL As String
    Public Property LS_NM As String
    Public Property LS_NM_KO As String
    Public Property LS_NM_TRIM As String
    Public Property RR_CLS_CD As String
    Public Property RR_CLS_NM As String
    Public Property CPT_OFI_CD As String
    Public Property CPT_OFI_NM As String
    Public Property RP_ORG_NM As String
    Public Property ORG_REP_NM As String
    Public Property ORG_TITLE As String
End Class
