''' <summary>
''' Dialog that appends one contact row to a DataTable handed in by the caller, then closes itself;
''' the caller sees the new row through the same table object.
''' </summary>
Public Class frmConectUserInfoAddPop

    Dim dt_contactList As DataTable
    Dim efYd As String

    Public Sub New(ByVal dt_contactList As DataTable, ByVal efYd As String)
        MyBase.New()

        Me.dt_contactList = dt_contactList
        Me.efYd = efYd

        InitializeComponent()
    End Sub


    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        '필수항목 존재 확인
        If Me.txt_dept_name.Text.Length = 0 Then
            ' Only the department-name box is required; the index description and contact number
            ' may be left empty.
            MessageBox.Show("연락처 정보를 입력하세요", "법령안편집기")
            Exit Sub
        End If

        '입력 행 추가
        Dim dr As DataRow
        dr = dt_contactList.NewRow()

        ' The sequence number is the existing row count plus one, so three rows yield 4.
        dr(0) = dt_contactList.Rows.Count + 1
        dr(1) = Me.txt_indexDesc.Text
        dr(2) = Me.txt_dept_name.Text
        dr(3) = Me.txt_contactNo.Text
        dr(4) = "삭제"
        ' Each added row is stamped with the efYd value given to the constructor.
        dr(5) = Me.efYd

        dt_contactList.Rows.Add(dr)

        '창 닫기
        Me.Close()

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
