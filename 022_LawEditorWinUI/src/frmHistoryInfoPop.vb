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
