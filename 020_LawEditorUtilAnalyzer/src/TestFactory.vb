' Chooses the test class for an analysis run from the workspace's main data type, the analyzer
' type and the sub work type. Law work with the Forward analyzer gets BackwardTest for RevContLaw
' or NewOrgLaw and ForwardTest otherwise, AllChck gets AllRevisionTest, and Pg work gets PGTest.
' Any other combination returns Nothing, which a caller has to handle before calling AzTestExec.
Imports LawEditor.FrameWork.Com

Public Class TestFactory


    Public Shared Function AnalyzerTestUtilCreate(ByVal AzData As AnalyzerData) As TestBase

        Select Case AzData.workspaceDataList.LawMainDataType

            Case LawMainDataWorkType.Law ' 編集法令

                Select Case AzData.analyzerType
                    Case LawAnalyzerType.Forward    ' 構文チェック（未制定）
                        Select Case AzData.m_subw_type
                            Case LawWorkDetType.RevContLaw, LawWorkDetType.NewOrgLaw
                                Return New BackwardTest(AzData) ' 構文チェック（改正）
                            Case Else
                                Return New ForwardTest(AzData)
                        End Select

                    Case LawAnalyzerType.AllChck ' 構文チェック（全文改正）
                        Return New AllRevisionTest(AzData)
                    Case Else
                End Select

            Case LawMainDataWorkType.Pg ' 連カク
                Return New PGTest(AzData)

        End Select

        Return Nothing

    End Function


End Class
