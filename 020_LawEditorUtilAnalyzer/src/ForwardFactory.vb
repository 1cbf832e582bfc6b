' Picks the revision processor for a law view type. The body, addenda body, attached tables and
' attached forms each get their own ForwardBase subclass, built on the same AnalyzerData.
Option Explicit On
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

'-----------------------------------------------------------------------
' [ 분석 공장 기본 클래스 ]
'-----------------------------------------------------------------------
Public MustInherit Class ForwardFactory

    '-------------------------------------------------------------------
    ' [ 각각 분석 처리 클래스를 생성하는부분 ]
    '-------------------------------------------------------------------
    Public Shared Function PartRevisionUtilCreate( _
        ByVal LawViewType As LawViewType, ByVal AzData As AnalyzerData) As ForwardBase
        Dim RevBase As ForwardBase = Nothing

        ' Any other view type matches no Case, so RevBase stays Nothing and the caller gets
        ' Nothing back.
        Select Case LawViewType
            ' 본문
            Case LawViewType.Body
                RevBase = New BODYProcess(AzData)

                ' 부칙 본문
            Case LawViewType.Bydd
                RevBase = New ADProcess(AzData)

                ' 부칙 별표
            Case LawViewType.Byla
                RevBase = New ATProcess(AzData)

                ' 부칙 서식
            Case LawViewType.Bylf
                ' Attached forms map to FMProcess.
                RevBase = New FMProcess(AzData)

        End Select
        Return RevBase
    End Function

End Class
