' Holds the working state of one law document under revision: its metadata, body text, addenda,
' attached tables and forms, errors and revision command groups. Both constructors fill the
' revision type and effective date from view data, and both link a revCoreUtil helper whose
' m_rev_data points back to this instance. Clone is a shallow copy, so the copy shares every list
' and the helper with the original. getDocumentParser picks a parser class from the work type and
' view type and hands it this instance.
Imports LawEditor.Biz.[Structure].View

<Serializable()> _
Public Class RevCoreData
    Implements ICloneable

    ''' <summary>
    ''' Starts as an empty list and is replaced only when the second constructor receives a non-null
    ''' list.
    ''' </summary>
    Public workspaceDataList As New LawViewMainList
    Public Property m_view_type As FrameWork.Com.LawViewType     'fix/new구분

    Public Property m_newm_doc As LawEditor.FrameWork.Com.LawWorkDetType 'fix/new구분
    Public Property m_docm_grp As FrameWork.Com.LawTopType  '본문/별표
    Public Property m_docm_type As FrameWork.Com.LawType    '법/시행령/시행규칙
    Public Property m_docm_subn As String = ""      '부속법률
    Public Property m_doc_name As String = ""       '법률명 or 별표번호 등등
    Public Property m_is_ori As Boolean     '수정전 후 판단
    Public Property LawId As String = "" '법령ID
    Public Property m_pub_no As String = ""      '공포번호
    Public Property m_pub_date As String = ""   '공포일자
    Public Property cptOfiNm As String = ""
    Public Property m_efrc_date As String = "" '시행일자
    Public Property m_rev_type As LawEditor.FrameWork.Com.LawRevType 'rev_type
    Public Property m_rev_type_bef As LawEditor.FrameWork.Com.LawRevType
    Public Property m_bill_rel_docs As List(Of LawItem)

    Public Property m_body_ctxt_data As New bodyContextData '조문str 저장

    Public Property LawBNTList As List(Of LawBNT)

    Public Property m_ad_docs As List(Of LawAD)   '부칙
    Public Property m_byla_tbl_list As New List(Of AttachedTable)    '별표
    Public Property m_bylf_doc_list As New List(Of AttachedTable)    '서식
    Public Property LawAllRevCont As String = ""
    Public Property m_errr_list As New List(Of LawError)

    Public Property m_proc_type As LawCommonCd.ProcessType
    Public Property m_revl_grp_list As New List(Of RevCommandGroup)
    Public m_revc_help As revCoreUtil

    Public Property m_docm_etcn As String = ""      '부속법령 시행일(개정문 뽑을 시)
    Public Property m_enfr_date As String = ""      '부속법령 시행일(개정문 뽑을 시)
    Public Property m_is_doc_diff As Boolean       '개정문 재생성 여부
    Public Property m_is_othr_tab As Boolean       '개정문 재생성 시 다른탭 처리 여부

    ''' <summary>
    ''' 사용자가 다른곳에서 띄운 데이터(m_rev_data)를 법률데이터 개정문화면으로 가져가야할때 사용
    ''' </summary>
    ''' <param name="workViewData"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal workViewData As LawViewMainLawData)

        ' With Nothing, all metadata keeps its defaults: empty strings and default enum values.
        If workViewData IsNot Nothing Then
            m_rev_type = workViewData.LawRevType
            m_enfr_date = workViewData.LawSelectEFDate
            m_doc_name = workViewData.LawName
            LawId = workViewData.LawLSID
            m_docm_grp = workViewData.LawTopType
            m_docm_type = workViewData.LawType
            m_docm_subn = workViewData.LawLawTypeEtcName
            cptOfiNm = workViewData.LawCPTOFINM
        End If


        ' Both constructors must create the helper and point it back here, or code that reaches
        ' the core data through m_revc_help gets Nothing.
        m_revc_help = New revCoreUtil
        m_revc_help.m_rev_data = Me

    End Sub

    ''' <summary>
    ''' Calling New() with no argument yields an empty workspace list and default metadata.
    ''' </summary>
    Public Sub New(Optional ByVal workspaceDataList As LawViewMainList = Nothing)

        If workspaceDataList IsNot Nothing Then
            ' Reading LawViewMainLawDataList assumes a non-null list argument also carries that
            ' member.
            m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType
            Me.workspaceDataList = workspaceDataList
            m_enfr_date = workspaceDataList.LawViewMainLawDataList.LawSelectEFDate
        End If

        m_revc_help = New revCoreUtil
        m_revc_help.m_rev_data = Me

    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone

        ' MemberwiseClone copies references only, so lists, m_body_ctxt_data and m_revc_help are
        ' shared, and the helper's m_rev_data still refers to the original object.
        Return Me.MemberwiseClone

    End Function

    ''' <summary>
    ''' DocumentParser생성
    ''' </summary>
    ''' <param name="workDetType"></param>
    ''' <param name="viewType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDocumentParser(ByVal workDetType As FrameWork.Com.LawWorkDetType, Optional ByVal viewType As FrameWork.Com.LawViewType = FrameWork.Com.LawViewType.BODY, Optional ByVal showLoading As Boolean = True) As DocumentParser
        ' RevisionCommand always yields CommandDocumentParser, whatever the view type. Otherwise
        ' AD gives ADDocumentParser, and AT or FM gives ATFMDocumentParser, which receives neither
        ' type. Anything else, including the default BODY, gives BodyDocumentParser, which
        ' receives no showLoading value.
        Select Case workDetType
            Case LawEditor.FrameWork.Com.LawWorkDetType.RevisionCommand
                Return New CommandDocumentParser(Me, workDetType, viewType, showLoading)
            Case Else
                If viewType = LawEditor.FrameWork.Com.LawViewType.AD Then
                    Return New ADDocumentParser(Me, workDetType, viewType, showLoading)
                ElseIf viewType = LawEditor.FrameWork.Com.LawViewType.AT Or viewType = LawEditor.FrameWork.Com.LawViewType.FM Then
                    Return New ATFMDocumentParser(Me, showLoading)
                Else
                    Return New BodyDocumentParser(Me, workDetType, viewType)
                End If
        End Select
    End Function

End Class
