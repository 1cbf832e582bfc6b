' Hosts two checking panels, a uSubCheckEasyLaw and a uSubCheckWordsRep, each created and docked
' to fill its own panel when the control is constructed. Its buttons pass the request to the
' parent main form's background worker and record a menu-move history entry. Every handler that
' casts ParentForm needs the control to sit on a frmMain.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Public Class uTabCheckEasyLawWords
    Public strLawName As String = ""
    Public Property LawViewMainLawData As LawViewMainLawData
    Public sub_SearchEasyWordStd As uSubCheckEasyLaw
    Public sub_CheckWordsNew As uSubCheckWordsRep

    Sub New()
        InitializeComponent()
        ' This runs before init, so the sub-controls added there are not yet on the form when
        ' LawFormInit sees the controls.
        LawUtilCom.LawFormInit(Me.Controls)
        Call Me.init()
    End Sub

    ''' <summary>
    ''' init must have run first, or sub_CheckWordsNew is still Nothing.
    ''' </summary>
    Public Sub initWordRepSet()
        sub_CheckWordsNew.initFormSet()
    End Sub

    Private Sub init()
        sub_SearchEasyWordStd = New uSubCheckEasyLaw
        sub_SearchEasyWordStd.Dock = DockStyle.Fill
        pln_tabSearchEasyWordStd.Controls.Add(sub_SearchEasyWordStd)

        sub_CheckWordsNew = New uSubCheckWordsRep
        sub_CheckWordsNew.Dock = DockStyle.Fill
        pln_tabCheckWordsNew.Controls.Add(sub_CheckWordsNew)
    End Sub

    Private Sub btn_tabSearchEasyWordStd_Click(sender As Object, e As EventArgs) Handles btn_tabSearchEasyWordStd.Click
        ' The second argument is 0 here and 1 in the other button handler. Both send the same
        ' review type.
        DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawReviewTool(LawReviewType.CHECK_EASY_STD, 0)

        frmMain.mainBackWorker.setLogMenuMoveHistory("btn_tabSearchEasyWordStd")
    End Sub

    Private Sub btn_tabCheckWordsNew_Click(sender As Object, e As EventArgs) Handles btn_tabCheckWordsNew.Click
        DirectCast(Me.ParentForm, frmMain).mainBackWorker.LawReviewTool(LawReviewType.CHECK_EASY_STD, 1)

        frmMain.mainBackWorker.setLogMenuMoveHistory("btn_tabCheckWordsNew")
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageTop(1, False)
    End Sub

    '2020-01-06
    Private Sub tab_checkReplaceWord_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tab_checkReplaceWord.SelectedPageChanged
        Try
            Select Case tab_checkReplaceWord.SelectedTabPageIndex
                Case 0

                Case 1

            End Select

            ' The log key is the control name plus the page index, for example
            ' "uTabCheckEasyLawWords_1" for the second page. Any exception is caught and ignored.
            frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckEasyLawWords_" & tab_checkReplaceWord.SelectedTabPageIndex)
        Catch ex As Exception

        End Try
    End Sub
End Class
