' Checks the article-title order inside each addendum document. The addenda are parsed on demand
' and then handled one at a time. For each addendum, its article parts are matched against the
' ranked patterns below, adjacent article numbers are compared, and error records are built.
' Results from all addenda are gathered into one list.
#Region "Imports"
Imports LawEditor.Biz.Structure.[View]
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
#End Region

Public Class CheckTitleAD

    Inherits CheckTitleBase

    Private revCoreData As RevCoreData

    Public Sub New(ByVal revCoreData As RevCoreData)

        MyBase.New(LawViewType.AD)
        Me.revCoreData = revCoreData
    End Sub

    Friend Overrides Sub BaseDataCreate()

        '목적 등 일반적인 조문명에 대한 키워드는 정해져 있음
        BaseDataITemCreate(Me.BaseData, "\(시행일\)")
        BaseDataITemCreate(Me.BaseData, "\(유효기간\)")
        BaseDataITemCreate(Me.BaseData, "\((다른 )(법령|법률|훈령|예규|고시|공고|규칙|조례|령|영)의 폐지\)")
        BaseDataITemCreate(Me.BaseData, "\(일반적 적용례\)")
        ' Unlike its neighbours, this pattern has no opening parenthesis, so it matches any title
        ' ending in one of these words and ")".
        BaseDataITemCreate(Me.BaseData, "(적용례((\s)?등)?|특례((\s)?등)?|적용 유예((\s)?등)?|경과조치((\s)?등)?|산정방법|이자|비율)\)")
        BaseDataITemCreate(Me.BaseData, "\((다른 )(법령|법률|훈령|예규|고시|공고|규칙|조례|령|영)의 개정\)")
        BaseDataITemCreate(Me.BaseData, "\((다른 )(법령|법률|훈령|예규|고시|공고|규칙|조례|령|영)(과|와)의 관계\)")

    End Sub

    Friend Overrides Function CheckTitle(ByVal adHwpData As String) As List(Of ErrorCollectData)

        Dim checkTitleTarget As New List(Of CheckTitleTargetData)
        Dim errorItems As New List(Of CheckTitleTargetData)
        Dim errorResults As New List(Of ErrorCollectData)


        Try
            LoadingHelper.ProgressBarPerformStepAdd(5, "문서를 구조화하고 있습니다.")
            If Me.revCoreData.m_ad_docs Is Nothing Then
                Me.revCoreData.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.AD, True).toObject(adHwpData, False, False)
            End If

            Dim partList As List(Of LawPart)

            ' Splits 95 progress units over three steps per addendum. With 5 addenda: 95/5 = 19,
            ' minus 1 is 18, divided by 3 is 6 per step.
            Dim view As Integer = CInt((95 / Me.revCoreData.m_ad_docs.Count - 1) / 3)

            For Each ad As LawAD In Me.revCoreData.m_ad_docs

                LoadingHelper.ProgressBarPerformStepAdd(view, "제목순서를 위한 데이터를 생성합니다.")
                partList = ad.NowLawPartList.FindAll(Function(x) (DirectCast(x, LawPartDtl).m_indx_type = LawPartType.JO))
                ' Gets a new list for each addendum, so articles are ranked and compared only
                ' within one addendum.
                checkTitleTarget = CheckTitleDataCreate(partList)

                LoadingHelper.ProgressBarPerformStepAdd(view, "제목순서 검사를 실행합니다.")
                ' Cleared on every pass, so an addendum's flagged entries are not reported again
                ' for the next one. errorResults keeps growing instead.
                errorItems.Clear()
                errorItems.AddRange(CheckBaseDataOder(checkTitleTarget).ToArray)

                LoadingHelper.ProgressBarPerformStepAdd(view, "제목순서 오류결과를 작성합니다.")
                errorResults.AddRange(ErrorDataCreate(errorItems, checkTitleTarget, LawViewType.AD).ToArray())


            Next

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
        Return errorResults
    End Function

End Class
