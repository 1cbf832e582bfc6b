' Collects a before text, an after text and a kind chosen by a radio group, and appends them as a
' new row to the term list of the workspace given to the constructor. The Add button, or Enter
' released in the after field, first rejects a before text already in the term list. It then
' ignores blank input, and otherwise adds the row and disposes the form.
Imports LawEditor.FrameWork.Com
Public Class frmRevisionItemAdd

    Dim _workspaceDataList As Biz.Structure.View.LawViewMainList

    Public Property workspaceDataList() As Biz.Structure.View.LawViewMainList
        Get
            Return _workspaceDataList
        End Get
        Set(ByVal Value As Biz.Structure.View.LawViewMainList)
            _workspaceDataList = Value

        End Set

    End Property

    Public Sub New(ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)

        InitializeComponent()

        Me.workspaceDataList = workspaceDataList

        '2011.01.28 일괄폰트 변경
        LawUtilCom.LawFormInit(Controls)
        LawUtilCom.LawFormInit(Me)

    End Sub

    Private Sub frmReviseItemAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults the kind to "0", which BtnAdd_Click maps to a term.
        RdoRevisionAddSelect.EditValue = "0"
    End Sub

#Region "RevisionItemAdd() 추가"
    Sub RevisionItemAdd(ByVal TxtRevisionBef As String, ByVal TxtRevisionAft As String, _
                        ByVal LawRevPartType As LawRevPartType)
        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemTermList(TxtRevisionBef, TxtRevisionAft, LawRevPartType)
        ' Disposing right after the add closes the dialog, so each opening adds at most one row.
        Me.Dispose()
    End Sub

#End Region

#Region "BtnAdd 클릭 추가"
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' Compares column 1 of each term-list row with the untrimmed before text as an exact
        ' match, so "abc " does not match "abc".
        For Each dr As DataRow In workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawEditor.FrameWork.Com.LawViewDataListType.TermList).Rows

            If dr(1).Equals(TxtRevisionBef.Text) Then
                System.Windows.Forms.MessageBox.Show("입력하신 """ + TxtRevisionBef.Text + """ 용어는 현행용어에 존재합니다.", "법령안편집기")
                Exit Sub
            End If

        Next

        ' This runs only after the duplicate check, so blank input passes that check and then does
        ' nothing, with no message.
        If TxtRevisionBef.Text.Trim = "" Or TxtRevisionAft.Text.Trim = "" Then

        Else

            ' Values "0", "1" and "2" give term, sentence and dispapp; any other value adds
            ' nothing and leaves the form open.
            Select Case CType(RdoRevisionAddSelect.EditValue, String)
                Case 0
                    RevisionItemAdd(TxtRevisionBef.Text, TxtRevisionAft.Text, LawRevPartType.term)
                Case 1
                    RevisionItemAdd(TxtRevisionBef.Text, TxtRevisionAft.Text, LawRevPartType.sentence)
                Case 2
                    RevisionItemAdd(TxtRevisionBef.Text, TxtRevisionAft.Text, LawRevPartType.dispapp)
            End Select

        End If
    End Sub
#End Region

#Region "닫기"
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

#End Region

    ' Set when the key that goes up was pressed in this field, so the Enter that closes a message
    ' box runs no second check. Enter that ends a Hangul composition goes down as ProcessKey.
    Private enterKeyDown As Boolean

    Private Sub TxtRevisionAft_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRevisionAft.KeyDown
        ' Any other key down clears the flag, so only a key up that follows an Enter or composing
        ' key in this field triggers an add.
        enterKeyDown = e.KeyCode = Keys.Enter Or e.KeyCode = Keys.ProcessKey
    End Sub

    Private Sub TxtRevisionAft_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRevisionAft.KeyUp
        If e.KeyCode = Keys.Enter AndAlso enterKeyDown Then
            enterKeyDown = False

            BtnAdd_Click(sender, e)

        End If


    End Sub
End Class
