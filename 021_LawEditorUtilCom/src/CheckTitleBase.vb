' Shared machinery for the title-order checks. The constructor stores the view type and calls the
' subclass's BaseDataCreate to fill the ranked pattern list. Check hands off to the subclass's
' CheckTitle, which is expected to call three helpers in order. CheckTitleDataCreate pairs
' articles with patterns and sorts them by rank. CheckBaseDataOder flags entries whose article
' number is higher than the next entry's. ErrorDataCreate turns the flagged entries into messages.
' Each helper drives the secondary progress bar only when LoadingHelper.bFirstShow is -1.
#Region "Imports"
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
#End Region

Public MustInherit Class CheckTitleBase

    Implements CheckTitleUtil

#Region "Properties"
    ''' <summary>
    ''' Ranked patterns. An entry's position plus one is its Order.
    ''' </summary>
    Friend Property BaseData As New List(Of CheckTitleBaseData)
    Friend Property LawViewType As LawViewType

#End Region


    Public Sub New(ByVal LawViewType As LawViewType)
        Me.LawViewType = LawViewType
        ' An overridable method is called before the subclass constructor body runs, so subclass
        ' fields are still unset here.
        BaseDataCreate()
    End Sub

    Public Function Check(ByVal sData As String) As List(Of ErrorCollectData) Implements CheckTitleUtil.Check
        Dim errorResult = CheckTitle(sData)
        Return errorResult
    End Function

    ''' <summary>
    ''' Pairs every article whose text matches a pattern with that pattern. An article that matches
    ''' several patterns gets one entry per pattern.
    ''' </summary>
    Friend Function CheckTitleDataCreate(ByVal TargetDataPartList As List(Of LawPart)) As List(Of CheckTitleTargetData)
        Dim CheckTitleData As New List(Of CheckTitleTargetData)
        If LoadingHelper.bFirstShow = -1 Then
            LoadingHelper.ProgressBarInitSecond(0, BaseData.Count - 1, 1)
            LoadingHelper.LoadingMessage("", "제목순서를 위한 데이터를 생성합니다.")
        End If

        Dim matchStr As String
        For Each baseData As CheckTitleBaseData In Me.BaseData
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.ProgressBarPerformStep("")
            End If
            Dim defaultPartList As New List(Of LawPart)

            For Each Part In TargetDataPartList
                matchStr = System.Text.RegularExpressions.Regex.Match(DirectCast(Part, LawPartDtl).m_ctxt_cont, baseData.Term).Value
                If Not String.IsNullOrEmpty(matchStr) Then
                    defaultPartList.Add(Part)
                    DirectCast(Part, LawPartDtl).m_indx_symb_desc = matchStr
                End If
            Next


            For Each defaultPart In defaultPartList
                CheckTitleData.Add(New CheckTitleTargetData(baseData, defaultPart, DirectCast(defaultPart, LawPartDtl).m_indx_symb_desc))
            Next

        Next

        ' Groups the entries by pattern rank. List.Sort is not stable, so the order of entries
        ' within one rank is not guaranteed.
        CheckTitleData.Sort(Function(x, y) x.OrderBase.CompareTo(y.OrderBase))
        CheckTitleData.Sort(Function(x, y) x.OrderBase.CompareTo(y.OrderBase))

        Return CheckTitleData

    End Function

    Friend Sub BaseDataITemCreate(BaseData As List(Of CheckTitleBaseData), TermTxt As String)

        Dim indx As Integer

        ' Rank is the position the pattern was added in, and Code is that rank padded to four
        ' digits. The third pattern gets Order 3 and Code "0003".
        indx = BaseData.Count + 1
        BaseData.Add(New CheckTitleBaseData(String.Format("{0:D4}", indx), indx, TermTxt))
    End Sub


    ''' <summary>
    ''' After sorting by rank, article numbers should rise. For example, (목적) at article 3 followed
    ''' by (정의) at article 2 gives targets 3 &gt; 2, so the (목적) entry is flagged. With fewer than
    ''' two entries the loop does not run and the result is empty.
    ''' </summary>
    Friend Function CheckBaseDataOder(CheckTitleDataList As List(Of CheckTitleTargetData)) As List(Of CheckTitleTargetData)
        Dim errorData As New List(Of CheckTitleTargetData)
        If LoadingHelper.bFirstShow = -1 Then
            LoadingHelper.ProgressBarInitSecond(0, CheckTitleDataList.Count - 2, 1)
            LoadingHelper.LoadingMessage("", "제목순서 검사를 실행합니다.")
        End If
        Dim now As CheckTitleTargetData
        Dim nowNext As CheckTitleTargetData

        For indx = 0 To CheckTitleDataList.Count - 2
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.ProgressBarPerformStep("")
            End If

            now = CheckTitleDataList(indx)
            nowNext = CheckTitleDataList(indx + 1)

            If now.OrderTarget > nowNext.OrderTarget Then
                errorData.Add(now)
            End If
        Next

        Return errorData
    End Function

    Friend Function ErrorDataCreate(ErrorItems As List(Of CheckTitleTargetData), CheckTitleDataList As List(Of CheckTitleTargetData), viewType As LawViewType) As List(Of ErrorCollectData)

        Dim resultData = New List(Of ErrorCollectData)
        Dim oneErrorData As ErrorCollectData
        Dim cTargetData As CheckTitleTargetData
        Dim errorDesc As String
        If LoadingHelper.bFirstShow = -1 Then
            LoadingHelper.ProgressBarInitSecond(0, ErrorItems.Count - 1, 1)
            LoadingHelper.LoadingMessage("", "오류결과를 작성합니다.")
        End If


        Dim ErrorItem As CheckTitleTargetData
        For Each ErrorItem In ErrorItems
            If LoadingHelper.bFirstShow = -1 Then
                LoadingHelper.ProgressBarPerformStep("")
            End If

            oneErrorData = New ErrorCollectData()

            ' Takes the first entry, by rank, that has a higher rank but a smaller article number.
            ' The flagged article should precede that entry. If only an equal-rank neighbour
            ' caused the flag, nothing matches and the item itself is used.
            cTargetData = CheckTitleDataList.Find(Function(x) (x.OrderBase > ErrorItem.OrderBase And x.OrderTarget < ErrorItem.OrderTarget))

            If cTargetData Is Nothing Then
                cTargetData = ErrorItem
            End If

            If viewType = LawViewType.AD Then
                oneErrorData.documentType = "부칙"
            Else
                oneErrorData.documentType = "본문"
            End If
            oneErrorData.chekProcessType = CheckProcessType.Point_Check
            oneErrorData.LawData = ErrorItem.LawPart
            oneErrorData.viewType = viewType

            ' The message names the flagged title, then a particle from
            ' UtilString.getPostPosition, then the title it must precede.
            errorDesc = String.Format("{0}의 조문제목 순서를 확인하세요. {1}{2} {3} 앞에 위치하여야 합니다.",
                                      DirectCast(ErrorItem.LawPart, LawPartDtl).m_ctxt_cont,
                                      DirectCast(ErrorItem.LawPart, LawPartDtl).m_ctxt_cont, UtilString.getPostPosition(DirectCast(ErrorItem.LawPart, LawPartDtl).m_ctxt_cont, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False), DirectCast(cTargetData.LawPart, LawPartDtl).m_ctxt_cont)

            oneErrorData.errorTypedesc = "조문제목 순서"
            oneErrorData.errorDesc = errorDesc
            oneErrorData.errorType = IndexErrorType.TitleSort
            resultData.Add(oneErrorData)

        Next

        Return resultData

    End Function


    ''' <summary>
    ''' Must fill BaseData in expected title order through BaseDataITemCreate. It runs during
    ''' construction.
    ''' </summary>
    Friend MustOverride Sub BaseDataCreate()

    Friend MustOverride Function CheckTitle(ByVal sData As String) As List(Of ErrorCollectData)

End Class
