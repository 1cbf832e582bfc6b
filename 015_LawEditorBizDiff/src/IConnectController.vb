' Declares a base class whose methods all take lists of LawPart and have empty bodies. The class
' is not MustInherit, so an instance of it can be used directly, and then every call leaves its
' arguments unchanged.
Imports LawEditor.Biz.Structure

Public Class IConnectController
    ''' <summary>
    ''' All three lists are passed by value, so an override can change their contents, which the
    ''' caller sees, but cannot swap the caller's list objects.
    ''' </summary>
    Public Overridable Sub splitSentenceToWordList(originalLawList As List(Of LawPart), modifiedLawList As List(Of LawPart), allPartRevWordList As List(Of WordChanges))
    End Sub

    ''' <summary>
    ''' ByRef lets an override replace either list object entirely, and the caller then holds the
    ''' new instance.
    ''' </summary>
    Public Overridable Sub connectTo(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), doLoading As Boolean)
    End Sub

    Public Overridable Sub moveTo(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), doLoading As Boolean)
    End Sub

    Public Overridable Sub connectToSimular(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), doLoading As Boolean, Optional checkByChar As Boolean = False)
    End Sub

    Public Overridable Sub connectToSameLocate(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), doLoading As Boolean)
    End Sub

    ''' <summary>
    ''' Here originalLawList is passed by value, while revCoreData and modifiedLawList are ByRef, so
    ''' only the latter two references can be reassigned.
    ''' </summary>
    Public Overridable Sub findDeletion(ByRef revCoreData As RevCoreData, originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart))
    End Sub

    Public Overridable Sub findCreation(originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart))
    End Sub

    Public Overridable Sub updateSort(requestPartList As List(Of LawPart), sort As Integer)
    End Sub
End Class
