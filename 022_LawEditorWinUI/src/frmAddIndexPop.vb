' Lets the user type a target article value and writes it to the Val2 column of the DataTable
' behind the calling form's grd_JoEfDateList_D grid. Given a row index, it loads that row's Val2
' into the text box and overwrites it on confirm; otherwise it appends a new row. Pressing Enter
' in the text box runs the same confirm handler.
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View.LawVO

Public Class frmAddIndexPop
    ''' <summary>
    ''' -1 means add mode; zero or greater is the index of the grid row being edited.
    ''' </summary>
    Private selectedRow As Integer = -1
    Private frmMakeEfDatePop As frmMakeEfDatePop

#Region "생성자"
    Public Sub New(ByVal frmMakeEfDatePop As frmMakeEfDatePop, Optional ByVal row As Integer = -1)
        InitializeComponent()

        ' Only edit mode prefills, so add mode starts with an empty text box.
        If row >= 0 Then
            Dim dt As DataTable = CType(frmMakeEfDatePop.grd_JoEfDateList_D.DataSource, DataTable)
            txt_addIndex.Text = CStr(dt.Rows(row)("Val2"))
        End If

        Me.frmMakeEfDatePop = frmMakeEfDatePop
        Me.selectedRow = row

        'Form공통속성
        LawUtilCom.LawFormInit(Me.Controls)

    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '키업
    Private Sub txtTo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_addIndex.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnOk_Click(sender, e)
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Try
            ' Whitespace-only input counts as empty, so the dialog stays open and the table is
            ' unchanged.
            If txt_addIndex.Text.Trim().Length = 0 Then
                MessageBox.Show("대상조문을 입력하세요", "법령안편집기")
                Return
            End If

            Dim dt As DataTable = CType(Me.frmMakeEfDatePop.grd_JoEfDateList_D.DataSource, DataTable)

            ' For example, a row of 2 replaces Val2 in the third row, while -1 adds a row with
            ' only Val2 set.
            If selectedRow >= 0 Then
                dt.Rows(selectedRow)("Val2") = txt_addIndex.Text.Trim()
            Else
                Dim dr As DataRow = dt.NewRow()
                dr("Val2") = txt_addIndex.Text.Trim()
                dt.Rows.Add(dr)
            End If

            Me.Close()

        Catch ex As Exception
            ' Any exception is logged and the dialog stays open.
            UtilLog.DateLog(ex)
        End Try
    End Sub
End Class
