' Holds one main law data object, a list of further law data objects, a last-key string and a work
' type, and is Serializable so the whole graph can be saved in binary form. LawFileModify reports
' a change if the main object or any listed object is flagged, so one flag set anywhere marks the
' whole set as unsaved.
Imports System.Collections.Generic
Imports LawEditor.FrameWork

<Serializable()> Public Class LawViewMainList

    Private _LawTabeobLastKey As String

    Public Sub New()

    End Sub

    Public Property LawTabeobLastKey As String
        Set(value As String)
            ' Setting the key flags the main data as changed even when the value is the same, so
            ' it counts as an unsaved edit.
            _LawTabeobLastKey = value
            LawViewMainLawDataList.LawFileModify = True
        End Set
        Get
            Return _LawTabeobLastKey
        End Get
    End Property

    Public Property LawViewMainDataListTabeob As List(Of LawViewMainLawData) = New List(Of LawViewMainLawData)

    Public Property LawViewMainLawDataList As LawViewMainLawData = New LawViewMainLawData()

    Public Property LawMainDataType As LawEditor.FrameWork.Com.LawMainDataWorkType = LawEditor.FrameWork.Com.LawMainDataWorkType.NONE

    Public Property IsTestData As Boolean = False

    ''' <summary>
    ''' 法令のデータに変更があった場合、True
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LawFileModify As Boolean
        Get
            Dim result As Boolean = False
            result = LawViewMainLawDataList.LawFileModify

            ' The list is scanned only when the main data is unflagged, and the scan stops at the
            ' first flagged item.
            If result = False Then
                For i As Integer = 0 To LawViewMainDataListTabeob.Count - 1
                    result = LawViewMainDataListTabeob(i).LawFileModify
                    If result Then Exit For
                Next
            End If
            Return result
        End Get
    End Property

    Function GetLawViewMainDataTabeobItem(LawLSIDOrName As String) As LawViewMainLawData

        ' Matches by LSID first, then by name, comparing both sides after updateSpecCharsText;
        ' returns Nothing when neither matches.
        Dim result As LawViewMainLawData = LawViewMainDataListTabeob.Find(Function(x) LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(x.LawLSID, Nothing) = LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(LawLSIDOrName, Nothing))
        If result Is Nothing Then
            result = LawViewMainDataListTabeob.Find(Function(x) LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(x.LawName, Nothing) = LawEditor.FrameWork.Com.UtilString.updateSpecCharsText(LawLSIDOrName, Nothing))
            If result Is Nothing Then Return Nothing
        End If

        Return result
    End Function


End Class
