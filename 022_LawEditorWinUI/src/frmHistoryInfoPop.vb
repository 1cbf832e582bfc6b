Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The amendment history (연혁) of the promulgated law: its rows are edited in place in the law's data.
''' </summary>
Public Class frmHistoryInfoPop
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly LawViewData As LawViewMainLawData
    Private ReadOnly grdHistory As New DataGridView()

    Public Sub New(ByVal LawViewData As LawViewMainLawData)
        Me.LawViewData = LawViewData
        SetUpWindow(Me, "frmHistoryInfoPop", "제개정문 연혁", 640, 400)

        grdHistory.Dock = DockStyle.Fill
        grdHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdHistory.DataSource = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawPGHistoryList)
        Me.Controls.Add(grdHistory)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "삭제")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        AddHandler buttons(1).Click, AddressOf btnDelete_Click
        AddHandler grdHistory.CellValueChanged, Sub(s, e) LawViewData.LawFileModify = True
        AddHandler grdHistory.DataBindingComplete, AddressOf grdHistory_DataBindingComplete
    End Sub

    ''' <summary>
    ''' The history rows' columns (Val1..Val7) captioned as 결과저장 writes them to 연혁.txt (LawPGUtilComWork.savePGSubFiles).
    ''' </summary>
    Private Sub grdHistory_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
        Dim captions() As String = {"번호", "법령명", "공포번호", "공포일자", "시행일자", "개정구분", "법령종류"}
        For i As Integer = 0 To Math.Min(captions.Length, grdHistory.Columns.Count) - 1
            grdHistory.Columns(i).HeaderText = captions(i)
        Next
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        If grdHistory.CurrentRow Is Nothing OrElse grdHistory.CurrentRow.IsNewRow Then Return
        grdHistory.Rows.Remove(grdHistory.CurrentRow)
        LawViewData.LawFileModify = True
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        grdHistory.EndEdit()
        MyBase.OnFormClosing(e)
    End Sub

End Class
