''' <summary>
''' Picks the inverse-transformation worker from the workspace's main data type: LAW builds
''' ITransLawPlan, PG builds ITransLawPG, both from the same revision text, core data and effective
''' date, and any other type throws.
''' </summary>
Public MustInherit Class ITransFactory

    Public Shared Function ITransUtilCreate(ByVal sRevData As String, ByVal revCoreData As RevCoreData, ByVal EFDate As String) As ITransUtil

        Select Case revCoreData.workspaceDataList.LawMainDataType
            '법령:계획서
            Case LawEditor.FrameWork.Com.LawMainDataWorkType.LAW
                Return New ITransLawPlan(sRevData, revCoreData, EFDate)
                '법령:공포문
            Case LawEditor.FrameWork.Com.LawMainDataWorkType.PG
                Return New ITransLawPG(sRevData, revCoreData, EFDate)

            Case Else
                Throw New Exception("역변환 :지원하지 않는 형식입니다. ")
        End Select

    End Function

End Class
