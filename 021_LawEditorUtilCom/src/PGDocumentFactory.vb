' Builds editor document objects for a law revision. The constructor copies the revision's group
' and type into Shared fields and, when plan text lines are given, pulls a revision title and a
' type description out of them with regular expressions. GetFWDocumentUtil or GetPGDocument then
' picks a PGDocumentLaw, PGDocumentAL or PGDocumentADR and copies the stored values onto it.
' Because the fields are Shared, both methods use whatever the most recent constructor call
' stored, in every instance.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure




Public Class PGDocumentFactory


    ''' <summary>
    ''' Shared, so a new factory overwrites the values that earlier instances will hand out.
    ''' </summary>
    Private Shared _LawTypeTop As LawTopType

    Private Shared _LawTypeSub As LawType
    Private Shared _RevisionType As LawRevType
    Private Shared _revCoreData As New LawEditor.Biz.Structure.RevCoreData()
    Private Shared _LawTitle As String = ""
    Private Shared _LawRevTitle As String = ""
    Private Shared _LawTypeSubDesc As String = ""


    Sub New(ByVal _revCore As LawEditor.Biz.Structure.RevCoreData, Optional ByVal strPlantexts As String() = Nothing)
        Try
            _revCoreData = _revCore

            ' When _revCore is Nothing, the top and sub types keep the values from the previous
            ' construction, while _revCoreData becomes Nothing.
            If Not _revCoreData Is Nothing Then
                With _revCoreData
                    _LawTypeTop = .m_docm_grp
                    _LawTypeSub = .m_docm_type
                End With
            End If


            If Not strPlantexts Is Nothing Then
                ' These are reset only when plan texts are supplied; without them, the titles and
                ' description from an earlier call remain.
                _LawRevTitle = ""
                _LawTypeSubDesc = ""
                Dim rtnMatch As Match
                For Each item As String In strPlantexts
                    ' Takes the first line ending in 안, with an optional trailing ")". Group 1
                    ' keeps any leading "(" but drops the closing one, so "(ABC안)" yields "(ABC안".
                    rtnMatch = Regex.Match(item, "^(\(?.+안)\)?$", RegexOptions.IgnoreCase)
                    If rtnMatch.Success Then
                        _LawRevTitle = rtnMatch.Groups(1).ToString
                        Exit For
                    End If
                Next
                For Each item As String In strPlantexts
                    ' The greedy group takes everything before the last 제 that is followed by text
                    ' ending in 호, so "ABC제12호" yields "ABC".
                    rtnMatch = Regex.Match(item, "^(.+)제(.*)호$", RegexOptions.IgnoreCase)
                    If rtnMatch.Success Then
                        _LawTypeSubDesc = rtnMatch.Groups(1).ToString
                        Exit For
                    End If

                Next

                ' The display title is derived from the extracted revision title, together with
                ' the revision, top and sub types.
                _LawTitle = UtilContents.parseRevDocTitle(_LawRevTitle, _RevisionType, _LawTypeTop, _LawTypeSub)

                ' If no line matched the 제…호 pattern, the description falls back to the full text
                ' for the stored sub type.
                If _LawTypeSubDesc Is Nothing OrElse _LawTypeSubDesc.Trim.Length = 0 Then
                    _LawTypeSubDesc = UtilContents.getLawSubTypeFullDesc(_LawTypeSub, "", Nothing)
                End If

            End If


        Catch ex As Exception
            ' Failures are logged and then rethrown, so callers still see the exception.
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub


    Public Function GetFWDocumentUtil() As IPGDocumentUtil
        Dim LContents As IPGDocumentUtil = Nothing
        Try
            ' Chooses by top-level group only. Law and AL map to their own classes, and every
            ' other group gets PGDocumentADR.
            Select Case _LawTypeTop
                Case LawTopType.Law
                    LContents = New PGDocumentLaw(_revCoreData)
                Case LawTopType.AL
                    LContents = New PGDocumentAL(_revCoreData)
                Case Else
                    LContents = New PGDocumentADR(_revCoreData)
            End Select

            With LContents
                .LawTitle = _LawTitle
                .LawTypeTop = _LawTypeTop
                ' The sub type is recomputed from the description text and the new object's
                ' MinisterDeptDesc, rather than copied from _LawTypeSub.
                .LawTypeSub = UtilContents.ConvertStrToLawType(_LawTypeSubDesc.Trim, .MinisterDeptDesc)
                .RevisionType = _RevisionType

                .RevTitleDesc = _LawRevTitle
            End With


        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return LContents

    End Function

    Public Function GetPGDocument() As IPGDocumentUtil

        Dim LContents As IPGDocumentUtil = Nothing
        Try
            ' Chooses by sub type. A type not listed here leaves LContents Nothing, so the With
            ' block below fails, and the error is logged and rethrown.
            Select Case _LawTypeSub
                Case LawType.법률, LawType.대통령령
                    LContents = New PGDocumentLaw(_revCoreData)
                Case LawType.국제조약
                    LContents = New PGDocumentLaw(_revCoreData)
                Case LawType.대법원규칙
                    LContents = New PGDocumentLaw(_revCoreData)
                Case LawType.감사원규칙
                    LContents = New PGDocumentLaw(_revCoreData)

                Case LawType.별표서식
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.별표
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.서식
                    LContents = New PGDocumentAL(_revCoreData)

                    'AL
                Case LawType.행정규칙
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.자치법규
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.자치법규별표
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.자치법규서식
                    LContents = New PGDocumentAL(_revCoreData)
                Case LawType.자치법규별지
                    LContents = New PGDocumentAL(_revCoreData)



                Case LawType.훈령
                    LContents = New PGDocumentADR(_revCoreData)
                Case LawType.예규
                    LContents = New PGDocumentADR(_revCoreData)
                Case LawType.고시
                    LContents = New PGDocumentADR(_revCoreData)
                Case LawType.공고
                    LContents = New PGDocumentADR(_revCoreData)
                Case LawType.훈령예규별표서식
                    LContents = New PGDocumentADR(_revCoreData)

            End Select


            With LContents
                .LawTitle = _LawTitle
                .LawTypeTop = _LawTypeTop
                ' Same property copy as GetFWDocumentUtil, so both methods return objects filled
                ' in the same way.
                .LawTypeSub = UtilContents.ConvertStrToLawType(_LawTypeSubDesc.Trim, .MinisterDeptDesc)
                .RevisionType = _RevisionType

                .RevTitleDesc = _LawRevTitle
            End With


        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return LContents


    End Function

End Class
