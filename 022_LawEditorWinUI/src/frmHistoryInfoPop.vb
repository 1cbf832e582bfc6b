Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

''' <summary>
''' 조문이력: the amendment history (연혁) of the article at the caret of the 공포 pane, the law's history rows whose
''' 공포일자 or 시행일자 the article's 〈개정 …〉/〈신설 …〉 notes carry (the 제정 row for an article not [본조신설]), with the 공포 just
''' analysed first, as frmPromulgationInfo's 연혁정보 lists it. Without an article at the caret, the law's whole history,
''' its rows edited in place in the law's data (연혁 입력).
''' </summary>
Public Class frmHistoryInfoPop
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly LawViewData As LawViewMainLawData
    Private ReadOnly grdHistory As New DataGridView()

    Public Sub New(ByVal LawViewData As LawViewMainLawData, Optional ByVal LawEditorMainTab As uWorkspaceMainTab = Nothing)
        Me.LawViewData = LawViewData
        SetUpWindow(Me, "frmHistoryInfoPop", "제개정문 연혁", 640, 400)

        Dim history As DataTable = LawViewData.LawViewLawDataList.DataTable(LawViewDataListType.LawPGHistoryList)
        If LawEditorMainTab IsNot Nothing AndAlso LawEditorMainTab.SelectlawWorkDetType = LawWorkDetType.Promlgation Then
            Dim indexDescList As New List(Of String), indexTypeList As New List(Of LawPartType)
            HwpPositionController.getCurIndexList(LawEditorMainTab.GetSelectedHwpControl(), indexDescList, indexTypeList)
            Dim jo As Integer = indexTypeList.IndexOf(LawPartType.JO)
            If jo >= 0 Then
                ' The article's list is a copy, read only: the law's own rows are edited without an article at the caret.
                history = history.Copy()
                If Not String.IsNullOrEmpty(LawViewData.LawANCNO) AndAlso Not history.Rows.Cast(Of DataRow)().Any(Function(r) CStr(r("Val4")) = LawViewData.LawANCDate) Then
                    Dim addRow As DataRow = history.NewRow()
                    addRow.ItemArray = {0, LawViewData.LawName, "제" & UtilString.toInt(LawViewData.LawANCNO) & "호", LawViewData.LawANCDate, LawViewData.LawEFDate,
                                        UtilLawTypeNameCode.GetLawTypeData(LawViewData.LawRevType, LawTypeDataUtil.TypeStringType.sType0, True),
                                        UtilContents.getLawSubTypeFullDesc(LawViewData.LawType, LawViewData.LawCPTOFINM, LawViewData.LawLawTypeEtcName)}
                    history.Rows.InsertAt(addRow, 0)
                End If
                Dim article As String = HwpPositionController.getIndexContents(LawEditorMainTab.GetSelectedHwpControl(), New List(Of String) From {indexDescList(jo)})
                For Each row As DataRow In history.Select()
                    ' 업데이트's notes carry the 시행일 the analysis chose (LawPGUtilComWork.appendRevHistoryToIndex), the law's own the 공포일.
                    Dim efDate As String = If(CStr(row("Val4")) = LawViewData.LawANCDate, LawViewData.LawEFDate, row("Val5").ToString())
                    If Not article.Contains(CStr(row("Val4"))) AndAlso (efDate = "" OrElse Not article.Contains(efDate)) AndAlso (CStr(row("Val6")) <> "제정" OrElse article.Contains("본조신설")) Then row.Delete()
                Next
                history.AcceptChanges()
                Me.Text = "조문이력 - " & indexDescList(jo)
                grdHistory.ReadOnly = True
                grdHistory.AllowUserToAddRows = False
            End If
        End If

        grdHistory.Dock = DockStyle.Fill
        grdHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdHistory.DataSource = history
        Me.Controls.Add(grdHistory)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "삭제")
        AddHandler buttons(0).Click, Sub(s, e) Me.Close()
        buttons(1).Visible = Not grdHistory.ReadOnly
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
