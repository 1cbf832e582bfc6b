' Keeps two recent-file lists, RecentFiles and RecentFilesPG, as arrays with the newest path last
' and at most ten slots; each change to a list raises OnLawRecentChange. Adding a path that is
' already listed blanks its old slot rather than removing it. The ExistDel methods later drop
' those blanks along with paths no longer on disk.
Imports LawEditor.FrameWork.Com.UtilJson

<Serializable()> _
Public Class LawRecentFiles
    Public RecentFiles() As String
    Public RecentFilesPG() As String

    Public Event OnLawRecentChange()

    ''' <summary>
    ''' Example: with ten entries, adding an eleventh gives eleven; reversing, cutting to ten and
    ''' reversing back drops the oldest, first, one. Blanked duplicates still count toward the ten.
    ''' </summary>
    Public Sub RecentFilesAdd(ByVal FilePath As String)
        ' Re-adding the current newest path does nothing and raises no event.
        If RecentFiles.Length <> 0 Then
            If FilePath = RecentFiles(RecentFiles.Length - 1) Then
                Return
            End If
        End If

        ' Paths ending in sample.law3 or TmpLaw.law3 are never recorded here; the PG list has no
        ' such filter.
        If FilePath.EndsWith("sample.law3") Then
            Return
        End If

        If FilePath.EndsWith("TmpLaw.law3") Then
            Return
        End If

        Dim Exist As Integer
        Exist = Array.IndexOf(RecentFiles, FilePath)
        If -1 <> Exist Then
            RecentFiles(Exist) = ""
        End If

        ' Grows the array by one while keeping its contents, so the new path lands at the end.
        ReDim Preserve RecentFiles(RecentFiles.Length)
        RecentFiles(RecentFiles.Length - 1) = FilePath

        If 10 < RecentFiles.Length Then
            Array.Reverse(RecentFiles)
            ReDim Preserve RecentFiles(10 - 1)
            Array.Reverse(RecentFiles)
        End If

        RaiseEvent OnLawRecentChange()
    End Sub

    Public Sub RecentFilesAllDel()
        ' ReDim to -1 leaves an empty array rather than Nothing, so later Length checks still
        ' work.
        ReDim RecentFiles(-1)
        RaiseEvent OnLawRecentChange()
    End Sub

    Public Sub RecentFilesExistDel()
        Dim FilePath As String
        Dim Chk As Integer = 0

        'Exist Check
        For i As Integer = 0 To RecentFiles.Length - 1
            FilePath = RecentFiles(i)
            ' Blank slots also fail File.Exists, so they are counted and removed here.
            If IO.File.Exists(FilePath) = False Then
                RecentFiles(i) = ""
                Chk = Chk + 1
            End If
        Next

        ' No event is raised when nothing was removed.
        If 0 = Chk Then
            Return
        End If

        'Del Blank Item (the others keep their order, newest last)
        RecentFiles = Array.FindAll(RecentFiles, Function(f) f <> "")

        RaiseEvent OnLawRecentChange()
    End Sub

    Public Sub RecentFilesPGAdd(ByVal FilePath As String)
        If RecentFilesPG.Length <> 0 Then
            If FilePath = RecentFilesPG(RecentFilesPG.Length - 1) Then
                Return
            End If
        End If

        Dim Exist As Integer
        Exist = Array.IndexOf(RecentFilesPG, FilePath)
        If -1 <> Exist Then
            RecentFilesPG(Exist) = ""
        End If

        ReDim Preserve RecentFilesPG(RecentFilesPG.Length)
        RecentFilesPG(RecentFilesPG.Length - 1) = FilePath

        If 10 < RecentFilesPG.Length Then
            Array.Reverse(RecentFilesPG)
            ReDim Preserve RecentFilesPG(10 - 1)
            Array.Reverse(RecentFilesPG)
        End If

        RaiseEvent OnLawRecentChange()
    End Sub

    Public Sub RecentFilesPGAllDel()
        ReDim RecentFilesPG(-1)
        RaiseEvent OnLawRecentChange()
    End Sub

    Public Sub RecentFilesPGExistDel()
        Dim FilePath As String
        Dim Chk As Integer = 0

        'Exist Check
        For i As Integer = 0 To RecentFilesPG.Length - 1
            FilePath = RecentFilesPG(i)
            If IO.File.Exists(FilePath) = False Then
                RecentFilesPG(i) = ""
                Chk = Chk + 1
            End If
        Next

        If 0 = Chk Then
            Return
        End If

        'Del Blank Item (the others keep their order, newest last)
        RecentFilesPG = Array.FindAll(RecentFilesPG, Function(f) f <> "")

        RaiseEvent OnLawRecentChange()
    End Sub

    ''' <summary>
    ''' Both lists start as empty arrays so the Length reads in the Add methods never hit Nothing.
    ''' </summary>
    Public Sub New()
        ReDim RecentFiles(-1)
        ReDim RecentFilesPG(-1)
    End Sub
End Class
