' Declares the contract for building and adjusting revised-plan documents held in an HWP editor
' control. Some members return new text, while others change a string passed ByRef in place. Most
' members take a LawContentPlanType that defaults to PlanTypeGov when callers omit it. The two
' location methods return a Boolean and hand further results back through ByRef parameters.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports System.Windows.Forms

Public Interface IHwpRevisedPlanAnalysis

    '신조문 만들기
    Function NewDocument(inRevData As RevCoreData) As String

    '예시분리
    Sub SetHardPageView(ByRef revLegData As String, isView As Boolean, inLawIsExam As Boolean, Optional ByVal OptPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)

    '부칙 앞/앗 
    Sub SetAssHeadTailView(ByRef RevisedPlanData As String, isHead As Boolean, isView As Boolean)

    ''' <summary>
    ''' Unlike MakeDocument, which rewrites one string in place, this conversion works over a whole
    ''' LawViewMainList of workspace data and returns nothing.
    ''' </summary>
    Sub ConvertPlanDocTo(WorkSpaceDataList As LawViewMainList, ByVal LawIsExam As Boolean, Optional ByVal ConvertTypeTo As LawContentPlanType = LawContentPlanType.PlanTypeGov)

    '대상문자열을 문서화한다.
    Sub MakeDocument(ByRef RevisedPlanData As String, ByVal LawIsExam As Boolean, Optional ByVal ContentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)

    '개정문에 기본 컨텐츠 삽입
    Sub AppendDefaultContext(PlanHwpCtrl As LEHwpEdit, DocContextType As RevionPlanContextType, Optional ByVal contentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)

    '개정문에 기본판 컨텐츠 삽입 후 위치정보 반환 
    Function GetContentsLocation(ByRef _inHwpCtrl As LEHwpEdit, _DocContentType As RevionPlanContextType, Optional ByVal _inFindText As String = "", Optional ByVal _blnfindDeforeLine As Boolean = False, Optional ByVal _ReqStartPara As Integer = -1) As Boolean

    '페이지 위치 찾기 
    Function GetLocItemInfos(ByRef _inHwpCtrl As LEHwpEdit, ByRef _minPageNo As Integer, _LawTopType As LawTopType, _LawType As LawType, _LawContentPlanType As LawContentPlanType, _inFindText As String, _PlanContextType As RevionPlanContextType) As Boolean

End Interface
