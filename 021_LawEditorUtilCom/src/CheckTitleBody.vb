' Checks the article-title order of the law body. The body is parsed when no modified part exists
' yet. Its article parts are then run through the base helpers against the ranked body patterns
' below. Progress weights are 5 for parsing, then 60, 20 and 20 for the three steps. A body with
' no articles returns an empty list without running the helpers.
#Region "Imports"
Imports LawEditor.Biz.Structure.[View]
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
#End Region

Public Class CheckTitleBody
    Inherits CheckTitleBase

#Region "Properties"
    Private revCoreData As RevCoreData
#End Region

    Public Sub New(ByVal revCoreData As RevCoreData)
        MyBase.New(LawViewType.Body)
        Me.revCoreData = revCoreData
    End Sub

    ''' <summary>
    ''' Ranks run from purpose and definitions, through administrative matters, to penalties and
    ''' fines last.
    ''' </summary>
    Friend Overrides Sub BaseDataCreate()

        '목적 등 일반적인 조문명에 대한 키워드는 정해져 있음
        BaseDataITemCreate(Me.BaseData, "\(목적\)")
        BaseDataITemCreate(Me.BaseData, "\(기본이념\)")
        BaseDataITemCreate(Me.BaseData, "\((정의|용어)\)")
        BaseDataITemCreate(Me.BaseData, "\((해석|적용)\)")
        BaseDataITemCreate(Me.BaseData, "\((책무|책임|의무)\)")
        BaseDataITemCreate(Me.BaseData, "\((범위|제외)\)")
        ' "(적용 범위)" matches only here, at rank 7. Rank 6 requires "(" right before 범위 or 제외.
        BaseDataITemCreate(Me.BaseData, "\(적용(\s)*(범위|제외)\)")
        BaseDataITemCreate(Me.BaseData, "\(적용(의)?(\s)?(배제|특례)\)")
        BaseDataITemCreate(Me.BaseData, "\(다른 (법령|법률|규칙|조례|령)(과|와)의 관계\)")
        ' These two patterns lack an opening parenthesis, so they match any title that ends with
        ' the listed words and ")".
        BaseDataITemCreate(Me.BaseData, "(제한|허가( 등|기준)?|발급|등재|등록|신고( 등)?|양도( 등)?|승계( 등)?|양수( 등)?|지정|인허가|취소( 등)?|결격사유|과징금|부담금|연체금|가산금|행정강제|보조|출자|출연|융자|국유재산|재정|회계|기금|자격부여|외국인의 지위|검사|위원회|특수법인|겸직|영리업무의 금지|행정지도|행정계획)\)")
        BaseDataITemCreate(Me.BaseData, "(수수료|출입검사와 질문|보고의무|청문|위임|위탁|직무대리|행정업무의 대행|손실보상|손해배상|(동일|유사) 명칭의 사용 금지|벌칙적용 시의 공무원 의제)\)")
        BaseDataITemCreate(Me.BaseData, "\(벌칙\)")
        BaseDataITemCreate(Me.BaseData, "\((몰수|추징)\)")
        BaseDataITemCreate(Me.BaseData, "\(양벌 규정\)")
        BaseDataITemCreate(Me.BaseData, "\(과태료\)")

    End Sub

    Friend Overrides Function CheckTitle(ByVal sData As String) As List(Of ErrorCollectData)
        Dim checkTarget As New List(Of CheckTitleTargetData)
        Dim errorItems As New List(Of CheckTitleTargetData)
        Dim errorResults As New List(Of ErrorCollectData)

        LoadingHelper.ProgressBarPerformStepAdd(5, "문서를 구조화하고 있습니다.")
        If Me.revCoreData Is Nothing OrElse Me.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
            Me.revCoreData.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.Body, True).toObject(sData, True, False)
        End If

        Dim PartList As List(Of LawPart) = Me.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.FindAll(Function(x) (DirectCast(x, LawPartDtl).m_indx_type = LawPartType.JO))

        If PartList.Count = 0 Then

            Return errorResults
        End If


        LoadingHelper.ProgressBarPerformStepAdd(60, "제목순서를 위한 데이터를 생성합니다.")
        checkTarget = CheckTitleDataCreate(PartList)

        LoadingHelper.ProgressBarPerformStepAdd(20, "제목순서 검사를 실행합니다.")
        errorItems = CheckBaseDataOder(checkTarget)

        LoadingHelper.ProgressBarPerformStepAdd(20, "제목순서 오류결과를 작성합니다.")
        errorResults = ErrorDataCreate(errorItems, checkTarget, LawViewType.Body)

        Return errorResults
    End Function
End Class
