' Extracts revision terms from the revision text typed into the form and writes them as
' current/revised pairs into the workspace's RevWord term table. The reload checkbox picks the
' mode: when it is checked, the table is emptied and refilled from the extraction; when it is
' unchecked, only terms not yet present are appended. A copy of the table, taken when the box is
' checked, is kept in revWordBackup. That copy is merged back when the box is unchecked or the
' form closes, unless extraction has discarded it first.
Imports System.Text
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Public Class frmRevisionWordSampling

    Public Property workspaceDataList As LawViewMainList   '창 생성 모법

    Private revWordBackup As DataTable

    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub


#Region "Control Value Changed"
    Private Sub ChkRevWordReLoad_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkRevWordReLoad.CheckedChanged
        If ChkRevWordReLoad.EditValue = True Then
            ' Checking the box clears the term list at once, before extraction runs. Unchecking it
            ' or closing without extraction brings the saved rows back.
            revWordBackup = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevWord).Copy()
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevWord).Clear()
        Else
            RestoreRevWordBackup()
            Exit Sub
        End If
    End Sub

    Private Sub RestoreRevWordBackup()
        If revWordBackup IsNot Nothing Then
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevWord).Merge(revWordBackup)
            revWordBackup = Nothing
        End If
    End Sub

    Private Sub RestoreRevWordOnClose(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RestoreRevWordBackup()
    End Sub


#End Region


#Region "개정용어 추출"

    Private Sub SetRevWordSampling()
        Dim dt As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevWord)

        Dim sborgin_str As New Text.StringBuilder
        sborgin_str.Append(MeRevisionContent.Text)

        Dim index As Integer = Nothing
        Dim wordlist As List(Of WordChanges) = RevisionContentsUtil.getRevWordList(workspaceDataList, sborgin_str)
        If ChkRevWordReLoad.EditValue = True Then
            ' Discarding the backup before clearing stops the FormClosed handler, which Me.Close
            ' below fires, from merging the old rows back into the new list.
            revWordBackup = Nothing
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RevWord).Clear()

            For index = Nothing To wordlist.Count - 1
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemTermList(wordlist(index).m_curr_data, wordlist(index).m_revv_data, LawRevPartType.RevWord)
            Next
        Else
            For index = Nothing To wordlist.Count - 1
                ' Single quotes are doubled so the Select filter parses, so a term a'b becomes
                ' Val1 = 'a''b'.
                Dim filterString As String = "Val1 = '" & Replace(wordlist(index).m_curr_data, "'", "''") & "'"
                Dim myRow As DataRow() = dt.Select(filterString)
                ' A term already present in Val1 is skipped, so its existing revised text stays
                ' unchanged.
                If myRow.Length > 0 Then
                Else
                    workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemTermList(wordlist(index).m_curr_data, wordlist(index).m_revv_data, LawRevPartType.RevWord)
                End If
            Next
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub BtnRevWordSampling2_Click(sender As Object, e As System.EventArgs) Handles BtnRevWordSampling2.Click
        ' In VB, comparing a String with Nothing treats Nothing as an empty string, so a blank box
        ' shows the prompt instead of running the extraction.
        If Me.MeRevisionContent.Text = Nothing Then
            MessageHelper.openMessageBox("개정문을 입력하시기 바랍니다.")
            Exit Sub
        End If

        SetRevWordSampling()
    End Sub


#End Region

End Class
