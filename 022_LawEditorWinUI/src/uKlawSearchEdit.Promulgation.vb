' Handles law searching and a hidden two-step toggle on the promulgation labels. A search resets
' the paging counters, fills the list from the title box and the selected law type, and may start
' BackgroundWorker1. Double-clicking both the number label and the date label, in either order,
' sets two shared flags and marks the type-select form's title.
Imports LawEditor.FrameWork.Com

Partial Public Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

    '검색 버튼 클릭
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Starting a busy BackgroundWorker throws, so clicks are ignored until the worker
        ' finishes.
        If BackgroundWorker1.IsBusy Then
            Return
        End If
        cnt = 1
        NextPageCnt = 2
        Dim myCboItem As ComboBoxData = CType(CboLwType.SelectedItem, ComboBoxData)
        If Validation_chk() = True Then
            SetListData(TxtLwTitle.Text, myCboItem.Text, myCboItem.ID)
            ' Only a row count of exactly 150 starts the worker; 149 or 151 rows do not.
            If TableRowCnt = 150 Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If
        ' This runs even when validation fails and no new list was loaded.
        SelectGridLw()

        BtnLwWrite.Enabled = True

    End Sub

    '법령선택 공포번호 더블클릭
    Private Sub LblGongPoNumber_DoubleClick(sender As Object, e As EventArgs) Handles LblGongPoNumber.DoubleClick
        gv_checkUseNewKlawFile1 = True
        ' Needs both flags, so the title changes only on the second of the two double-clicks.
        If gv_checkUseNewKlawFile1 And gv_checkUseNewKlawFile2 = True Then
            If frmMakingTypeSelect IsNot Nothing Then
                frmMakingTypeSelect.Text = "법령선택 *"
            End If
        End If
    End Sub

    '법령선택 날자 더블클릭
    Private Sub LblGongPoDate_DoubleClick(sender As Object, e As EventArgs) Handles LblGongPoDate.DoubleClick
        gv_checkUseNewKlawFile2 = True
        If gv_checkUseNewKlawFile1 And gv_checkUseNewKlawFile2 = True Then
            If frmMakingTypeSelect IsNot Nothing Then
                frmMakingTypeSelect.Text = "법령선택 *"
            End If
        End If
    End Sub


End Class
