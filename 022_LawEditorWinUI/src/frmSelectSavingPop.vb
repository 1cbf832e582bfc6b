''' <summary>
''' Asks which search results to save: all of them, or those whose numbers are given ("1,3,5-7";
''' none given means the focused one).
''' </summary>
Public Class frmSelectSavingPop
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' These are public so the caller can read the choice after the dialog closes: item value 0
    ''' means all, 1 means the numbers typed.
    ''' </summary>
    Public ReadOnly rd_saveAreaType As New DevExpress.XtraEditors.RadioGroup()
    Public ReadOnly txtsavingNumber As New DevExpress.XtraEditors.TextEdit()

    Public Sub New()
        SetUpWindow(Me, "frmSelectSavingPop", "저장 범위 선택", 340, 140, True)

        rd_saveAreaType.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "전체"))
        rd_saveAreaType.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "선택 (번호: 예 1,3,5-7)"))
        ' "All" is the default until the user types a number.
        rd_saveAreaType.SelectedIndex = 0
        rd_saveAreaType.Height = 50

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, Nothing, rd_saveAreaType)
        AddRow(table, "번호", txtsavingNumber)
        Dim buttons() As Button = AddButtonBar(Me, "취소", "저장")
        ' A button with a DialogResult closes the modal form with that result without a handler,
        ' and CancelButton and AcceptButton map Escape and Enter to these buttons.
        buttons(0).DialogResult = DialogResult.Cancel
        buttons(1).DialogResult = DialogResult.OK
        Me.CancelButton = buttons(0)
        Me.AcceptButton = buttons(1)
        ' Typing a number switches the choice to the numbered option; clearing the text does not
        ' switch it back.
        AddHandler txtsavingNumber.TextChanged, Sub(s, e)
                                                    If txtsavingNumber.Text.Trim <> "" Then rd_saveAreaType.SelectedIndex = 1
                                                End Sub
    End Sub

End Class
